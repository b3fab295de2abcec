<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lays out the stand-in shell (stubs/setup) once per run and points Mono's registry at it; each
''' test then opens the program's window, its default instance, on a fresh copy of the archive.
''' </summary>
Public MustInherit Class WindowTest
    Implements IDisposable

    Protected Shared ReadOnly Stand As String = Path.Combine(Path.GetTempPath(), "shellextension-tests")
    Protected Shared ReadOnly Install As String = Path.Combine(Stand, "install")
    Private Shared ReadOnly Archive As String = Path.Combine(Install, "qa_layouts.dat")
    Protected Window As ShellExtension

    Shared Sub New()
        Dim setup As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/setup"))
        Process.Start("sh", """" & setup & """ """ & Stand & """").WaitForExit()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Stand, "registry"))
        File.Copy(Archive, Archive & ".pristine")
    End Sub

    Protected Sub New()
        File.Copy(Archive & ".pristine", Archive, True)
        For Each leftover As String In {Path.Combine(Install, "qa_layouts_bup.dat"), Path.Combine(Install, "launcher.log")}
            File.Delete(leftover)
        Next
        Window = Global.ShellExtension.My.MyProject.Forms.ShellExtension
        Window.Show()
    End Sub

    ''' <summary>An entry of the stand-in archive, read back as the program reads it.</summary>
    Protected Shared Function Entry(ByVal name As String) As XElement
        Dim text As String = ""
        Zip2Openen(name, text)
        Return XElement.Parse(text)
    End Function

    ''' <summary>A key below the shell's own. Mono's registry keeps a key per spelling of its path, so
    ''' it is spelled as regsettings.vb does.</summary>
    Protected Shared Function ShellKey(ByVal name As String) As RegistryKey
        Return Registry.LocalMachine.OpenSubKey("Software\Spb Software House 2\Spb Mobile Shell\" & name, True)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Dispose()
    End Sub
End Class
