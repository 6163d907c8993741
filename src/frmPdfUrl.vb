''' <summary>
''' Edits three stored settings through ReadRegistry and WriteToRegistry: a URL, a service name and
''' a timeout. Loading fills the service list and shows each stored value or its default, OK saves
''' all three and closes, and Cancel closes without saving.
''' </summary>
Public Class frmPdfUrl 

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        ' Values are saved as typed, so a cleared field is stored empty and UpdateForm shows the
        ' default again next time.
        Call WriteToRegistry("PdfUrl", txtUrl.Text)
        Call WriteToRegistry("service", cboService.Text)
        Call WriteToRegistry("TimeOut", txtTimeout.Text)
        Me.Close()
    End Sub

    Private Sub frmPdfUrl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With cboService
            .Items.Clear()
            .Items.Add("GetOrderS7url")
            .Items.Add("GetOrderPdfProduction")
        End With
        Call UpdateForm()
    End Sub

    Private Sub UpdateForm()
        ' An empty stored value counts as unset and falls back to the default.
        If ReadRegistry("PdfUrl") = "" Then
            txtUrl.Text = "https://labelservice.example/api/Session/"
        Else
            txtUrl.Text = ReadRegistry("PdfUrl")
        End If

        If ReadRegistry("service") = "" Then
            cboService.Text = "GetOrderS7url"
        Else
            cboService.Text = ReadRegistry("service")
        End If

        If ReadRegistry("TimeOut") = "" Then
            txtTimeout.Text = "100000"
        Else
            txtTimeout.Text = ReadRegistry("TimeOut")
        End If
    End Sub

    Private Sub txtTimeout_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTimeout.KeyPress
        ' Swallows every key that is neither a digit nor a control character, so backspace still
        ' works.
        e.Handled = Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar)
    End Sub
End Class
