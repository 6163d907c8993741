' Stand-in for the PDF reader's print command, "/t file printer", which PrintLabels (frmMain.vb)
' starts. It sends the file to the printer with CUPS's lp (the default printer when the name is
' empty), then stays open until it is closed or killed, as the reader does. A close request
' (CloseMainWindow sends SIGTERM under Mono) closes it a second later, as a window takes a moment.
Imports System.Diagnostics
Imports System.Threading
Imports Mono.Unix
Imports Mono.Unix.Native

Module PdfReader

    Sub Main(ByVal args As String())
        Dim closeRequest As New UnixSignal(Signum.SIGTERM)
        If args.Length >= 2 AndAlso args(0) = "/t" Then
            Dim printer As String = If(args.Length > 2, args(2).Trim(), "")
            Dim lp As New ProcessStartInfo("lp", If(printer = "", "", "-d """ & printer & """ ") & """" & args(1).Replace("\", "/") & """")
            lp.UseShellExecute = False
            Process.Start(lp).WaitForExit()
        End If
        closeRequest.WaitOne()
        Thread.Sleep(1000)
    End Sub

End Module
