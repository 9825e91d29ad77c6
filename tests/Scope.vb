Imports System.Diagnostics

''' <summary>
''' Starts the stand-in instrument of one family on COM3 of a new folder that holds the command
''' files, and makes that folder the current directory until disposed.
''' </summary>
Public Class Scope
    Implements IDisposable
    Public Shared ReadOnly BinDir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "scope-" & Guid.NewGuid().ToString("N"))

    Public Sub New(ByVal family As String)
        Directory.CreateDirectory(Dir)
        For Each f In Directory.GetFiles(BinDir, "FW*.xml")
            File.Copy(f, Path.Combine(Dir, Path.GetFileName(f)))
        Next
        Script(family)
        Environment.CurrentDirectory = Dir
    End Sub

    Private Sub Script(ByVal arg As String)
        Dim sh = Path.Combine(BinDir, "..", "..", "..", "..", "stubs", "scope.sh")
        Using p = Process.Start(New ProcessStartInfo("sh", String.Format("""{0}"" {1} ""{2}""", sh, arg, Dir)) With {.UseShellExecute = False})
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException("scope.sh " & arg & " failed")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.CurrentDirectory = BinDir
        Script("stop")
    End Sub
End Class
