<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebugging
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
        Me.chkLogErrors = New System.Windows.Forms.CheckBox()
        Me.chkLogWebCalls = New System.Windows.Forms.CheckBox()
        Me.chkLogUi = New System.Windows.Forms.CheckBox()
        Me.cmdOpenLogFileLocation = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkLogErrors
        '
        Me.chkLogErrors.AutoSize = True
        Me.chkLogErrors.Location = New System.Drawing.Point(26, 20)
        Me.chkLogErrors.Name = "chkLogErrors"
        Me.chkLogErrors.Size = New System.Drawing.Size(74, 17)
        Me.chkLogErrors.TabIndex = 0
        Me.chkLogErrors.Text = "Log Errors"
        Me.chkLogErrors.UseVisualStyleBackColor = True
        '
        'chkLogWebCalls
        '
        Me.chkLogWebCalls.AutoSize = True
        Me.chkLogWebCalls.Location = New System.Drawing.Point(26, 51)
        Me.chkLogWebCalls.Name = "chkLogWebCalls"
        Me.chkLogWebCalls.Size = New System.Drawing.Size(95, 17)
        Me.chkLogWebCalls.TabIndex = 1
        Me.chkLogWebCalls.Text = "Log Web Calls"
        Me.chkLogWebCalls.UseVisualStyleBackColor = True
        '
        'chkLogUi
        '
        Me.chkLogUi.AutoSize = True
        Me.chkLogUi.Location = New System.Drawing.Point(26, 82)
        Me.chkLogUi.Name = "chkLogUi"
        Me.chkLogUi.Size = New System.Drawing.Size(58, 17)
        Me.chkLogUi.TabIndex = 2
        Me.chkLogUi.Text = "Log UI"
        Me.chkLogUi.UseVisualStyleBackColor = True
        '
        'cmdOpenLogFileLocation
        '
        Me.cmdOpenLogFileLocation.Location = New System.Drawing.Point(26, 112)
        Me.cmdOpenLogFileLocation.Name = "cmdOpenLogFileLocation"
        Me.cmdOpenLogFileLocation.Size = New System.Drawing.Size(95, 42)
        Me.cmdOpenLogFileLocation.TabIndex = 3
        Me.cmdOpenLogFileLocation.Text = "Open Log" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " File Location"
        Me.cmdOpenLogFileLocation.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(144, 112)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 42)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'frmDebugging
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(246, 164)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdOpenLogFileLocation)
        Me.Controls.Add(Me.chkLogUi)
        Me.Controls.Add(Me.chkLogWebCalls)
        Me.Controls.Add(Me.chkLogErrors)
        Me.Name = "frmDebugging"
        Me.Text = "Debugging Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkLogErrors As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogWebCalls As System.Windows.Forms.CheckBox
    Friend WithEvents chkLogUi As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOpenLogFileLocation As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
End Class
