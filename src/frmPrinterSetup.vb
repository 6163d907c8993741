Imports System
Imports System.Runtime.InteropServices
Imports system.Drawing.Printing

Public Class frmPrinterSetup

#Region "Form Level Events"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' Settings are saved only on OK; Cancel or closing the window leaves the registry
        ' unchanged.
        Call WriteToRegistry("Printer", Me.cboPrinter.Text)
        Call WriteToRegistry("PaperSize", Me.cboPaperSize.Text)

        ' Flags are stored as -1 for checked and 0 for unchecked, which UpdateForm reads back into
        ' Checked.
        If Me.chkPrintFullPage.Checked = True Then
            Call WriteToRegistry("PrintFullPage", -1)
        Else
            Call WriteToRegistry("PrintFullPage", 0)
        End If

        If Me.chkPrintSeparateDocs.Checked = True Then
            Call WriteToRegistry("PrintSeparateDocs", -1)
        Else
            Call WriteToRegistry("PrintSeparateDocs", 0)
        End If

        Me.Close()
    End Sub

    Private Sub UpdateForm()
        Dim objPaperSize As PaperSize

        ' ps is created without a printer name, so it starts on the system default printer. The
        ' paper sizes listed are those of the printer that the dialog opens with.
        Dim ps As New PrinterSettings
        'Populate list of printers
        Me.cboPrinter.Items.Clear()
        For i As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
            Me.cboPrinter.Items.Add(PrinterSettings.InstalledPrinters(i))
        Next i

        Try
            'Set default printer
            If ReadRegistry("Printer") = "" Then
                ' With no saved name, the system default printer is shown. A saved name is shown
                ' even if that printer is no longer installed.
                Me.cboPrinter.Text = ps.PrinterName
            Else
                Me.cboPrinter.Text = ReadRegistry("Printer")
            End If

            Me.cboPaperSize.Items.Clear()
            ' Cleared so the check below can tell whether the saved paper size matched any listed
            ' size.
            Me.cboPaperSize.Text = ""

            'Load paper sizes options
            ' A printer whose sizes can't be read leaves the list empty, and the flags below still load.
            Try
                ps.PrinterName = Me.cboPrinter.Text
                For Each objPaperSize In ps.PaperSizes
                    Me.cboPaperSize.Items.Add(objPaperSize.PaperName)

                    If ReadRegistry("PaperSize") = objPaperSize.PaperName Then
                        Me.cboPaperSize.Text = ReadRegistry("PaperSize")
                    End If
                Next
            Catch ex As Exception
            End Try

            'Set Default Paper Size if missing
            If Me.cboPaperSize.Text = "" Then
                Try
                    ' The combo box accepts free text, so this name is shown even when the printer
                    ' lists no such size.
                    Me.cboPaperSize.Text = "LPM Default (8.5 x 14)"
                Catch ex As Exception
                End Try
            End If

            ' Set Print Full Page Option
            If ReadRegistry("PrintFullPage") = "" Then Call WriteToRegistry("PrintFullPage", -1)
            ' Missing settings are written on first load. Full page defaults to on (-1) and
            ' separate docs to off (0).
            Me.chkPrintFullPage.Checked = ReadRegistry("PrintFullPage")

            ' Set Print Separate Docs Option
            If ReadRegistry("PrintSeparateDocs") = "" Then Call WriteToRegistry("PrintSeparateDocs", 0)
            Me.chkPrintSeparateDocs.Checked = ReadRegistry("PrintSeparateDocs")

        Catch ex As Exception

        Finally
            ps = Nothing
        End Try
    End Sub

    Private Sub frmPrinterSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call UpdateForm()
    End Sub
#End Region

End Class
