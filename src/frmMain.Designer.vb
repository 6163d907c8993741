<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miPrintSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.miPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miExportSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.miImportSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.miClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDataSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.miBrowseFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miPrintSetupOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.miArchiveLocation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.miHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblUserLogin = New System.Windows.Forms.Label()
        Me.lnkChangeUser = New System.Windows.Forms.LinkLabel()
        Me.lblFilePathLabel = New System.Windows.Forms.Label()
        Me.lblFilePath = New System.Windows.Forms.Label()
        Me.lblPrinterLabel = New System.Windows.Forms.Label()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblArchiveFolder = New System.Windows.Forms.Label()
        Me.lblArchiveFolderLabel = New System.Windows.Forms.Label()
        Me.cmdBrowseText = New System.Windows.Forms.Button()
        Me.cmdBrowsePrinter = New System.Windows.Forms.Button()
        Me.cmdBrowseArchive = New System.Windows.Forms.Button()
        Me.chkArchive = New System.Windows.Forms.CheckBox()
        Me.DebuggingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(329, 198)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(75, 23)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.Text = "Print Labels"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuOptions, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(415, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miPrintSetup, Me.miPrint, Me.ToolStripSeparator1, Me.miExportSettings, Me.miImportSettings, Me.ToolStripSeparator2, Me.miClose})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "File"
        '
        'miPrintSetup
        '
        Me.miPrintSetup.Name = "miPrintSetup"
        Me.miPrintSetup.Size = New System.Drawing.Size(164, 22)
        Me.miPrintSetup.Text = "Print Setup..."
        '
        'miPrint
        '
        Me.miPrint.Name = "miPrint"
        Me.miPrint.Size = New System.Drawing.Size(164, 22)
        Me.miPrint.Text = "Print..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(161, 6)
        '
        'miExportSettings
        '
        Me.miExportSettings.Name = "miExportSettings"
        Me.miExportSettings.Size = New System.Drawing.Size(164, 22)
        Me.miExportSettings.Text = "Export Settings..."
        '
        'miImportSettings
        '
        Me.miImportSettings.Name = "miImportSettings"
        Me.miImportSettings.Size = New System.Drawing.Size(164, 22)
        Me.miImportSettings.Text = "Import Settings..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(161, 6)
        '
        'miClose
        '
        Me.miClose.Name = "miClose"
        Me.miClose.Size = New System.Drawing.Size(164, 22)
        Me.miClose.Text = "Close"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miUser, Me.miDataSource, Me.miBrowseFile, Me.miPrintSetupOptions, Me.miArchiveLocation})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "Options"
        '
        'miUser
        '
        Me.miUser.Name = "miUser"
        Me.miUser.Size = New System.Drawing.Size(183, 22)
        Me.miUser.Text = "User..."
        Me.miUser.Visible = False
        '
        'miDataSource
        '
        Me.miDataSource.Name = "miDataSource"
        Me.miDataSource.Size = New System.Drawing.Size(183, 22)
        Me.miDataSource.Text = "PDF Generator URL..."
        '
        'miBrowseFile
        '
        Me.miBrowseFile.Name = "miBrowseFile"
        Me.miBrowseFile.Size = New System.Drawing.Size(183, 22)
        Me.miBrowseFile.Text = "Text File Location..."
        '
        'miPrintSetupOptions
        '
        Me.miPrintSetupOptions.Name = "miPrintSetupOptions"
        Me.miPrintSetupOptions.Size = New System.Drawing.Size(183, 22)
        Me.miPrintSetupOptions.Text = "Print Setup..."
        '
        'miArchiveLocation
        '
        Me.miArchiveLocation.Name = "miArchiveLocation"
        Me.miArchiveLocation.Size = New System.Drawing.Size(183, 22)
        Me.miArchiveLocation.Text = "Archive Location..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miHelp, Me.DebuggingToolStripMenuItem, Me.miAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "Help"
        '
        'miHelp
        '
        Me.miHelp.Name = "miHelp"
        Me.miHelp.Size = New System.Drawing.Size(152, 22)
        Me.miHelp.Text = "LPM Help"
        '
        'miAbout
        '
        Me.miAbout.Name = "miAbout"
        Me.miAbout.Size = New System.Drawing.Size(152, 22)
        Me.miAbout.Text = "About"
        '
        'lblUserLogin
        '
        Me.lblUserLogin.AutoSize = True
        Me.lblUserLogin.Location = New System.Drawing.Point(18, 197)
        Me.lblUserLogin.Name = "lblUserLogin"
        Me.lblUserLogin.Size = New System.Drawing.Size(70, 13)
        Me.lblUserLogin.TabIndex = 4
        Me.lblUserLogin.Text = "Not logged in"
        Me.lblUserLogin.Visible = False
        '
        'lnkChangeUser
        '
        Me.lnkChangeUser.AutoSize = True
        Me.lnkChangeUser.Location = New System.Drawing.Point(18, 213)
        Me.lnkChangeUser.Name = "lnkChangeUser"
        Me.lnkChangeUser.Size = New System.Drawing.Size(69, 13)
        Me.lnkChangeUser.TabIndex = 5
        Me.lnkChangeUser.TabStop = True
        Me.lnkChangeUser.Text = "Change User"
        Me.lnkChangeUser.Visible = False
        '
        'lblFilePathLabel
        '
        Me.lblFilePathLabel.AutoSize = True
        Me.lblFilePathLabel.Location = New System.Drawing.Point(24, 28)
        Me.lblFilePathLabel.Name = "lblFilePathLabel"
        Me.lblFilePathLabel.Size = New System.Drawing.Size(96, 13)
        Me.lblFilePathLabel.TabIndex = 6
        Me.lblFilePathLabel.Text = "Directory to Import:"
        '
        'lblFilePath
        '
        Me.lblFilePath.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFilePath.Location = New System.Drawing.Point(24, 43)
        Me.lblFilePath.Name = "lblFilePath"
        Me.lblFilePath.Size = New System.Drawing.Size(338, 23)
        Me.lblFilePath.TabIndex = 7
        Me.lblFilePath.Text = "C:\"
        '
        'lblPrinterLabel
        '
        Me.lblPrinterLabel.AutoSize = True
        Me.lblPrinterLabel.Location = New System.Drawing.Point(24, 70)
        Me.lblPrinterLabel.Name = "lblPrinterLabel"
        Me.lblPrinterLabel.Size = New System.Drawing.Size(40, 13)
        Me.lblPrinterLabel.TabIndex = 8
        Me.lblPrinterLabel.Text = "Printer:"
        '
        'lblPrinter
        '
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPrinter.Location = New System.Drawing.Point(25, 85)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(337, 23)
        Me.lblPrinter.TabIndex = 9
        '
        'lblArchiveFolder
        '
        Me.lblArchiveFolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArchiveFolder.Location = New System.Drawing.Point(38, 159)
        Me.lblArchiveFolder.Name = "lblArchiveFolder"
        Me.lblArchiveFolder.Size = New System.Drawing.Size(324, 23)
        Me.lblArchiveFolder.TabIndex = 10
        '
        'lblArchiveFolderLabel
        '
        Me.lblArchiveFolderLabel.AutoSize = True
        Me.lblArchiveFolderLabel.Location = New System.Drawing.Point(35, 145)
        Me.lblArchiveFolderLabel.Name = "lblArchiveFolderLabel"
        Me.lblArchiveFolderLabel.Size = New System.Drawing.Size(78, 13)
        Me.lblArchiveFolderLabel.TabIndex = 11
        Me.lblArchiveFolderLabel.Text = "Archive Folder:"
        '
        'cmdBrowseText
        '
        Me.cmdBrowseText.Location = New System.Drawing.Point(369, 43)
        Me.cmdBrowseText.Name = "cmdBrowseText"
        Me.cmdBrowseText.Size = New System.Drawing.Size(35, 23)
        Me.cmdBrowseText.TabIndex = 12
        Me.cmdBrowseText.Text = "..."
        Me.cmdBrowseText.UseVisualStyleBackColor = True
        '
        'cmdBrowsePrinter
        '
        Me.cmdBrowsePrinter.Location = New System.Drawing.Point(369, 85)
        Me.cmdBrowsePrinter.Name = "cmdBrowsePrinter"
        Me.cmdBrowsePrinter.Size = New System.Drawing.Size(35, 23)
        Me.cmdBrowsePrinter.TabIndex = 13
        Me.cmdBrowsePrinter.Text = "..."
        Me.cmdBrowsePrinter.UseVisualStyleBackColor = True
        '
        'cmdBrowseArchive
        '
        Me.cmdBrowseArchive.Location = New System.Drawing.Point(369, 159)
        Me.cmdBrowseArchive.Name = "cmdBrowseArchive"
        Me.cmdBrowseArchive.Size = New System.Drawing.Size(35, 23)
        Me.cmdBrowseArchive.TabIndex = 14
        Me.cmdBrowseArchive.Text = "..."
        Me.cmdBrowseArchive.UseVisualStyleBackColor = True
        '
        'chkArchive
        '
        Me.chkArchive.AutoSize = True
        Me.chkArchive.Location = New System.Drawing.Point(24, 125)
        Me.chkArchive.Name = "chkArchive"
        Me.chkArchive.Size = New System.Drawing.Size(213, 17)
        Me.chkArchive.TabIndex = 15
        Me.chkArchive.Text = "Archive Text Files to Specified Location"
        Me.chkArchive.UseVisualStyleBackColor = True
        '
        'DebuggingToolStripMenuItem
        '
        Me.DebuggingToolStripMenuItem.Name = "DebuggingToolStripMenuItem"
        Me.DebuggingToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.DebuggingToolStripMenuItem.Text = "Debugging"
        '
        'frmMain
        '
        Me.AcceptButton = Me.cmdPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 241)
        Me.Controls.Add(Me.chkArchive)
        Me.Controls.Add(Me.cmdBrowseArchive)
        Me.Controls.Add(Me.cmdBrowsePrinter)
        Me.Controls.Add(Me.cmdBrowseText)
        Me.Controls.Add(Me.lblArchiveFolderLabel)
        Me.Controls.Add(Me.lblArchiveFolder)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrinterLabel)
        Me.Controls.Add(Me.lblFilePath)
        Me.Controls.Add(Me.lblFilePathLabel)
        Me.Controls.Add(Me.lnkChangeUser)
        Me.Controls.Add(Me.lblUserLogin)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.MenuStrip1)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "LPM"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miUser As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miDataSource As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miBrowseFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miPrintSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblUserLogin As System.Windows.Forms.Label
    Friend WithEvents lnkChangeUser As System.Windows.Forms.LinkLabel
    Friend WithEvents lblFilePathLabel As System.Windows.Forms.Label
    Friend WithEvents lblFilePath As System.Windows.Forms.Label
    Friend WithEvents lblPrinterLabel As System.Windows.Forms.Label
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents miArchiveLocation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miPrintSetupOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miExportSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miImportSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblArchiveFolder As System.Windows.Forms.Label
    Friend WithEvents lblArchiveFolderLabel As System.Windows.Forms.Label
    Friend WithEvents cmdBrowseText As System.Windows.Forms.Button
    Friend WithEvents cmdBrowsePrinter As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseArchive As System.Windows.Forms.Button
    Friend WithEvents chkArchive As System.Windows.Forms.CheckBox
    Friend WithEvents DebuggingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
