' Reads and rewrites XML layout entries inside a zip archive whose path comes from
' regsettings.ZipToUpdate: mainly the menu bar in MenuBar.xml, plus MenuBarContacts.xml,
' Lockscreen.xml and Lockscreen2.xml. Each editing routine opens the archive and parses one entry
' with LINQ to XML. It then removes and re-inserts Plugin, Rect, String or Layer elements and
' writes the entry back, keeping a one-time _bup.dat copy of the archive beside it. Button data
' passes through the module fields k0, k1 and k2: KnopInfo fills them from MenuBar.xml,
' VeranderKnop changes them from form input, and KnopInfoMuteren or KnoppenMuteren writes them
' back. XMLString carries the MenuBar.xml text between these calls, so the order of calls matters.
Imports System.IO
Imports System.Text
Imports Ionic.Zip
Module XMLEdit2

    ''' <summary>
    ''' Holds the MenuBar.xml text as last read by ZipBestandOpenen or last written by
    ''' ZipBestandOpslaan. KnopInfoMuteren parses it without reopening the archive, so it must
    ''' already hold the current entry.
    ''' </summary>
    Public XMLString As String
    Public XMLtekst1 As String
    Public XMLtekst2 As String
    Public knop As String = "0"
    ''' <summary>
    ''' Name of the archive entry that ZipBestandOpenen and ZipBestandOpslaan read and replace.
    ''' </summary>
    Public XMLBestand As String = "MenuBar.xml"
    Public Profesional As Boolean
    ''' <summary>
    ''' Set on every entry before it is extracted, and on the archive before every UpdateEntry, so
    ''' rewritten entries are stored with the same password they were read with.
    ''' </summary>
    Public password As String = "ZIP_PASSWORD"
    Public carousel As Boolean = False
    Public Retourtext As String = "Back<"
    ''' <summary>
    ''' AantalMenuBars copies the Dialog attribute of the Menu layer in Lockscreen.xml into this
    ''' field, or writes this field back into it, depending on its sett flag. Lockscreen2 does the
    ''' same for Lockscreen2.xml.
    ''' </summary>
    Public Lockscreen1 As String = ""
    Public Lockscreen2 As String = ""
    ''' <summary>
    ''' Set by AantalMenuBars to True when both lock screen files name the same Menu dialog,
    ''' including the case where neither file has one and both fields stay empty.
    ''' </summary>
    Public EenMenuBar As Boolean = True
    Public FolderMut1 As String = "Add folder: off"
    Public FolderMut2 As String = "Add folder: on"
    Public MenuBar11 As String
    Public MenuBar12 As String
    Public MenuBar21 As String
    Public MenuBar22 As String
    Public MenuBar31 As String
    Public MenuBar32 As String
    Public BTN0Text As String
    Public BTN0Text1 As String
    Public BTN0Text2 As String
    Public BTNXText As String
    Public BTN1Text As String
    Public BTN1Text1 As String
    Public BTN1Text2 As String
    Public BTN1Text3 As String
    Public BTN1Text4 As String
    Public ExtraScreen As String = "Pro"
    Public KeuzeMenuV35 As String = ""


    ''' <summary>
    ''' Loads the MenuBar.xml entry into XMLString. Every reading routine for the menu bar calls
    ''' this first and then parses XMLString.
    ''' </summary>
    Public Sub ZipBestandOpenen()
        ' When the archive file does not exist, XMLString keeps whatever it held before, so the
        ' caller parses stale or empty text.
        If File.Exists(regsettings.ZipToUpdate) Then
            Using zip As ZipFile = ZipFile.Read(regsettings.ZipToUpdate)
                Dim zFile As ZipEntry = zip(XMLBestand)
                ' Strips any folder part from the entry name in the in-memory archive only;
                ' nothing here calls Save, so the file on disk keeps the original entry name.
                zFile.FileName = Path.GetFileName(zFile.FileName)
                zFile.Password = password
                XMLString = ExtractToString(zFile)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Serialises the edited layout tree, replaces the MenuBar.xml entry with it and saves the
    ''' archive. XMLString is overwritten with the exact text that was stored, so a later
    ''' KnopInfoMuteren parses the saved version.
    ''' </summary>
    Public Sub ZipBestandOpslaan(ByVal layouts As XElement)
        Using zip As ZipFile = ZipFile.Read(regsettings.ZipToUpdate)
            zip.Password = password
            ' XElement.ToString emits no XML declaration, so one is prepended, followed by two
            ' line breaks. UTF8Encoding(False) writes the entry without a byte order mark.
            XMLString = "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & vbCrLf & layouts.ToString
            zip.UpdateEntry(XMLBestand, XMLString, New UTF8Encoding(False))
            ' Builds the backup path next to the archive. For example, an archive at
            ' C:\data\Theme.zip gives C:\data\Theme_bup.dat.
            Dim strzip As String = Path.GetDirectoryName(regsettings.ZipToUpdate) & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(regsettings.ZipToUpdate) & "_bup.dat"

            ' The backup is created only when it does not yet exist, so it keeps the archive as it
            ' was before the first save and is never refreshed afterwards.
            If File.Exists(strzip) = False Then
                File.Copy(regsettings.ZipToUpdate, strzip)
            End If
            ' Save runs after the copy, so the backup gets the archive bytes from before this
            ' update.
            zip.Save()
        End Using
    End Sub


    ''' <summary>
    ''' Generic form of ZipBestandOpenen for any entry named by XML2Best. The text is returned
    ''' through the ByRef XML2String, which stays untouched when the archive file is missing.
    ''' </summary>
    Public Sub Zip2Openen(ByVal XML2Best As String, ByRef XML2String As String)
        If File.Exists(regsettings.ZipToUpdate) Then
            Using zip As ZipFile = ZipFile.Read(regsettings.ZipToUpdate)
                Dim zFile As ZipEntry = zip(XML2Best)
                zFile.FileName = Path.GetFileName(zFile.FileName)
                zFile.Password = password
                XML2String = ExtractToString(zFile)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Same as ZipBestandOpslaan for the entry XML2Best, except that no blank lines follow the XML
    ''' declaration. XML2String is set to the stored text, so the caller's copy matches the archive
    ''' after the call.
    ''' </summary>
    Public Sub Zip2Opslaan(ByVal layouts As XElement, ByVal XML2Best As String, ByRef XML2String As String)
        Using zip As ZipFile = ZipFile.Read(regsettings.ZipToUpdate)
            zip.Password = password
            XML2String = "<?xml version=""1.0"" encoding=""utf-8""?>" & layouts.ToString
            zip.UpdateEntry(XML2Best, XML2String, New UTF8Encoding(False))
            Dim strzip As String = Path.GetDirectoryName(regsettings.ZipToUpdate) & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(regsettings.ZipToUpdate) & "_bup.dat"

            If File.Exists(strzip) = False Then
                File.Copy(regsettings.ZipToUpdate, strzip)
            End If
            zip.Save()
        End Using


    End Sub

    Public knopveranderd As Boolean = False
    ''' <summary>
    ''' KnopInfo sends Btn1 data to k1, Btn2 data to k2, and Btn0 or any other Btn* plugin to k0.
    ''' KnoppenMuteren and InfoUpdaten read the same fields back. The aantal member is read only
    ''' from k0, where it holds the Btn* plugin count.
    ''' </summary>
    Public k0 As New Knoppen
    Public k1 As New Knoppen
    Public k2 As New Knoppen

    ''' <summary>
    ''' Reads the button plugins of the Default layout in MenuBar.xml and copies each button's icon,
    ''' text and open target into k0, k1 or k2 through verwerken.
    ''' </summary>
    Public Sub KnopInfo()
        Dim ns As XNamespace, ButtonNr As String, filteredGrps1 As IEnumerable(Of XElement)
        Dim Layouts As XElement
        ns = ""
        Dim layout = ns + "Layout"
        Dim plugins = ns + "Plugins"
        Dim plugin = ns + "Plugin"

        Cursor.Current = Cursors.WaitCursor
        ' This must run before the parse below, because the parse reads XMLString and does not
        ' open the archive itself.
        ZipBestandOpenen()

        Layouts = XElement.Parse(XMLString)

        ' Selects the Plugins element whose parent Layout has Name="Default"; the screen-size
        ' layouts are handled elsewhere.
        filteredGrps1 = From el In Layouts.Elements(layout).Elements(plugins)
             Where el.Parent.@Name = "Default"
             Select el
        ' Like "Btn*" matches any plugin name that starts with Btn, so Btn0, Btn1, Btn2 and, for
        ' example, Btn10 are all included and counted.
        filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
             Where waarde.@Name Like "Btn*"
             Select waarde 'Met alle knoppen informatie

        ' The count is later compared with 1 and 3 to pick the layout tables.
        k0.aantal = filteredGrps1.Count

        ' Only the exact names Btn1 and Btn2 get their own field; every other match goes to k0, so
        ' with several such plugins the last one read decides what k0 holds.
        For Each Btn As XElement In filteredGrps1.ToList()
            ButtonNr = Btn.@Name
            Select Case ButtonNr
                Case "Btn1"
                    verwerken(k1, ButtonNr, Btn)
                Case "Btn2"
                    verwerken(k2, ButtonNr, Btn)
                Case Else
                    verwerken(k0, ButtonNr, Btn)
            End Select
        Next
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Copies one button plugin's GlobalIcon-style Int value and its Open/Action and Text strings
    ''' into knop. ByRef lets the update reach the module field even if Knoppen is a value type.
    ''' </summary>
    Private Sub verwerken(ByRef knop As Knoppen, ByVal ButtonIndex As String, ByRef Btn As XElement)
        Dim ns As XNamespace, filteredGrps1 As IEnumerable(Of XElement)
        ns = ""
        Dim Int As XName = ns + "Int"
        Dim Str As XName = ns + "String"

        ' When the plugin has no Int child, the attribute lookup yields Nothing and ToString
        ' throws; the Catch turns that into an empty Icon.
        Try
            knop.Icon = Btn.Elements(Int).@Value.ToString
        Catch
            knop.Icon = ""
        End Try
        knop.Index = ButtonIndex
        ' Each match overwrites knop.Open, so the last matching String wins. When nothing matches,
        ' knop.Open keeps its earlier value and is not cleared.
        filteredGrps1 = From el In Btn.Elements(Str)
           Where el.Parent.@Name = ButtonIndex AndAlso el.@Name = "Open" Or el.@Name = "Action"
           Select el 'Met waarden Open uit de ButtonNR uit de String
        For Each knopWaarde As XElement In filteredGrps1
            knop.Open = knopWaarde.@Value
        Next

        ' Same rule for the caption: the last Text string wins, and the old text stays when the
        ' plugin has none.
        filteredGrps1 = From el In Btn.Elements(Str)
          Where el.Parent.@Name = ButtonIndex AndAlso el.@Name = "Text"
          Select el 'Met waarden Text uit de ButtonNR uit de String
        For Each tekst As XElement In filteredGrps1
            knop.text = tekst.@Value
        Next
    End Sub

    ''' <summary>
    ''' Writes k0, k1 and k2 back into the Btn* plugins of the Default layout and their screen
    ''' layouts, then saves MenuBar.xml. It parses XMLString as it is, so KnopInfo or another read
    ''' must have run first.
    ''' </summary>
    Public Sub KnopInfoMuteren()
        Dim ns As XNamespace, ButtonNr As String, filteredGrps1 As IEnumerable(Of XElement)
        Dim Layouts As XElement
        ns = ""
        Dim layout = ns + "Layout"
        Dim plugins = ns + "Plugins"
        Dim plugin = ns + "Plugin"

        Layouts = XElement.Parse(XMLString)

        filteredGrps1 = From el In Layouts.Elements(layout).Elements(plugins)
             Where el.Parent.@Name = "Default"
             Select el
        filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
             Where waarde.@Name Like "Btn*"
             Select waarde 'Met alle knoppen informatie

        For Each Btn As XElement In filteredGrps1.ToList()
            ButtonNr = Btn.@Name
            Select Case ButtonNr
                Case "Btn1"
                    ' Layouts is passed along because InfoUpdaten also edits the screen-size
                    ' layouts elsewhere in the same tree before the single save below.
                    InfoUpdaten(k1, ButtonNr, Btn, Layouts)
                Case "Btn2"
                    InfoUpdaten(k2, ButtonNr, Btn, Layouts)
                Case Else
                    InfoUpdaten(k0, ButtonNr, Btn, Layouts)
            End Select
        Next

        ' Saves the whole tree once, after all buttons are updated, and leaves the new text in
        ' XMLString.
        ZipBestandOpslaan(Layouts)

    End Sub

    ''' <summary>
    ''' Applies one button's values: the icon and Open/Action string on the Default plugin, then the
    ''' IconRect/TextRect geometry of the same-named plugin in the 240x320, 320x240 and 240x240
    ''' layouts, and finally the caption.
    ''' </summary>
    Private Sub InfoUpdaten(ByRef knop As Knoppen, ByVal ButtonIndex As String, ByVal Btn As XElement, ByVal Layouts As XElement)
        Dim ns As XNamespace, filteredGrps1 As IEnumerable(Of XElement)
        ns = ""
        Dim Int As XName = ns + "Int"
        Dim Value As XName = ns + "Value"
        Dim Str As XName = ns + "String"
        Dim Name As XName = ns + "Name"
        Dim _lyt As XName = ns + "Layout"
        Dim _plgns As XName = ns + "Plugins"
        Dim plugin As XName = ns + "Plugin"
        Dim _rct As XName = ns + "Rect"
        Dim X As XName = ns + "X"
        Dim y As XName = ns + "Y"
        Dim W As XName = ns + "Width"
        Dim H As XName = ns + "Height"

        ' The Value is written on the plugin's Int child, the same element that verwerken reads
        ' the icon from.
        Btn.Elements(Int).@Value = knop.Icon
        filteredGrps1 = From el In Btn.Elements(Str)
                       Where el.Parent.@Name = ButtonIndex AndAlso el.@Name = "Open" Or el.@Name = "Action"
                       Select el
        For Each BtnOpen As XElement In filteredGrps1
            ' The comparison uses ToUpper, so it ignores case. For example, an Open of "today"
            ' renames the element to Action, while ":CONTACTS" keeps or restores the name Open;
            ' the value is copied unchanged in both cases.
            If knop.Open.ToUpper = "TODAY" Or knop.Open.ToUpper = "PROFILE" Then
                BtnOpen.@Name = "Action"
            Else
                BtnOpen.@Name = "Open"
            End If
            BtnOpen.@Value = knop.Open
        Next

        ' Collects the Plugins of the three screen-size layouts and then the plugin whose name
        ' equals ButtonIndex, so one call edits that button on every screen.
        filteredGrps1 = From el In Layouts.Elements(_lyt).Elements(_plgns)
            Where el.Parent.@Name = "240x320" Or el.Parent.@Name = "320x240" Or el.Parent.@Name = "240x240"
            Select el
        filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
            Where waarde.@Name = ButtonIndex
            Select waarde
        ' With an empty caption, both the icon and text rectangles are removed and no new ones are
        ' added. A later call with a non-empty caption creates them again.
        If knop.text = "" Then 'GEEN TEKST
            filteredGrps1 = From waarde In filteredGrps1.Elements(_rct)
                                Where waarde.@Name = "IconRect" Or waarde.@Name = "TextRect"
                                Select waarde 'Met IconRect en TextRect
            For Each UIRect As XElement In filteredGrps1.ToList()
                UIRect.Remove()
            Next
        Else

            ' These tables are indexed (screen, button number, z). z is 1 when k0.aantal is 1 or 3,
            ' else 0. Example: Btn1 on 240x320 with three buttons gets IconRect X 0, Y 5, W
            ' 56, H 32. The Txt tables have no screen index, so every screen gets the same
            ' TextRect.
            Dim BtnXWaarden(,,) As String = {{{"50", "44"}, {"0", "0"}, {"", "0"}}, {{"5", "5"}, {"5", "5"}, {"", "5"}}, {{"50", "44"}, {"0", "0"}, {"", "0"}}}
            Dim BtnyWaarden(,,) As String = {{{"5", "5"}, {"5", "5"}, {"", "5"}}, {{"0", "0"}, {"50", "0"}, {"", "44"}}, {{"5", "5"}, {"5", "5"}, {"", "5"}}}
            Dim BtnWWaarden(,,) As String = {{{"70", "48"}, {"70", "56"}, {"", "48"}}, {{"45", "45"}, {"45", "45"}, {"", "45"}}, {{"70", "48"}, {"70", "56"}, {"", "48"}}}
            Dim BtnhWaarden(,,) As String = {{{"32", "32"}, {"32", "32"}, {"", "32"}}, {{"57", "41"}, {"57", "44"}, {"", "41"}}, {{"32", "32"}, {"32", "32"}, {"", "32"}}}
            Dim TxtXWaarden(,) As String = {{"50", "44"}, {"0", "0"}, {"", "0"}}
            Dim TxtyWaarden(,) As String = {{"35", "35"}, {"35", "35"}, {"", "35"}}
            Dim TxtWWaarden(,) As String = {{"70", "48"}, {"70", "56"}, {"", "48"}}
            Dim TxtHWaarden(,) As String = {{"14", "14"}, {"14", "14"}, {"", "14"}}

            ' Old IconRect and TextRect elements are removed before new ones are inserted, so
            ' running this again on the same tree does not leave duplicate rectangles.
            Dim oudeRects As IEnumerable(Of XElement)
            oudeRects = From waarde In filteredGrps1.Elements(_rct)
                                Where waarde.@Name = "IconRect" Or waarde.@Name = "TextRect"
                                Select waarde 'Met IconRect en TextRect
            For Each UIRect As XElement In oudeRects.ToList()
                UIRect.Remove()
            Next
            ' SelRect is the anchor for the new rectangles. A screen plugin without a SelRect gets
            ' no IconRect or TextRect at all.
            filteredGrps1 = From waarde In filteredGrps1.Elements(_rct)
                                Where waarde.@Name = "SelRect"
                                Select waarde 'Met SelRect
            Dim schermnr As String
            Dim i, y1, z As Integer
            For Each UITB As XElement In filteredGrps1
                ' A Rect sits in Plugin, in Plugins, in Layout, so three Parent steps reach the
                ' Layout whose Name picks the screen row. Unknown names fall back to row 0, the
                ' 240x320 values.
                schermnr = UITB.Parent.Parent.Parent.@Name
                Select Case schermnr
                    Case "320x240"
                        i = 1
                    Case "240x240"
                        i = 2
                    Case Else
                        i = 0
                End Select
                ' The table row comes from the last character of the button name, so Btn2 gives
                ' row 2. This assumes names that end in a single digit.
                y1 = CInt(ButtonIndex.Last().ToString)
                ' z is 1 when k0.aantal, counted by KnopInfo, is 1 or 3. With two buttons it is 0
                ' and the wider two-button geometry is used.
                If k0.aantal = 3 Or k0.aantal = 1 Then z = 1 Else z = 0
                ' Both rectangles are added directly after SelRect. Because TextRect is inserted
                ' second, the final order is SelRect, TextRect, IconRect.
                UITB.AddAfterSelf(New XElement(_rct, New XAttribute(Name, "IconRect"), _
                                       New XAttribute(X, BtnXWaarden(i, y1, z)), _
                                       New XAttribute(y, BtnyWaarden(i, y1, z)), _
                                       New XAttribute(W, BtnWWaarden(i, y1, z)), _
                                       New XAttribute(H, BtnhWaarden(i, y1, z))))
                UITB.AddAfterSelf(New XElement(_rct, New XAttribute(Name, "TextRect"), _
                                              New XAttribute(X, TxtXWaarden(y1, z)), _
                                              New XAttribute(y, TxtyWaarden(y1, z)), _
                                              New XAttribute(W, TxtWWaarden(y1, z)), _
                                              New XAttribute(H, TxtHWaarden(y1, z))))
            Next
        End If

        ' The caption is written last, and also when it is empty, so the Text string always ends
        ' up matching knop.text.
        filteredGrps1 = From el In Btn.Elements(Str)
               Where el.Parent.@Name = ButtonIndex AndAlso el.@Name = "Text"
               Select el
        For Each tekst As XElement In filteredGrps1
            tekst.@Value = knop.text
        Next
    End Sub

    ''' <summary>
    ''' Removes every RecycleBin plugin from the three -Done layouts and, when RecycleBin is True,
    ''' adds a fresh one after the plugin named New in each of them. MenuBar.xml is then saved.
    ''' </summary>
    Public Sub AddRecycleBin(ByRef RecycleBin As Boolean)
        Dim ns As XNamespace, filteredGrps1 As IEnumerable(Of XElement)
        Dim Layouts As XElement
        ns = ""
        Dim _lyt As XName = ns + "Layout"
        Dim _plgns As XName = ns + "Plugins"
        Dim Name As XName = ns + "Name"
        Dim plugin As XName = ns + "Plugin"
        Dim [Class] As XName = ns + "Class"
        Dim Skin As XName = ns + "Skin"
        Dim DoubleSkin As XName = ns + "DoubleSkin"
        Dim BoundRect As XName = ns + "BoundRect"
        Dim X As XName = ns + "X"
        Dim y As XName = ns + "Y"
        Dim W As XName = ns + "Width"
        Dim H As XName = ns + "Height"
        Dim MiddleSkin As XName = ns + "MiddleSkin"

        Cursor.Current = Cursors.WaitCursor
        ZipBestandOpenen()

        Layouts = XElement.Parse(XMLString)

        ' Removing first makes the call repeatable: turning the option on twice still leaves one
        ' RecycleBin per New plugin, and turning it off leaves none.
        filteredGrps1 = From el In Layouts.Elements(_lyt).Elements(_plgns)
        Where el.Parent.@Name = "240x320-Done" Or el.Parent.@Name = "320x240-Done" Or el.Parent.@Name = "240x240-Done"
        Select el
        filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
            Where waarde.@Name = "RecycleBin"
            Select waarde
        For Each Btn As XElement In filteredGrps1.ToList()
            Btn.Remove()
        Next

        ' A -Done layout without a plugin named New gets no RecycleBin, because each insert is
        ' anchored on such a plugin.
        If RecycleBin = True Then

            filteredGrps1 = From el In Layouts.Elements(_lyt).Elements(_plgns)
                Where el.Parent.@Name = "240x320-Done"
                Select el
            filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                                Where waarde.@Name = "New"
                                Select waarde
            For Each Btn As XElement In filteredGrps1.ToList()
                ' Portrait geometry: the box starts at X 45 and is 150 wide, so it covers X 45 to
                ' 195 and is 50 high from the top.
                Btn.AddAfterSelf(New XElement(plugin, New XAttribute(Name, "RecycleBin"),
                                                                        New XAttribute([Class], "Spb.LSP.RecycleBin"),
                                                                        New XAttribute(Skin, "qp_bkg_now"),
                                                                        New XAttribute(DoubleSkin, "vp_bkg_now"),
                                                                        New XElement(BoundRect, New XAttribute(X, "45"),
                                                                                        New XAttribute(y, "0"),
                                                                                        New XAttribute(W, "150"),
                                                                                        New XAttribute(H, "50"))))
            Next
            filteredGrps1 = From el In Layouts.Elements(_lyt).Elements(_plgns)
                Where el.Parent.@Name = "320x240-Done"
                Select el
            filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                                Where waarde.@Name = "New"
                                Select waarde
            For Each Btn As XElement In filteredGrps1.ToList()
                ' Landscape variant: the box is a 50-wide column starting 57 down and 100 high,
                ' with its own skin names.
                Btn.AddAfterSelf(New XElement(plugin, New XAttribute(Name, "RecycleBin"),
                                                                        New XAttribute([Class], "Spb.LSP.RecycleBin"),
                                                                        New XAttribute(Skin, "ql_bkg_now"),
                                                                        New XAttribute(DoubleSkin, "vl_bkg_now"),
                                                                        New XElement(BoundRect, New XAttribute(X, "0"),
                                                                                        New XAttribute(y, "57"),
                                                                                        New XAttribute(W, "50"),
                                                                                        New XAttribute(H, "100"))))
            Next

            filteredGrps1 = From el In Layouts.Elements(_lyt).Elements(_plgns)
                Where el.Parent.@Name = "240x240-Done"
                Select el
            filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                                Where waarde.@Name = "New"
                                Select waarde
            For Each Btn As XElement In filteredGrps1.ToList()
                ' Only the square layout gets a MiddleSkin attribute in addition to Skin and
                ' DoubleSkin.
                Btn.AddAfterSelf(New XElement(plugin, New XAttribute(Name, "RecycleBin"),
                                                                    New XAttribute([Class], "Spb.LSP.RecycleBin"),
                                                                    New XAttribute(Skin, "qs_bkg_now"),
                                                                    New XAttribute(MiddleSkin, "ms_bkg_now"),
                                                                    New XAttribute(DoubleSkin, "vs_bkg_now"),
                                                                    New XElement(BoundRect, New XAttribute(X, "60"),
                                                                                    New XAttribute(y, "0"),
                                                                                    New XAttribute(W, "120"),
                                                                                    New XAttribute(H, "40"))))
            Next
        End If

        ' Saving goes through ZipBestandOpslaan, so XMLString then holds this new text.
        ZipBestandOpslaan(Layouts)
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Edits the Favorites plugin in MenuBarContacts.xml. A True flag removes its OpenL/OpenR
    ''' strings, and False adds them after each Open string; the entry is then written back.
    ''' </summary>
    Public Sub ExtraContactScreens(ByRef ExtraScreens As Boolean)
        Dim ns As XNamespace, filteredGrps1 As IEnumerable(Of XElement)
        Dim Layouts As XElement
        ns = ""
        Dim _lyt As XName = ns + "Layout"
        Dim _plgns As XName = ns + "Plugins"
        Dim plugin As XName = ns + "Plugin"
        Dim Name As XName = ns + "Name"
        Dim Str As XName = ns + "String"
        Dim Value As XName = ns + "Value"
        Dim XML2String As String = ""
        Dim XML2Best As String = "MenuBarContacts.xml"
        Call Zip2Openen(XML2Best, XML2String)

        ' Trim removes leading and trailing whitespace from the extracted text before parsing.
        Layouts = XElement.Parse(XML2String.Trim)


        ' Matches Favorites plugins in every layout of the file, not only one screen size.
        filteredGrps1 = From el In Layouts.Elements(_lyt).Elements(_plgns).Elements(plugin)
            Where el.@Name = "Favorites"
            Select el
        ' A True flag strips both side targets from every Favorites plugin.
        If ExtraScreens = True Then
            filteredGrps1 = From waarde In filteredGrps1.Elements(Str)
                Where waarde.@Name = "OpenL" Or waarde.@Name = "OpenR"
                Select waarde
            For Each Favorites As XElement In filteredGrps1.ToList()
                Favorites.Remove()
            Next
        Else
            ' Each Open string gets two siblings: OpenL pointing at :CALLLOG and OpenR pointing at
            ' :CONTACTS. Since both are inserted right after Open, the resulting order is Open,
            ' OpenR, OpenL.
            filteredGrps1 = From waarde In filteredGrps1.Elements(Str)
                Where waarde.@Name = "Open"
                Select waarde
            For Each Favorites As XElement In filteredGrps1.ToList()
                Favorites.AddAfterSelf(New XElement(Str, New XAttribute(Name, "OpenL"),
                                                                        New XAttribute(Value, ":CALLLOG")))
                Favorites.AddAfterSelf(New XElement(Str, New XAttribute(Name, "OpenR"),
                                                                        New XAttribute(Value, ":CONTACTS")))
            Next
        End If
        Call Zip2Opslaan(Layouts, XML2Best, XML2String)
    End Sub

    ''' <summary>
    ''' Rebuilds the menu bar in MenuBar.xml for MenuBtns buttons ("1" to "3"), or hides it for any
    ''' other value. It also adjusts the DragRect heights in Lockscreen2.xml and saves both entries.
    ''' Missing captions, icons and targets in k0 to k2 are filled with defaults before they are
    ''' written.
    ''' </summary>
    Public Sub KnoppenMuteren(ByVal MenuBtns As String, Optional ByVal ScreenText As Boolean = True)
        Dim ns As XNamespace, filteredGrps1 As IEnumerable(Of XElement)
        Dim Layouts As XElement
        ns = ""
        Dim general As XName = ns + "General"
        Dim Layeralign As XName = ns + "LayerAlign"
        Dim Value As XName = ns + "Value"
        Dim Clip As XName = ns + "Clip"
        Dim layout As XName = ns + "Layout"
        Dim plugins As XName = ns + "Plugins"
        Dim Name As XName = ns + "Name"
        Dim plugin As XName = ns + "Plugin"
        Dim _cls As XName = ns + "Class"
        Dim _id As XName = ns + "ID"
        Dim _str As XName = ns + "String"
        Dim _int As XName = ns + "Int"
        Dim Bound As XName = ns + "BoundRect"
        Dim _x As XName = ns + "X"
        Dim _y As XName = ns + "Y"
        Dim _w As XName = ns + "Width"
        Dim _h As XName = ns + "Height"
        Dim _pnt As XName = ns + "Point"
        Dim _rct As XName = ns + "Rect"

        Cursor.Current = Cursors.WaitCursor
        ZipBestandOpenen()

        Layouts = XElement.Parse(XMLString)

        ' Every LayerAlign of the General section with Value="Bottom" is checked. Its Clip
        ' attribute shows whether the menu bar was hidden by an earlier run.
        filteredGrps1 = From el In Layouts.Elements(general).Elements(Layeralign)
            Where el.@Value = "Bottom"
            Select el

        For Each UILayerAlign As XElement In filteredGrps1
            ' Clip="0" is what the hide branch writes below. Here that attribute is dropped and
            ' only Value="Bottom" is kept, so the bar layer is active again and there are no old
            ' button plugins to strip.
            If UILayerAlign.@Clip = "0" Then
                UILayerAlign.RemoveAttributes()
                UILayerAlign.SetAttributeValue(Value, "Bottom")
            Else
                ' Otherwise the existing Empty and Btn0 to Btn2 plugins are removed from the
                ' Default layout, the three screen layouts and the three -Done layouts, so the
                ' rebuild below starts from a clean set.
                filteredGrps1 = From el In Layouts.Elements(layout).Elements(plugins)
                                    Where el.Parent.@Name = "Default"
                                    Select el
                filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                                    Where waarde.@Name = "Empty" Or waarde.@Name = "Btn0" Or waarde.@Name = "Btn1" Or waarde.@Name = "Btn2"
                                    Select waarde 'Met alle knoppen informatie

                For Each BtnPanels As XElement In filteredGrps1.ToList()
                    BtnPanels.Remove()
                Next


                filteredGrps1 = From el In Layouts.Elements(layout).Elements(plugins)
                                    Where el.Parent.@Name = "240x320" Or el.Parent.@Name = "320x240" Or el.Parent.@Name = "240x240"
                                    Select el

                filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                                    Where waarde.@Name = "Empty" Or waarde.@Name = "Btn0" Or waarde.@Name = "Btn1" Or waarde.@Name = "Btn2"
                                    Select waarde 'Met alle knoppen informatie

                For Each BtnPanels As XElement In filteredGrps1.ToList()
                    BtnPanels.Remove()
                Next

                filteredGrps1 = From el In Layouts.Elements(layout).Elements(plugins)
                                    Where el.Parent.@Name = "240x320-Done" Or el.Parent.@Name = "320x240-Done" Or el.Parent.@Name = "240x240-Done"
                                    Select el
                ' When the bar is being hidden (MenuBtns outside "1" to "3"), any RecycleBin
                ' plugin in the -Done layouts is removed as well.
                If MenuBtns = "1" Or MenuBtns = "2" Or MenuBtns = "3" Then
                    filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                        Where waarde.@Name = "Empty" Or waarde.@Name = "Btn0" Or waarde.@Name = "Btn1" Or waarde.@Name = "Btn2"
                        Select waarde
                Else
                    filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                        Where waarde.@Name = "Empty" Or waarde.@Name = "Btn0" Or waarde.@Name = "Btn1" Or waarde.@Name = "Btn2" Or waarde.@Name = "RecycleBin"
                        Select waarde
                End If


                For Each UIElement As XElement In filteredGrps1.ToList()
                    UIElement.Remove()
                Next
            End If
        Next


        ' Builds the bar. Each plugin is inserted before the Panels plugin of the Default layout,
        ' so the final order is Empty, Btn0, Btn1, Btn2, followed by Panels.
        If MenuBtns = "1" Or MenuBtns = "2" Or MenuBtns = "3" Then
            filteredGrps1 = From el In Layouts.Elements(layout).Elements(plugins).Elements(plugin)
                                Where el.Parent.Parent.@Name = "Default" And el.@Name = "Panels"
                                Select el

            If MenuBtns = "1" Or MenuBtns = "2" Or MenuBtns = "3" Then
                ' Defaults apply only to empty fields, so values read by KnopInfo or set by
                ' VeranderKnop are kept.
                If k0.Icon = "" Then k0.Icon = "216"
                If k0.text = "" Then k0.text = "Launcher"
                ' The default target for Btn0 depends on regsettings.Versie. A version text
                ' starting with 3.0. gets :LAUNCHER, and any other gets :BTN0. Btn1 follows the
                ' same rule below.
                If regsettings.Versie.StartsWith("3.0.") = False Then
                    If k0.Open = "" Then k0.Open = ":BTN0"
                Else
                    If k0.Open = "" Then k0.Open = ":LAUNCHER"
                End If
                ' The plugins get fixed IDs: Empty 0, Btn0 1, Btn1 2 and Btn2 7.
                For Each PanelsBTN0 As XElement In filteredGrps1
                    PanelsBTN0.AddBeforeSelf(New XElement(plugin, New XAttribute(_cls, "Spb.LSP.MenuBar"),
                                                                                    New XAttribute(Name, "Empty"),
                                                                                    New XAttribute(_id, "0"),
                                                                                    New XElement(_str, New XAttribute(Name, "Backgrd"),
                                                                                                    New XAttribute(Value, "MenuBackgrd")),
                                                                                    New XElement(_int, New XAttribute(Name, "isActive"),
                                                                                                    New XAttribute(Value, "0"))))

                    PanelsBTN0.AddBeforeSelf(New XElement(plugin, New XAttribute(_cls, "Spb.LSP.MenuBar"),
                                                                                    New XAttribute(Name, "Btn0"),
                                                                                    New XAttribute(_id, "1"),
                                                                                    New XElement(_str, New XAttribute(Name, "Backgrd"),
                                                                                                    New XAttribute(Value, "MenuBackgrd")),
                                                                                    New XElement(_int, New XAttribute(Name, "GlobalIcon"),
                                                                                                    New XAttribute(Value, k0.Icon)),
                                                                                    New XElement(_str, New XAttribute(Name, "Text"),
                                                                                                    New XAttribute(Value, k0.text)),
                                                                                    New XElement(_str, New XAttribute(Name, "Open"),
                                                                                                    New XAttribute(Value, k0.Open))))

                Next
            End If

            If MenuBtns = "2" Or MenuBtns = "3" Then
                If k1.Icon = "" Then k1.Icon = "217"
                If k1.text = "" Then k1.text = "Contacts"
                If regsettings.Versie.StartsWith("3.0.") = False Then
                    If k1.Open = "" Then k1.Open = ":BTN1"
                Else
                    If k1.Open = "" Then k1.Open = ":CONTACTS"
                End If
                For Each PanelsBTN1 As XElement In filteredGrps1
                    PanelsBTN1.AddBeforeSelf(New XElement(plugin, New XAttribute(_cls, "Spb.LSP.MenuBar"),
                                                                                    New XAttribute(Name, "Btn1"),
                                                                                    New XAttribute(_id, "2"),
                                                                                    New XElement(_str, New XAttribute(Name, "Backgrd"),
                                                                                                    New XAttribute(Value, "MenuBackgrd")),
                                                                                    New XElement(_int, New XAttribute(Name, "GlobalIcon"),
                                                                                                    New XAttribute(Value, k1.Icon)),
                                                                                    New XElement(_str, New XAttribute(Name, "Text"),
                                                                                                    New XAttribute(Value, k1.text)),
                                                                                    New XElement(_str, New XAttribute(Name, "Open"),
                                                                                                    New XAttribute(Value, k1.Open))))
                Next
            End If

            If MenuBtns = "3" Then
                If k2.Icon = "" Then k2.Icon = "101"
                If k2.text = "" Then k2.text = "Agenda"
                If k2.Open = "" Then k2.Open = ":AGENDA"
                For Each PanelsBTN2 As XElement In filteredGrps1
                    PanelsBTN2.AddBeforeSelf(New XElement(plugin, New XAttribute(_cls, "Spb.LSP.MenuBar"),
                                                                                    New XAttribute(Name, "Btn2"),
                                                                                    New XAttribute(_id, "7"),
                                                                                    New XElement(_str, New XAttribute(Name, "Backgrd"),
                                                                                                    New XAttribute(Value, "MenuBackgrd")),
                                                                                    New XElement(_int, New XAttribute(Name, "GlobalIcon"),
                                                                                                    New XAttribute(Value, k2.Icon)),
                                                                                    New XElement(_str, New XAttribute(Name, "Text"),
                                                                                                    New XAttribute(Value, k2.text)),
                                                                                    New XElement(_str, New XAttribute(Name, "Open"),
                                                                                                    New XAttribute(Value, k2.Open))))
                Next
            End If

            ' EmptyWaarden has one row per screen (240x320, 320x240, 240x240) holding X, Y, Width
            ' and Height of the background strip. For 240x320 this is 240 wide and 50 high.
            Dim EmptyWaarden(,) As String = {{"0", "0", "240", "50"}, {"0", "0", "50", "214"}, {"0", "0", "240", "40"}}
            ' The remaining tables are indexed (screen, BtnPos, b). For 240x320 with three
            ' buttons, Bound X and Width give 0/92, 92/56 and 148/92, which exactly fill the
            ' 240-wide strip. The Text tables have no screen index.
            Dim BoundXWaarden(,,) As String = {{{"0", "0"}, {"120", "92"}, {"", "148"}}, {{"0", "0"}, {"0", "0"}, {"", "0"}}, {{"0", "0"}, {"120", "92"}, {"", "148"}}}
            Dim BoundYWaarden(,,) As String = {{{"0", "0"}, {"0", "0"}, {"", "0"}}, {{"107", "129"}, {"0", "85"}, {"", "0"}}, {{"0", "0"}, {"0", "0"}, {"", "0"}}}
            Dim BoundWWaarden(,,) As String = {{{"120", "92"}, {"120", "56"}, {"", "92"}}, {{"50", "50"}, {"50", "50"}, {"", "50"}}, {{"120", "92"}, {"120", "56"}, {"", "92"}}}
            Dim BoundHWaarden(,,) As String = {{{"50", "50"}, {"50", "50"}, {"", "50"}}, {{"107", "85"}, {"107", "44"}, {"", "85"}}, {{"40", "40"}, {"40", "40"}, {"", "40"}}}
            Dim SelXWaarden(,,) As String = {{{"50", "44"}, {"0", "0"}, {"", "0"}}, {{"0", "0"}, {"0", "0"}, {"", "0"}}, {{"50", "44"}, {"0", "0"}, {"", "0"}}}
            Dim SelYWaarden(,,) As String = {{{"0", "0"}, {"0", "0"}, {"", "0"}}, {{"0", "0"}, {"50", "0"}, {"", "44"}}, {{"0", "0"}, {"0", "0"}, {"", "0"}}}
            Dim SelWWaarden(,,) As String = {{{"70", "48"}, {"70", "56"}, {"", "48"}}, {{"50", "50"}, {"50", "50"}, {"", "50"}}, {{"70", "48"}, {"70", "56"}, {"", "48"}}}
            Dim SelHWaarden(,,) As String = {{{"50", "50"}, {"50", "50"}, {"", "50"}}, {{"57", "41"}, {"57", "44"}, {"", "41"}}, {{"40", "40"}, {"40", "40"}, {"", "40"}}}
            Dim IconXWaarden(,,) As String = {{{"50", "44"}, {"0", "0"}, {"", "0"}}, {{"5", "5"}, {"5", "5"}, {"", "5"}}, {{"50", "44"}, {"0", "0"}, {"", "0"}}}
            Dim IconYWaarden(,,) As String = {{{"5", "5"}, {"5", "5"}, {"", "5"}}, {{"0", "0"}, {"50", "0"}, {"", "44"}}, {{"5", "5"}, {"5", "5"}, {"", "5"}}}
            Dim IconWWaarden(,,) As String = {{{"70", "48"}, {"70", "56"}, {"", "48"}}, {{"45", "45"}, {"45", "45"}, {"", "45"}}, {{"70", "48"}, {"70", "56"}, {"", "48"}}}
            Dim IconHWaarden(,,) As String = {{{"32", "32"}, {"32", "32"}, {"", "32"}}, {{"57", "41"}, {"57", "44"}, {"", "41"}}, {{"32", "32"}, {"32", "32"}, {"", "32"}}}
            Dim TextXWaarden(,) As String = {{"50", "44"}, {"0", "0"}, {"", "0"}}
            Dim TextYWaarden(,) As String = {{"35", "35"}, {"35", "35"}, {"", "35"}}
            Dim TextWWaarden(,) As String = {{"70", "48"}, {"70", "56"}, {"", "48"}}
            Dim TextHWaarden(,) As String = {{"14", "14"}, {"14", "14"}, {"", "14"}}

            Dim BkXWaarden(,,) As String = {{{"0", "0"}, {"120", "94"}, {"", "146"}}, {{"0", "0"}, {"0", "0"}, {"", "0"}}, {{"0", "0"}, {"120", "94"}, {"", "146"}}}
            Dim BkYWaarden(,,) As String = {{{"0", "0"}, {"0", "0"}, {"", "0"}}, {{"107", "129"}, {"0", "85"}, {"", "0"}}, {{"0", "0"}, {"0", "0"}, {"", "0"}}}
            filteredGrps1 = From el In Layouts.Elements(layout).Elements(plugins)
                                    Where el.Parent.@Name = "240x320" Or el.Parent.@Name = "320x240" Or el.Parent.@Name = "240x240"
                                    Select el
            filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                                Where waarde.@Name = "Panels"
                                Select waarde

            Dim schermnr As String
            Dim i, j As Integer
            Dim b As Integer
            Dim BtnPos As Integer


            ' Each Panels plugin in the three screen layouts gets an Empty strip and the button
            ' plugins inserted before it. The screen row is taken from the Layout two levels up.
            For Each UIScreen As XElement In filteredGrps1.ToList()
                i = 0
                schermnr = UIScreen.Parent.Parent.@Name
                Select Case schermnr
                    Case "320x240"
                        i = 1
                    Case "240x240"
                        i = 2
                    Case Else
                        i = 0
                End Select
                UIScreen.AddBeforeSelf(New XElement(plugin, New XAttribute(Name, "Empty"),
                                        New XElement(Bound, New XAttribute(_x, EmptyWaarden(i, 0)),
                                                        New XAttribute(_y, EmptyWaarden(i, 1)),
                                                        New XAttribute(_w, EmptyWaarden(i, 2)),
                                                        New XAttribute(_h, EmptyWaarden(i, 3))),
                                        New XElement(_pnt, New XAttribute(Name, "BkNormal"),
                                                        New XAttribute(_x, "0"),
                                                        New XAttribute(_y, "0"))))
                ' b is 1 for one or three buttons and 0 for two. A single button uses BtnPos 1,
                ' the middle slot: on 240x320 it gets Bound X 92 and Width 56. The empty table
                ' entries are at BtnPos 2 with b 0, which these rules never select.
                If MenuBtns = "3" Or MenuBtns = "1" Then b = 1 Else b = 0
                For j = 0 To MenuBtns - 1
                    If MenuBtns = 1 Then BtnPos = 1 Else BtnPos = j
                    ' A TextRect is added only on the 240x320 screen and only when ScreenText is
                    ' True. The other screens, and 240x320 with ScreenText False, get icon-only
                    ' buttons.
                    If i = 0 And ScreenText = True Then
                        UIScreen.AddBeforeSelf(New XElement(plugin, New XAttribute(Name, "Btn" & j.ToString),
                                                New XElement(Bound, New XAttribute(_x, BoundXWaarden(i, BtnPos, b)),
                                                                New XAttribute(_y, BoundYWaarden(i, BtnPos, b)),
                                                                New XAttribute(_w, BoundWWaarden(i, BtnPos, b)),
                                                                New XAttribute(_h, BoundHWaarden(i, BtnPos, b))),
                                                New XElement(_rct, New XAttribute(Name, "SelRect"),
                                                                New XAttribute(_x, SelXWaarden(i, BtnPos, b)),
                                                                New XAttribute(_y, SelYWaarden(i, BtnPos, b)),
                                                                New XAttribute(_w, SelWWaarden(i, BtnPos, b)),
                                                                New XAttribute(_h, SelHWaarden(i, BtnPos, b))),
                                                New XElement(_rct, New XAttribute(Name, "IconRect"),
                                                                New XAttribute(_x, IconXWaarden(i, BtnPos, b)),
                                                                New XAttribute(_y, IconYWaarden(i, BtnPos, b)),
                                                                New XAttribute(_w, IconWWaarden(i, BtnPos, b)),
                                                                New XAttribute(_h, IconHWaarden(i, BtnPos, b))),
                                                New XElement(_rct, New XAttribute(Name, "TextRect"),
                                                                New XAttribute(_x, TextXWaarden(BtnPos, b)),
                                                                New XAttribute(_y, TextYWaarden(BtnPos, b)),
                                                                New XAttribute(_w, TextWWaarden(BtnPos, b)),
                                                                New XAttribute(_h, TextHWaarden(BtnPos, b))),
                                                New XElement(_pnt, New XAttribute(Name, "BkNormal"),
                                                                    New XAttribute(_x, BkXWaarden(i, BtnPos, b)),
                                                                    New XAttribute(_y, BkYWaarden(i, BtnPos, b)))))
                    Else
                        UIScreen.AddBeforeSelf(New XElement(plugin, New XAttribute(Name, "Btn" & j.ToString),
                                                New XElement(Bound, New XAttribute(_x, BoundXWaarden(i, BtnPos, b)),
                                                                New XAttribute(_y, BoundYWaarden(i, BtnPos, b)),
                                                                New XAttribute(_w, BoundWWaarden(i, BtnPos, b)),
                                                                New XAttribute(_h, BoundHWaarden(i, BtnPos, b))),
                                                New XElement(_rct, New XAttribute(Name, "SelRect"),
                                                                New XAttribute(_x, SelXWaarden(i, BtnPos, b)),
                                                                New XAttribute(_y, SelYWaarden(i, BtnPos, b)),
                                                                New XAttribute(_w, SelWWaarden(i, BtnPos, b)),
                                                                New XAttribute(_h, SelHWaarden(i, BtnPos, b))),
                                              New XElement(_rct, New XAttribute(Name, "IconRect"),
                                                                New XAttribute(_x, IconXWaarden(i, BtnPos, b)),
                                                                New XAttribute(_y, IconYWaarden(i, BtnPos, b)),
                                                                New XAttribute(_w, IconWWaarden(i, BtnPos, b)),
                                                                New XAttribute(_h, IconHWaarden(i, BtnPos, b))),
                                                New XElement(_pnt, New XAttribute(Name, "BkNormal"),
                                                                    New XAttribute(_x, BkXWaarden(i, BtnPos, b)),
                                                                    New XAttribute(_y, BkYWaarden(i, BtnPos, b)))))
                    End If
                Next
            Next
            ' The -Done layouts get matching Empty and Btn0 up to Btn(MenuBtns-1) plugins that
            ' carry only isActive="0".
            filteredGrps1 = From el In Layouts.Elements(layout).Elements(plugins)
                                    Where el.Parent.@Name = "240x320-Done" Or el.Parent.@Name = "320x240-Done" Or el.Parent.@Name = "240x240-Done"
                                    Select el
            filteredGrps1 = From waarde In filteredGrps1.Elements(plugin)
                                Where waarde.@Name = "Panels"
                                Select waarde
            For Each UIScreen As XElement In filteredGrps1.ToList()
                UIScreen.AddBeforeSelf(New XElement(plugin, New XAttribute(Name, "Empty"),
                    New XElement(_int, New XAttribute(Name, "isActive"),
                                    New XAttribute(Value, "0"))))
                For n As Integer = 0 To MenuBtns - 1
                    UIScreen.AddBeforeSelf(New XElement(plugin, New XAttribute(Name, "Btn" & n.ToString),
                        New XElement(_int, New XAttribute(Name, "isActive"),
                                        New XAttribute(Value, "0"))))
                Next
            Next
        Else
            ' Hiding the bar only marks each bottom LayerAlign with Clip="0". The next call with
            ' "1" to "3" looks for that marker.
            filteredGrps1 = From el In Layouts.Elements(general).Elements(Layeralign)
                            Where el.@Value = "Bottom"
                            Select el
            For Each UILayerAlign As XElement In filteredGrps1
                UILayerAlign.SetAttributeValue(Clip, "0")
            Next
        End If

        ' Lockscreen2.xml is edited in the same call so that its DragRect height follows the bar
        ' being shown or hidden.
        Dim Lockscreen2Bestand As String = ""
        Call Zip2Openen("Lockscreen2.xml", Lockscreen2Bestand)

        Dim Lockscreen2Layouts As XElement = XElement.Parse(Lockscreen2Bestand)
        ' The 240x320 DragRect decides the direction of the change, but every DragRect in the file
        ' is then changed by the same amount.
        filteredGrps1 = _
            From parentEl In Lockscreen2Layouts.Elements(layout).Elements(general).Elements(_rct)
            Where parentEl.@Name = "DragRect" And parentEl.Parent.Parent.@Name = "240x320"
            Select parentEl
        For Each UISlider As XElement In filteredGrps1.ToList()
            ' With no buttons, a height of 244 grows by the 50 pixels of the bar: for example, 244
            ' becomes 294. Any other height is left alone, which stops a repeated call from
            ' growing it twice.
            If MenuBtns = 0 Then
                If UISlider.@Height = "244" Then
                    filteredGrps1 = _
                        From parentEl In Lockscreen2Layouts.Elements(layout).Elements(general).Elements(_rct)
                        Where parentEl.@Name = "DragRect"
                        Select parentEl
                    For Each UIBottom As XElement In filteredGrps1.ToList()
                        UIBottom.SetAttributeValue(_h, UIBottom.@Height + 50)
                    Next
                End If
            ElseIf UISlider.@Height = "294" Then
                ' With buttons, a height of 294 shrinks back by 50 to 244. Other heights stay as
                ' they are.
                filteredGrps1 = _
                    From parentEl In Lockscreen2Layouts.Elements(layout).Elements(general).Elements(_rct)
                    Where parentEl.@Name = "DragRect"
                    Select parentEl
                For Each UIBottom As XElement In filteredGrps1.ToList()
                    UIBottom.SetAttributeValue(_h, UIBottom.@Height - 50)
                Next
            End If
        Next


        ' The lock screen entry is saved first and MenuBar.xml second. Each save reopens and saves
        ' the archive, so the second save includes the first.
        Call Zip2Opslaan(Lockscreen2Layouts, "Lockscreen2.xml", Lockscreen2Bestand)
        ZipBestandOpslaan(Layouts)
        Cursor.Current = Cursors.Default


    End Sub

    ''' <summary>
    ''' Returns an entry's content as UTF-8 text. The caller must set the entry password beforehand.
    ''' </summary>
    Private Function ExtractToString(zFile As ZipEntry) As String
        Dim outputStream As Stream = New MemoryStream()
        zFile.Extract(outputStream)
        Using sr As CrcCalculatorStream = zFile.OpenReader()
            ' The buffer is sized from the reader's Length and filled with a single Read call
            ' before it is decoded.
            Dim b As Byte() = New Byte(CInt(sr.Length) - 1) {}
            sr.Read(b, 0, b.Length)
            Return Encoding.UTF8.GetString(b, 0, b.Length)
        End Using
    End Function
    ''' <summary>
    ''' Removes every Layer named Menu from the Layers of the supplied XML text and, when Beslissing
    ''' is True, adds one that points at the MenuBar2 dialog. The result is stored under XML2Best,
    ''' and xml2string is updated to the saved text.
    ''' </summary>
    Public Sub retourKnop(ByVal Beslissing As Boolean, ByVal XML2Best As String, ByRef xml2string As String, ByRef RetourBar As Boolean)
        Dim ns As XNamespace, filteredGrps1 As IEnumerable(Of XElement), menuGrps As IEnumerable(Of XElement)
        Dim Layouts As XElement
        ns = ""
        Dim Layers As XName = ns + "Layers"
        Dim Layer As XName = ns + "Layer"
        Dim Name As XName = ns + "Name"
        Dim Dialog As XName = ns + "Dialog"

        Layouts = XElement.Parse(xml2string)
        filteredGrps1 = From el In Layouts.Elements(Layers)
        Select el
        menuGrps = From Waarde In filteredGrps1.Elements(Layer)
        Where Waarde.@Name = "Menu"
        Select Waarde

        ' The removal runs for both values of Beslissing, so a True call replaces the Menu layer
        ' instead of adding a second one.
        For Each UIMenu As XElement In menuGrps.ToList()
            UIMenu.Remove()
        Next

        ' A new Menu layer is appended to every Layers element, after its existing layers.
        If Beslissing = True Then


            For Each UILayers As XElement In filteredGrps1
                UILayers.Add(New XElement(Layer, New XAttribute(Name, "Menu"), New XAttribute(Dialog, "MenuBar2")))
            Next
        End If

        Call Zip2Opslaan(Layouts, XML2Best, xml2string)
    End Sub
    ''' <summary>
    ''' Updates the form fields and one of k0, k1 or k2 for the button named by Index. If another
    ''' button already uses the same Open target, its text and icon are copied instead of the given
    ''' ones.
    ''' </summary>
    Public Sub VeranderKnop(ByVal Index As String, ByVal Icon As String, ByVal Text As String, ByVal Open As String)
        With My.Forms.ShellExtension
            .TXB_ButtonText.Text = Text
            ' Tag keeps the values passed in, even when the visible text is replaced below by
            ' another button's values.
            .TXB_ButtonText.Tag = Text
            .TXB_IconNr.Text = Icon
            .TXB_IconNr.Tag = Icon
            Dim waarden = {k0.Open, k1.Open, k2.Open}
            Dim i As Integer
            ' All three fields are checked in order, so the highest match wins. For example, if
            ' both k0 and k2 open :AGENDA, the text boxes end up with k2's text and icon.
            For i = 0 To 2
                If waarden(i) = Open Then
                    Select Case i
                        Case 2
                            .TXB_ButtonText.Text = k2.text
                            .TXB_IconNr.Text = k2.Icon
                        Case 1
                            .TXB_ButtonText.Text = k1.text
                            .TXB_IconNr.Text = k1.Icon
                        Case Else
                            .TXB_ButtonText.Text = k0.text
                            .TXB_IconNr.Text = k0.Icon
                    End Select
                End If
            Next
            ' Btn2 and Btn1 have their own fields, and any other Index, including Btn0, updates
            ' k0. The stored text and icon come from the text boxes as they stand after the check
            ' above.
            Select Case Index
                Case "Btn2"
                    k2.Index = Index
                    k2.Icon = .TXB_IconNr.Text
                    k2.text = .TXB_ButtonText.Text
                    k2.Open = Open
                Case "Btn1"
                    k1.Index = Index
                    k1.Icon = .TXB_IconNr.Text
                    k1.text = .TXB_ButtonText.Text
                    k1.Open = Open
                Case Else
                    k0.Index = Index
                    k0.Icon = .TXB_IconNr.Text
                    k0.text = .TXB_ButtonText.Text
                    k0.Open = Open
            End Select

        End With
    End Sub

    ''' <summary>
    ''' With sett False, reads the Menu layer Dialog of Lockscreen.xml and Lockscreen2.xml into
    ''' Lockscreen1 and Lockscreen2. With sett True, writes those fields back into both entries.
    ''' Either way it ends by setting EenMenuBar.
    ''' </summary>
    Public Sub AantalMenuBars(ByVal sett As Boolean)
        Dim ns As XNamespace, filteredGrps1 As IEnumerable(Of XElement)
        Dim Layouts As XElement
        ns = ""
        Dim Layers As XName = ns + "Layers"
        Dim Layer As XName = ns + "Layer"

        Dim zFile As ZipEntry

        Cursor.Current = Cursors.WaitCursor
        If File.Exists(regsettings.ZipToUpdate) Then
            Using zip As ZipFile = ZipFile.Read(regsettings.ZipToUpdate)
                zFile = zip("Lockscreen.xml")
                zFile.Password = password
                ' Each lock screen entry is parsed from its own extraction. When there is no Menu
                ' layer, the matching field is neither read nor written.
                Layouts = XElement.Parse(ExtractToString(zFile))
                filteredGrps1 = From el In Layouts.Elements(Layers).Elements(Layer)
                Where el.@Name = "Menu"
                Select el
                For Each UIMenu As XElement In filteredGrps1.ToList()
                    ' The entry is replaced inside the loop, once per Menu layer, using the tree
                    ' as changed so far.
                    If sett = True Then
                        UIMenu.@Dialog = Lockscreen1
                        zip.Password = password
                        zip.UpdateEntry("Lockscreen.xml", "<?xml version=""1.0"" encoding=""utf-8""?>" & Layouts.ToString, New UTF8Encoding(False))
                    Else
                        ' With several Menu layers, the last one's Dialog is kept.
                        Lockscreen1 = UIMenu.@Dialog
                    End If

                Next
                zFile = zip("Lockscreen2.xml")
                zFile.Password = password
                Layouts = XElement.Parse(ExtractToString(zFile))
                filteredGrps1 = From el In Layouts.Elements(Layers).Elements(Layer)
                 Where el.@Name = "Menu"
                 Select el
                For Each UIMenu As XElement In filteredGrps1.ToList()
                    If sett = True Then
                        UIMenu.@Dialog = Lockscreen2
                        zip.Password = password
                        zip.UpdateEntry("Lockscreen2.xml", "<?xml version=""1.0"" encoding=""utf-8""?>" & Layouts.ToString, New UTF8Encoding(False))
                    Else
                        Lockscreen2 = UIMenu.@Dialog
                    End If

                Next
                ' Save runs in both modes. In read mode no entry was replaced, but the archive is
                ' still saved.
                zip.Save()
                ' The comparison covers both modes. For example, if Lockscreen.xml names MenuBar
                ' and Lockscreen2.xml names MenuBar2, EenMenuBar becomes False.
                If Lockscreen1 = Lockscreen2 Then
                    EenMenuBar = True
                Else
                    EenMenuBar = False
                End If
            End Using
        End If
        Cursor.Current = Cursors.Default
    End Sub
End Module
