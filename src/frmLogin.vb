''' <summary>
''' On Ok, hands the typed user name and password to frmMain, has it update itself, then closes;
''' Cancel only closes.
''' </summary>
Public Class frmLogin

    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
        frmMain._user = txtUser.Text
        frmMain._password = txtPassword.Text
        frmMain.UpdateForm()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
