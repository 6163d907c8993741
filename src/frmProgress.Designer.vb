<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgress))
        Me.lblStatusLabel = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblDetailsLabel = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblStatusLabel
        '
        Me.lblStatusLabel.AutoSize = True
        Me.lblStatusLabel.Location = New System.Drawing.Point(13, 13)
        Me.lblStatusLabel.Name = "lblStatusLabel"
        Me.lblStatusLabel.Size = New System.Drawing.Size(37, 13)
        Me.lblStatusLabel.TabIndex = 0
        Me.lblStatusLabel.Text = "Status"
        '
        'lblStatus
        '
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatus.Location = New System.Drawing.Point(16, 30)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(334, 23)
        Me.lblStatus.TabIndex = 1
        '
        'lblDetailsLabel
        '
        Me.lblDetailsLabel.AutoSize = True
        Me.lblDetailsLabel.Location = New System.Drawing.Point(13, 66)
        Me.lblDetailsLabel.Name = "lblDetailsLabel"
        Me.lblDetailsLabel.Size = New System.Drawing.Size(39, 13)
        Me.lblDetailsLabel.TabIndex = 2
        Me.lblDetailsLabel.Text = "Details"
        '
        'lblDetails
        '
        Me.lblDetails.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDetails.Location = New System.Drawing.Point(16, 79)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(334, 55)
        Me.lblDetails.TabIndex = 3
        '
        'frmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 143)
        Me.Controls.Add(Me.lblDetails)
        Me.Controls.Add(Me.lblDetailsLabel)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblStatusLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmProgress"
        Me.Text = "Progress"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblStatusLabel As System.Windows.Forms.Label
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblDetailsLabel As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
End Class
