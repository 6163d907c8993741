' A closing dialog whose link opens the merged output file in its default program. MergedFile must
' be set before the form loads, because Load hides the link when the path is still empty.
Imports System.Windows.Forms

Public Class frmFinished
    Protected _mergedFile As String = ""

    Public Property MergedFile As String
        Get
            Return _mergedFile
        End Get
        Set(ByVal Value As String)
            _mergedFile = Value
        End Set
    End Property

    Private Sub lnklblProblemPrinting_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblProblemPrinting.LinkClicked
        Try
            ' Starting a document path opens it in the application associated with its type.
            ' Failures, such as a missing file or no association, are reported to the user instead
            ' of being thrown.
            Process.Start(_mergedFile)
        Catch ex As Exception
            MessageBox.Show("Cannot open file " & _mergedFile & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub frmFinished_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' No text for the file path? Can't remember what circumstance causes this so do a quick hacky check here
        If _mergedFile = "" Then lnklblProblemPrinting.Visible = False
    End Sub

    Private Sub cmdOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdOk.Click
        Me.Close()
    End Sub
End Class
