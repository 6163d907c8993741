<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrinterSetup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrinterSetup))
        Me.lblDefaultPrinter = New System.Windows.Forms.Label()
        Me.cboPrinter = New System.Windows.Forms.ComboBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.chkPrintFullPage = New System.Windows.Forms.CheckBox()
        Me.cboPaperSize = New System.Windows.Forms.ComboBox()
        Me.lblPaperSizeLabel = New System.Windows.Forms.Label()
        Me.chkPrintSeparateDocs = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'lblDefaultPrinter
        '
        Me.lblDefaultPrinter.AutoSize = True
        Me.lblDefaultPrinter.Location = New System.Drawing.Point(13, 13)
        Me.lblDefaultPrinter.Name = "lblDefaultPrinter"
        Me.lblDefaultPrinter.Size = New System.Drawing.Size(77, 13)
        Me.lblDefaultPrinter.TabIndex = 0
        Me.lblDefaultPrinter.Text = "Default Printer:"
        '
        'cboPrinter
        '
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Location = New System.Drawing.Point(108, 10)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(256, 21)
        Me.cboPrinter.TabIndex = 1
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(16, 108)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(289, 108)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'chkPrintFullPage
        '
        Me.chkPrintFullPage.AutoSize = True
        Me.chkPrintFullPage.Location = New System.Drawing.Point(16, 78)
        Me.chkPrintFullPage.Name = "chkPrintFullPage"
        Me.chkPrintFullPage.Size = New System.Drawing.Size(140, 17)
        Me.chkPrintFullPage.TabIndex = 4
        Me.chkPrintFullPage.Text = "Always Print A Full Page"
        Me.chkPrintFullPage.UseVisualStyleBackColor = True
        '
        'cboPaperSize
        '
        Me.cboPaperSize.FormattingEnabled = True
        Me.cboPaperSize.Location = New System.Drawing.Point(108, 41)
        Me.cboPaperSize.Name = "cboPaperSize"
        Me.cboPaperSize.Size = New System.Drawing.Size(256, 21)
        Me.cboPaperSize.TabIndex = 5
        '
        'lblPaperSizeLabel
        '
        Me.lblPaperSizeLabel.AutoSize = True
        Me.lblPaperSizeLabel.Location = New System.Drawing.Point(29, 44)
        Me.lblPaperSizeLabel.Name = "lblPaperSizeLabel"
        Me.lblPaperSizeLabel.Size = New System.Drawing.Size(61, 13)
        Me.lblPaperSizeLabel.TabIndex = 6
        Me.lblPaperSizeLabel.Text = "Paper Size:"
        '
        'chkPrintSeparateDocs
        '
        Me.chkPrintSeparateDocs.AutoSize = True
        Me.chkPrintSeparateDocs.Location = New System.Drawing.Point(201, 78)
        Me.chkPrintSeparateDocs.Name = "chkPrintSeparateDocs"
        Me.chkPrintSeparateDocs.Size = New System.Drawing.Size(166, 17)
        Me.chkPrintSeparateDocs.TabIndex = 7
        Me.chkPrintSeparateDocs.Text = "Print PDF's as Separate Docs"
        Me.chkPrintSeparateDocs.UseVisualStyleBackColor = True
        '
        'frmPrinterSetup
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(391, 148)
        Me.Controls.Add(Me.chkPrintSeparateDocs)
        Me.Controls.Add(Me.lblPaperSizeLabel)
        Me.Controls.Add(Me.cboPaperSize)
        Me.Controls.Add(Me.chkPrintFullPage)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.lblDefaultPrinter)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmPrinterSetup"
        Me.Text = "Printer Setup"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDefaultPrinter As System.Windows.Forms.Label
    Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents chkPrintFullPage As System.Windows.Forms.CheckBox
    Friend WithEvents cboPaperSize As System.Windows.Forms.ComboBox
    Friend WithEvents lblPaperSizeLabel As System.Windows.Forms.Label
    Friend WithEvents chkPrintSeparateDocs As System.Windows.Forms.CheckBox
End Class
