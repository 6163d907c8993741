Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices

''' <summary>
''' The jobs of the main window, its menus and its dialogs, each run as a user runs it.
''' </summary>
Public Class MainFormTests
    Inherits ProgramTest

    ''' <summary>
    ''' The settings are written before the window exists, so its Load, run by Show below, must pick
    ''' them up; ArchiveFiles 0 must leave the archive box clear and its browse button disabled.
    ''' </summary>
    <Fact>
    Public Sub Start_ShowsTheSettingsReadFromConfig()
        Common.WriteToRegistry("LastFilePath", SubFolder("orders"))
        Common.WriteToRegistry("Printer", "PDF")
        Common.WriteToRegistry("ArchivePath", SubFolder("archive"))
        Common.WriteToRegistry("ArchiveFiles", 0)

        ' OnCreateMainForm and MainForm are protected members of the application base, so
        ' reflection builds the main form the way the application framework does at startup rather
        ' than with New.
        Dim app As WindowsFormsApplicationBase = Label_Print_Manager.My.MyProject.Application
        GetType(WindowsFormsApplicationBase).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim form As frmMain = GetType(WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
        form.Show()

        Assert.Equal(Path.Combine(Folder, "orders"), form.lblFilePath.Text)
        Assert.Equal("PDF", form.lblPrinter.Text)
        Assert.Equal(Path.Combine(Folder, "archive"), form.lblArchiveFolder.Text)
        Assert.False(form.chkArchive.Checked)
        Assert.False(form.cmdBrowseArchive.Enabled)
    End Sub

    <Fact>
    Public Sub ChooseImportFolder_SavesAndShowsIt()
        Dim chosen As String = SubFolder("orders")
        ' Run presses the browse button, and while its modal folder browser is open the queued
        ' answer sets the folder and clicks OK; afterwards the choice must be both stored and
        ' shown.
        Call New Dialogs().Answer("Browse For Folder", Sub(f) Dialogs.ChooseFolder(f, chosen)).Run(Sub() Main.cmdBrowseText.PerformClick())

        Assert.Equal(chosen, Common.ReadRegistry("LastFilePath"))
        Assert.Equal(chosen, Main.lblFilePath.Text)
    End Sub

    <Fact>
    Public Sub ChooseArchiveFolder_SavesAndShowsIt()
        Dim chosen As String = SubFolder("archive")
        Call New Dialogs().Answer("Browse For Folder", Sub(f) Dialogs.ChooseFolder(f, chosen)).Run(Sub() Main.cmdBrowseArchive.PerformClick())

        Assert.Equal(chosen, Common.ReadRegistry("ArchivePath"))
        Assert.Equal(chosen, Main.lblArchiveFolder.Text)
    End Sub

    <Fact>
    Public Sub ArchiveCheckBox_SavesTheFlagAndEnablesTheArchiveControls()
        Main.chkArchive.Checked = False
        ' The flag is stored as -1 when checked and 0 when cleared, the integer values of Visual
        ' Basic's True and False, and both archive controls follow the box.
        Assert.Equal("0", Common.ReadRegistry("ArchiveFiles"))
        Assert.False(Main.lblArchiveFolder.Enabled Or Main.cmdBrowseArchive.Enabled)

        Main.chkArchive.Checked = True
        Assert.Equal("-1", Common.ReadRegistry("ArchiveFiles"))
        Assert.True(Main.lblArchiveFolder.Enabled And Main.cmdBrowseArchive.Enabled)
    End Sub

    <Fact>
    Public Sub PrintSetup_ListsTheInstalledPrintersAndSavesTheChoices()
        Dim paper As String = Nothing
        Call New Dialogs().Answer("Printer Setup",
            Sub(f)
                ' Asserts in this answer run inside the modal dialog; Dialogs catches a failure
                ' and Run rethrows it once the job ends.
                Dim setup = DirectCast(f, frmPrinterSetup)
                Assert.Equal("PDF", setup.cboPrinter.Text)
                Assert.Contains("PDF", setup.cboPrinter.Items.Cast(Of String)())
                ' The first listed paper size is taken, so the test needs no size name known in
                ' advance.
                paper = setup.cboPaperSize.Items(0)
                setup.cboPrinter.Text = "PDF"
                setup.cboPaperSize.Text = paper
                setup.chkPrintFullPage.Checked = False
                setup.chkPrintSeparateDocs.Checked = True
                setup.cmdOk.PerformClick()
            End Sub).Run(Sub() Main.cmdBrowsePrinter.PerformClick())

        Assert.Equal("PDF", Common.ReadRegistry("Printer"))
        Assert.Equal(paper, Common.ReadRegistry("PaperSize"))
        Assert.Equal("0", Common.ReadRegistry("PrintFullPage"))
        Assert.Equal("-1", Common.ReadRegistry("PrintSeparateDocs"))
        Assert.Equal("PDF", Main.lblPrinter.Text)
    End Sub

    <Fact>
    Public Sub PdfGeneratorUrl_SavesUrlServiceAndADigitsOnlyTimeOut()
        Call New Dialogs().Answer("Choose Data Source",
            Sub(f)
                Dim dialog = DirectCast(f, frmPdfUrl)
                Dim letter As New KeyPressEventArgs("x"c)
                Dim digit As New KeyPressEventArgs("5"c)
                ' OnKeyPress is protected, so reflection raises KeyPress on the timeout box
                ' directly: the handler must swallow a letter by setting Handled and let a digit
                ' through.
                Dim onKeyPress As MethodInfo = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
                onKeyPress.Invoke(dialog.txtTimeout, {letter})
                onKeyPress.Invoke(dialog.txtTimeout, {digit})
                Assert.True(letter.Handled)
                Assert.False(digit.Handled)
                dialog.txtUrl.Text = "http://127.0.0.1:9/labels/"
                dialog.cboService.Text = "GetOrderPdfProduction"
                dialog.txtTimeout.Text = "2500"
                dialog.cmdOk.PerformClick()
            End Sub).Run(Sub() Main.miDataSource.PerformClick())

        Assert.Equal("http://127.0.0.1:9/labels/", Common.ReadRegistry("PdfUrl"))
        Assert.Equal("GetOrderPdfProduction", Common.ReadRegistry("service"))
        Assert.Equal("2500", Common.ReadRegistry("TimeOut"))
    End Sub

    <Fact>
    Public Sub Debugging_SavesTheLogFlagsAndLaterRunsWriteLogLines()
        Call New Dialogs().Answer("Debugging Options",
            Sub(f)
                Dim dialog = DirectCast(f, frmDebugging)
                dialog.chkLogUi.Checked = True
                dialog.chkLogWebCalls.Checked = True
                dialog.chkLogErrors.Checked = True
                dialog.cmdOk.PerformClick()
            End Sub).Run(Sub() Main.DebuggingToolStripMenuItem.PerformClick())
        ' These flags are stored as the text True, unlike the -1 of ArchiveFiles.
        Assert.Equal({"True", "True", "True"}, {Common.ReadRegistry("LogUi"), Common.ReadRegistry("LogWebCalls"), Common.ReadRegistry("LogErrors")})

        ' A new main window loads as the next run of the program does.
        Main.Dispose()
        Main.Show()
        ' The log line is tab separated with the category UI, and its path is made by plain
        ' concatenation, so _logFilePath must end with a separator.
        Assert.Contains(vbTab & "UI" & vbTab & "Loaded frmMain", File.ReadAllText(Common._logFilePath & Common._logFileName))
    End Sub

    <Fact>
    Public Sub OpenLogFileLocation_ShowsItsOwnMessageWhereTheShellCantBeReached()
        Call New Dialogs().Answer("Debugging Options",
            Sub(f)
                DirectCast(f, frmDebugging).cmdOpenLogFileLocation.PerformClick()
                DirectCast(f, frmDebugging).cmdOk.PerformClick()
            End Sub).Answer("", "OK").Run(Sub() Main.DebuggingToolStripMenuItem.PerformClick())
    End Sub

    <Fact>
    Public Sub ExportSettings_CopiesTheSettingsInUse()
        ' Writing a setting first gives the saved config file a value, which the exported copy
        ' must then match as text.
        Common.WriteToRegistry("LastFilePath", "/exported")
        Call New Dialogs().Answer("Browse For Folder", Sub(f) Dialogs.ChooseFolder(f, Folder)).Run(Sub() Main.miExportSettings.PerformClick())

        Assert.Equal(File.ReadAllText(Common._baseDir & "config.lpm"), File.ReadAllText(Path.Combine(Folder, "LPM_Exported_Settings.lpm")))
    End Sub

    <Fact>
    Public Sub ImportSettings_MakesTheChosenFileTheSettingsInUse()
        Dim imported As String = Path.Combine(Folder, "other.lpm")
        ' A settings file is an XML Settings element with one child per setting; after the import,
        ' reading that setting must return the imported value.
        File.WriteAllText(imported, "<?xml version=""1.0""?><Settings><LastFilePath>/imported</LastFilePath></Settings>")
        Call New Dialogs().Answer("Select a LPM settings file to import.", Sub(f) Dialogs.ChooseFile(f, imported)).Run(Sub() Main.miImportSettings.PerformClick())

        Assert.Equal("/imported", Common.ReadRegistry("LastFilePath"))
    End Sub

    <Fact>
    Public Sub Help_ShipsBesideTheProgramAndShowsItsOwnMessageWhereTheShellCantOpenIt()
        ' The help PDF must sit beside the program's assembly; opening it then fails without a
        ' shell, and the program's own message box, with an empty title, must be closed with OK.
        Assert.True(File.Exists(Path.Combine(Path.GetDirectoryName(GetType(frmMain).Assembly.Location), "LPM Help.pdf")))
        Call New Dialogs().Answer("", "OK").Run(Sub() Main.miHelp.PerformClick())
    End Sub

    <Fact>
    Public Sub About_ShowsTitleAndVersion()
        ' PerformClick returns before the window is looked up, so About must be shown without
        ' ShowDialog; Single fails if no About window is open or if more than one is.
        Main.miAbout.PerformClick()
        Dim about As frmAbout = Application.OpenForms.OfType(Of frmAbout)().Single()

        Assert.Equal("Label Print Manager", about.lblTitle.Text)
        Assert.Equal("Version " & GetType(frmMain).Assembly.GetName().Version.ToString(), about.lblVersion.Text)
        ' The button text is Ok, not OK; closing a window shown this way disposes it, which the
        ' last assert checks.
        Dialogs.Click(about, "Ok")
        Assert.True(about.IsDisposed)
    End Sub

    <Fact>
    Public Sub User_OkLogsTheUserInAndCancelChangesNothing()
        Dim login As Action(Of String, String) =
            Sub(user, button)
                Call New Dialogs().Answer("User",
                    Sub(f)
                        DirectCast(f, frmLogin).txtUser.Text = user
                        DirectCast(f, frmLogin).txtPassword.Text = "secret"
                        Dialogs.Click(f, button)
                    End Sub).Run(Sub() Main.miUser.PerformClick())
            End Sub

        ' The Cancel login after the Ok login must leave alice's name and password in place.
        login("alice", "Ok")
        login("bob", "Cancel")

        Assert.Equal("alice", frmMain._user)
        Assert.Equal("secret", frmMain._password)
        ' The label text is updated, yet both the label and the change-user link must end hidden.
        Assert.Equal("Logged in as alice", Main.lblUserLogin.Text)
        Assert.False(Main.lblUserLogin.Visible Or Main.lnkChangeUser.Visible)
    End Sub

    <Fact>
    Public Sub Close_EndsTheProgram()
        ' The window is held in a local so that IsDisposed is read on the same instance that
        ' received the click.
        Dim form As frmMain = Main
        form.miClose.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub
End Class
