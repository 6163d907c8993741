<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFinished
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFinished))
        Me.lblText = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lnklblProblemPrinting = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'lblText
        '
        Me.lblText.Location = New System.Drawing.Point(12, 18)
        Me.lblText.Name = "lblText"
        Me.lblText.Size = New System.Drawing.Size(366, 32)
        Me.lblText.TabIndex = 0
        Me.lblText.Text = "The PDF was sent to the printer. Click Ok when the document has finished printing" & _
    "."
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(294, 64)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 1
        Me.cmdOk.Text = "Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'lnklblProblemPrinting
        '
        Me.lnklblProblemPrinting.Location = New System.Drawing.Point(12, 106)
        Me.lnklblProblemPrinting.Name = "lnklblProblemPrinting"
        Me.lnklblProblemPrinting.Size = New System.Drawing.Size(345, 20)
        Me.lnklblProblemPrinting.TabIndex = 2
        Me.lnklblProblemPrinting.TabStop = True
        Me.lnklblProblemPrinting.Text = "Problem printing? Click Here to open the document and print manually."
        '
        'frmFinished
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(381, 136)
        Me.Controls.Add(Me.lnklblProblemPrinting)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblText)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmFinished"
        Me.Text = "Finished Printing"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lnklblProblemPrinting As System.Windows.Forms.LinkLabel
End Class
