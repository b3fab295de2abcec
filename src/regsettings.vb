' Reads and changes Spb Mobile Shell settings under HKEY_LOCAL_MACHINE and updates a few
' ShellExtension controls to match. The module fields are read once, on first use, with defaults
' for missing values, and the launcher and zip paths are built from the install directory. The
' keys opened there must exist, since OpenSubKey returns Nothing for a missing key. Each public
' method opens the key it needs writable, writes or deletes values, and closes it.
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports System.IO

Module regsettings
    Private RootKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell", True)

    Public ErrText1 As String
    Public ErrText2 As String

    Private InstallDir As String = RootKey.GetValue("InstallDir", "\\\Programmabestanden\Spb Mobile Shell\")
    Public Versie As String = RootKey.GetValue("Version", "3.0.1")

    ''' <summary>
    ''' GetFullPath normalizes the directory before the file name is appended, while ZipToUpdate
    ''' below uses InstallDir as stored.
    ''' </summary>
    Public SPBMenuLauncher As String = Path.GetFullPath(InstallDir) & "\MenuLauncher.exe"
    Public ZipToDat As String = Path.GetFullPath(InstallDir) & "\ZipToDat\"
    Public ZipToUpdate As String = InstallDir & "\qa_layouts.dat"

    ' Const Now Screen 1.50
    Private NowScreenKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell\NowScreen", True)

    ''' <summary>
    ''' Read once when the module initializes. A DWORD value arrives as an Integer and becomes its
    ''' decimal text, so later registry changes are not seen here.
    ''' </summary>
    Public EnabledLayouts As String = NowScreenKey.GetValue("EnabledLayouts", "2")

    'Add Carousel
    Public Sub ExtraCarousel(ByRef Naam As String, ByVal Text As String, Optional ByVal retourbutton As Boolean = False)
        ' Naam is ByRef, so mapping BTN0 or BTN1 here also changes the caller's variable and the
        ' Tag set below.
        If Naam = "BTN0" Then Naam = "Launcher"
        If Naam = "BTN1" Then Naam = "Favorites"

        Dim sleutel As String = "Software\Spb Software House 2\Spb Mobile Shell\NowScreen\Panels"
        Dim aantal As String
        Dim CarousKey As RegistryKey = Registry.LocalMachine.OpenSubKey(sleutel, True)
        ' The new panel is named by the current subkey count, so panels are expected to be
        ' numbered 0 upward without gaps: with panels 0 to 3 the new one is 4. With a gap,
        ' CreateSubKey opens an existing panel and its values are overwritten.
        aantal = CarousKey.SubKeyCount.ToString()
        'first create the new key
        CarousKey.CreateSubKey(aantal).Close()
        CarousKey.Close()

        CarousKey = Registry.LocalMachine.OpenSubKey(sleutel & "\" & aantal, True)
        CarousKey.SetValue("ManageFavs", "0", RegistryValueKind.DWord)                  'DWORD waarde 
        CarousKey.SetValue("Name", ":" & Naam.ToUpper(), RegistryValueKind.String)              'Tekst waarde            
        CarousKey.SetValue("Text", Text, RegistryValueKind.String)              'Tekst waarde        
        If Naam.ToUpper() = "HOME" Or Naam.ToUpper() = "HOME2" Then CarousKey.SetValue("Home", "1", RegistryValueKind.DWord)
        ' aantal is the new panel's number, compared as a number. Panel 3 (four panels in all)
        ' keeps Button41 disabled, and panel 4 enables it.
        If aantal < 4 Then
            ShellExtension.Button41.Enabled = False
        Else
            ShellExtension.Button41.Enabled = True
        End If
        CarousKey.Close()
        ' With retourbutton set, Button44 keeps the mapped name as a file name, e.g. BTN0 gives
        ' "Launcher.xml", and tab 7 is shown.
        If retourbutton = True Then
            ShellExtension.Button44.Tag = Naam & ".xml"
            ShellExtension.TabControl1.SelectedIndex = 7
        End If
    End Sub

    'Add Layout
    Public Sub ExtraLayouts(ByVal Naam As String)
        ' These names are compared uppercased, as the key below is written uppercased with a colon
        ' prefix.
        If Naam.ToUpper() <> "HOME" And Naam.ToUpper() <> "HOME2" And Naam.ToUpper() <> "LAUNCHER" Then
            Const sleutel As String = "Software\Spb Software House 2\Spb Mobile Shell\NowScreen\Layouts"
            Dim LayOutKey As RegistryKey = Registry.LocalMachine.OpenSubKey(sleutel, True)
            ' The key is created and closed, then reopened writable. For "Weather" this gives key
            ' ":WEATHER" with Default set to "Weather" and a value named Weather set to "Normal".
            LayOutKey.CreateSubKey(":" & Naam.ToUpper()).Close()
            LayOutKey.Close()

            LayOutKey = Registry.LocalMachine.OpenSubKey(sleutel & "\:" & Naam.ToUpper(), True)
            LayOutKey.SetValue("Default", Naam, RegistryValueKind.String)  
            LayOutKey.SetValue(Naam, "Normal", RegistryValueKind.String)
            LayOutKey.Close()
        End If
    End Sub

    ' Settings from 4.0.3.x
    '  Add folder
    Public Function MutableMenus() As String
        ' Toggles the Add flag on Root and on each key one and two levels below it. If Add is
        ' missing or 0, it is set to 1 at all three levels and FolderMut2 is returned. Otherwise
        ' it is deleted and FolderMut1 is returned.
        Dim RootKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell\Menu\Root\", True)
        Dim subkeynames As String() = RootKey.GetSubKeyNames
        Dim ADD As String = RootKey.GetValue("Add", "0")
        If ADD = "0" Then
            RootKey.SetValue("Add", "1", RegistryValueKind.DWord)
            For Each A As String In subkeynames
                ' One variable holds each key in turn, so the previous handle is closed before the
                ' next is opened, and the last one is closed after the loops.
                RootKey.Close()
                RootKey = Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell\Menu\Root\" & A & "\", True)
                RootKey.SetValue("Add", "1", RegistryValueKind.DWord)
                Dim subfoldernamen As String() = RootKey.GetSubKeyNames
                For Each B As String In subfoldernamen
                    If B <> "" Then
                        RootKey.Close()
                        RootKey = Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell\Menu\Root\" & A & "\" & B & "\", True)
                        RootKey.SetValue("Add", "1", RegistryValueKind.DWord)
                    End If
                Next
            Next
            RootKey.Close()
            Return XMLEdit2.FolderMut2
        Else
            RootKey.DeleteValue("Add", False)

            For Each A As String In subkeynames
                RootKey.Close()
                RootKey = Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell\Menu\Root\" & A & "\", True)
                RootKey.DeleteValue("Add", False)
                Dim subfoldernamen As String() = RootKey.GetSubKeyNames
                For Each B As String In subfoldernamen
                    If B <> "" Then
                        RootKey.Close()
                        RootKey = Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell\Menu\Root\" & A & "\" & B & "\", True)
                        RootKey.DeleteValue("Add", False)
                    End If
                Next
            Next
            RootKey.Close()
            Return XMLEdit2.FolderMut1
        End If
    End Function


    Public Sub V35Regs(ByRef sleutel As String, ByRef waarde As String)
        Dim LayOutKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell\NowScreen", True)
        ' waarde must convert to an integer for the DWORD kind, or SetValue throws.
        LayOutKey.SetValue(sleutel, waarde, RegistryValueKind.DWord)
        LayOutKey.Close()
    End Sub

    '' V4.0 Function
    Public Sub MSContacts(ByRef waarde As String)
        ' Value "1" of this key is overwritten on each call, and the key must already exist.
        Dim LayOutKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Shell\Rai\:MSCONTACTS", True)
        ' Only this exact value is stored as a colon-prefixed name. Anything else becomes a
        ' MenuLauncher command, e.g. "abc" gives "<InstallDir>\MenuLauncher.exe"
        ' -cmd:"dlg|:abc".
        If waarde = "MSPOUTLOOK contacts" Then
            LayOutKey.SetValue("1", ":" & waarde, RegistryValueKind.String)
        Else
            LayOutKey.SetValue("1", """" & SPBMenuLauncher & """ -cmd:""dlg|:" & waarde & """", RegistryValueKind.String)
        End If
        LayOutKey.Close()
    End Sub

End Module
