' Stand-in for the PDF reader's print command, "/t file printer", which PrintLabels (frmMain.vb)
' starts. It sends the file to the printer with CUPS's lp (the default printer when the name is
' empty), then stays open until it is closed or killed, as the reader does.
Imports System.Diagnostics
Imports System.Threading

Module PdfReader

    Sub Main(ByVal args As String())
        If args.Length >= 2 AndAlso args(0) = "/t" Then
            Dim printer As String = If(args.Length > 2, args(2).Trim(), "")
            Dim lp As New ProcessStartInfo("lp", If(printer = "", "", "-d """ & printer & """ ") & """" & args(1).Replace("\", "/") & """")
            lp.UseShellExecute = False
            Process.Start(lp).WaitForExit()
        End If
        Thread.Sleep(Timeout.Infinite)
    End Sub

End Module
