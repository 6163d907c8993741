Imports System.Net.Sockets

''' <summary>
''' Each test starts on fresh settings, with the program's main window (its default instance) and a
''' folder of its own; the windows it opened are closed afterwards.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Protected ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "lpm-test-" & Guid.NewGuid().ToString("N"))).FullName

    Public Sub New()
        File.Delete(Common._baseDir & "config.lpm")
        frmMain._user = Nothing
    End Sub

    Protected ReadOnly Property Main As frmMain
        Get
            Dim form As frmMain = Label_Print_Manager.My.MyProject.Forms.frmMain
            If Not form.Visible Then form.Show()
            Return form
        End Get
    End Property

    Protected Function SubFolder(ByVal name As String) As String
        Return Directory.CreateDirectory(Path.Combine(Folder, name)).FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Dispose()
        Next
    End Sub
End Class

''' <summary>
''' The label web service stand-in, started on a free port of 127.0.0.1 for the tests of a class.
''' </summary>
Public Class LabelServiceFixture
    Implements IDisposable

    Public ReadOnly Url As String
    Private ReadOnly _service As Process

    Public Sub New()
        Dim probe As New TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = DirectCast(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim exe As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../stubs/LabelService/bin/Debug/net48/LabelService.exe"))
        _service = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        _service.BeginOutputReadLine()
        Url = "http://127.0.0.1:" & port & "/api/Session/"
        For i = 1 To 100
            Try
                Using client As New TcpClient("127.0.0.1", port)
                    Exit For
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _service.Kill()
    End Sub
End Class
