' Lets the user turn three logging flags, stored in the registry, on or off, and open the log
' folder. Load copies the stored flags into the check boxes. Only OK writes them back, so closing
' the form any other way discards changes. OK also sets the shared _logFileName.
Imports System.Windows.Forms

Public Class frmDebugging
    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
        WriteToRegistry("LogUi", chkLogUi.Checked)
        WriteToRegistry("LogWebCalls", chkLogWebCalls.Checked)
        WriteToRegistry("LogErrors", chkLogErrors.Checked)
        ' _logFileName is reset on every OK, even if no flag changed. It has the form
        ' Log_yyyy-MM-dd_HHmm.lpl, using the current date and the hour and minute.
        _logFileName = "Log_" & DateTime.Now.ToString("yyyy-MM-dd") & "_" & DateTime.Now.ToString("HHmm") & ".lpl"
        Me.Close()
    End Sub

    Private Sub frmDebugging_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        chkLogErrors.Checked = ReadRegistry("LogErrors")
        chkLogUi.Checked = ReadRegistry("LogUi")
        chkLogWebCalls.Checked = ReadRegistry("LogWebCalls")
    End Sub

    Private Sub cmdOpenLogFileLocation_Click(sender As System.Object, e As System.EventArgs) Handles cmdOpenLogFileLocation.Click
        Try
            ' Explorer is started with the folder path as its argument. Any exception from
            ' starting the process is shown in a message box instead of propagating.
            Process.Start("explorer.exe", _logFilePath)
        Catch ex As Exception
            MessageBox.Show("Could not open log file path: " & _logFilePath & vbCrLf & ex.Message)
        End Try

    End Sub
End Class
