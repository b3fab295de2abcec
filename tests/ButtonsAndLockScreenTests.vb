Public Class ButtonsAndLockScreenTests
    Inherits WindowTest

    Private Shared Function Plugin(ByVal layouts As XElement, ByVal layout As String, ByVal name As String) As XElement
        Return layouts.Elements("Layout").Single(Function(l) l.@Name = layout).Element("Plugins").Elements("Plugin").Single(Function(p) p.@Name = name)
    End Function

    Private Shared Function Named(ByVal parent As XElement, ByVal element As String, ByVal name As String) As XElement
        Return parent.Elements(element).Single(Function(e) e.@Name = name)
    End Function

    <Fact>
    Public Sub SavedButtonGetsItsTargetTextIconAndEachScreensRects()
        Window.ComboBox1.SelectedIndex = 1
        Assert.Equal(":BTN1", Window.TXB_Open.Text)
        Window.TXB_Open.Text = "today"
        Window.TXB_ButtonText.Text = "Today"
        Window.TXB_IconNr.Text = "5"
        Window.Button1.PerformClick()
        Window.Button2.PerformClick()

        Dim menuBar As XElement = Entry("MenuBar.xml")
        Dim btn1 As XElement = Plugin(menuBar, "Default", "Btn1")
        Assert.Equal("today", Named(btn1, "String", "Action").@Value)
        Assert.Equal("Today", Named(btn1, "String", "Text").@Value)
        Assert.Equal("5", btn1.Element("Int").@Value)
        Dim icon As XElement = Named(Plugin(menuBar, "320x240", "Btn1"), "Rect", "IconRect")
        Assert.Equal({"5", "45"}, {icon.@X, icon.@Width})
    End Sub

    <Fact>
    Public Sub TargetOfAnotherButtonBringsItsTextAndIcon()
        Window.TXB_Open.Text = ":AGENDA"
        Window.Button1.PerformClick()
        Assert.Equal("Agenda", Window.TXB_ButtonText.Text)
        Assert.Equal("101", Window.TXB_IconNr.Text)
        Assert.Equal(":AGENDA", k0.Open)
    End Sub

    <Fact>
    Public Sub NoButtonsHideTheBarAndGrowTheDragRectsAndButtonsShrinkThemBack()
        Dim dragHeights = Function() Entry("Lockscreen2.xml").Elements("Layout").Select(Function(l) l.Element("General").Element("Rect").@Height).ToArray()
        Window.TabControl1.SelectedIndex = 1
        Window.NumericUpDown1.Value = 0
        Window.Button3.PerformClick()
        Assert.Equal("0", Entry("MenuBar.xml").Element("General").Element("LayerAlign").@Clip)
        Assert.Equal(0, k0.aantal)
        Assert.Equal({"294", "220", "220"}, dragHeights())

        Window.NumericUpDown1.Value = 2
        Window.CheckBox1.Checked = False
        Window.Button3.PerformClick()
        Dim menuBar As XElement = Entry("MenuBar.xml")
        Assert.Null(menuBar.Element("General").Element("LayerAlign").@Clip)
        Assert.Equal(2, k0.aantal)
        Assert.Equal({"Empty", "Btn0", "Btn1", "Panels"}, menuBar.Elements("Layout").First().Element("Plugins").Elements("Plugin").Select(Function(p) p.@Name))
        Assert.DoesNotContain("TextRect", Plugin(menuBar, "240x320", "Btn0").Elements("Rect").Select(Function(r) r.@Name))
        Assert.Equal({"244", "170", "170"}, dragHeights())
    End Sub

    <Fact>
    Public Sub LockScreenMenusAreSaved()
        Window.TabControl1.SelectedIndex = 2
        Window.TXB_Lockscreen1.Text = "MenuBar3"
        Window.TXB_Lockscreen2.Text = "MenuBar4"
        Window.Button4.PerformClick()
        Assert.Equal("MenuBar3", Named(Entry("Lockscreen.xml").Element("Layers"), "Layer", "Menu").@Dialog)
        Assert.Equal("MenuBar4", Named(Entry("Lockscreen2.xml").Element("Layers"), "Layer", "Menu").@Dialog)
    End Sub

    <Fact>
    Public Sub RecycleBinFollowsNewOnceAndGoesAgain()
        Dim bins = Function() Entry("MenuBar.xml").Elements("Layout").Where(Function(l) l.@Name.EndsWith("-Done")).Select(Function(l) l.Element("Plugins").Elements("Plugin").Count(Function(p) p.@Name = "RecycleBin")).ToArray()
        Window.TabControl1.SelectedIndex = 2
        Window.CheckBox2.Checked = True
        AddRecycleBin(True)
        Assert.Equal({1, 1, 1}, bins())
        Assert.Equal("RecycleBin", Plugin(Entry("MenuBar.xml"), "240x320-Done", "New").ElementsAfterSelf().First().@Name)
        Window.CheckBox2.Checked = False
        Assert.Equal({0, 0, 0}, bins())
    End Sub

    <Fact>
    Public Sub ContactScreensBesideFavoritesGoAndComeBack()
        Dim strings = Function() Plugin(Entry("MenuBarContacts.xml"), "Default", "Favorites").Elements("String").Select(Function(s) s.@Name).ToArray()
        Window.TabControl1.SelectedIndex = 3
        Window.CheckBox3.Checked = True
        Assert.Equal({"Open"}, strings())
        Window.CheckBox3.Checked = False
        Assert.Equal({"Open", "OpenR", "OpenL"}, strings())
    End Sub

    <Fact>
    Public Sub ContactsKeyHoldsOutlookOrALauncherCommand()
        ' Mono's registry keeps a key per spelling of its path, so it is spelled as regsettings.vb does.
        Dim contacts = Function() Registry.LocalMachine.OpenSubKey("Software\Microsoft\Shell\Rai\:MSCONTACTS").GetValue("1")
        Window.TabControl1.SelectedIndex = 3
        Window.ComboBox2.Text = "abc"
        Window.Button5.PerformClick()
        Assert.Equal("""" & Install & "\MenuLauncher.exe"" -cmd:""dlg|:abc""", contacts())
        Window.ComboBox2.SelectedIndex = 0
        Window.Button5.PerformClick()
        Assert.Equal(":MSPOUTLOOK contacts", contacts())
    End Sub
End Class
