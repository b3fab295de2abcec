Public Class PanelsAndRegistryTests
    Inherits WindowTest

    ''' <summary>Adds a panel from the Panels page and returns the index it got.</summary>
    Private Function AddPanel(ByVal name As String, Optional ByVal backButton As Boolean = False) As String
        Dim index As String = ShellKey("NowScreen\Panels").SubKeyCount.ToString
        Window.TabControl1.SelectedIndex = 4
        Window.TXB_PanelName.Text = name
        Window.TXB_PanelText.Text = name & " text"
        Window.CheckBox4.Checked = backButton
        Window.Button6.PerformClick()
        Return index
    End Function

    <Fact>
    Public Sub PanelKeyIsNamedAfterTheCountWithItsLayout()
        ' The stand-in has two panels, and the back-button test may add one, so the three panels
        ' here get indexes on both sides of 4.
        For Each name As String In {"BTN0", "Home2", "Games"}
            Dim index As String = AddPanel(name)
            Dim panel As RegistryKey = ShellKey("NowScreen\Panels\" & index)
            Assert.Equal(If(name = "BTN0", ":LAUNCHER", ":" & name.ToUpper()), panel.GetValue("Name"))
            Assert.Equal(name & " text", panel.GetValue("Text"))
            Assert.Equal(If(name = "Home2", CObj(1), Nothing), panel.GetValue("Home"))
            Assert.Equal(CInt(index) >= 4, Window.Button41.Enabled)
        Next
        Assert.Null(ShellKey("NowScreen\Layouts\:LAUNCHER"))
        Assert.Null(ShellKey("NowScreen\Layouts\:HOME2"))
        Dim layout As RegistryKey = ShellKey("NowScreen\Layouts\:GAMES")
        Assert.Equal({"Games", "Normal"}, {layout.GetValue("Default"), layout.GetValue("Games")})
    End Sub

    <Fact>
    Public Sub BackButtonAddsOneMenuLayerAndRemovesIt()
        Dim menus = Function() Entry("Favorites.xml").Element("Layers").Elements("Layer").Where(Function(l) l.@Name = "Menu").Select(Function(l) l.@Dialog).ToArray()
        AddPanel("BTN1", True)
        Assert.Equal(7, Window.TabControl1.SelectedIndex)
        Assert.Equal("Favorites.xml", Window.Button44.Tag)
        Window.CheckBox5.Checked = True
        Window.Button44.PerformClick()
        Window.Button44.PerformClick()
        Assert.Equal({"MenuBar2"}, menus())
        Window.CheckBox5.Checked = False
        Window.Button44.PerformClick()
        Assert.Empty(menus())
    End Sub

    <Fact>
    Public Sub AddFolderFlagIsSetAndRemovedOnThreeMenuLevels()
        ' Spelled as MutableMenus opens them.
        Dim flags = Function() {"", "games\", "games\puzzles\", "office\"}.Select(Function(k) ShellKey("Menu\Root\" & k).GetValue("Add")).ToArray()
        Window.TabControl1.SelectedIndex = 5
        Window.Button7.PerformClick()
        Assert.Equal("Add folder: on", Window.Button7.Text)
        Assert.Equal({1, 1, 1, 1}, flags())
        Window.Button7.PerformClick()
        Assert.Equal("Add folder: off", Window.Button7.Text)
        Assert.Equal({Nothing, Nothing, Nothing, Nothing}, flags())
    End Sub

    <Fact>
    Public Sub EnabledLayoutsIsSavedAsANumber()
        Assert.Equal("2", Window.TXB_EnabledLayouts.Text)
        Window.TabControl1.SelectedIndex = 6
        Window.TXB_EnabledLayouts.Text = "3"
        Window.Button8.PerformClick()
        Assert.Equal(3, ShellKey("NowScreen").GetValue("EnabledLayouts"))
    End Sub
End Class
