Imports System.Reflection
Imports iTextSharp.text.pdf

''' <summary>
''' Print Labels from order files to the printer, through the label service stand-in, the PDF
''' reader stand-in and CUPS's PDF printer, which writes what it prints to ~/PDF.
''' </summary>
Public Class PrintTests
    Inherits ProgramTest
    Implements IClassFixture(Of LabelServiceFixture)

    Private ReadOnly _service As LabelServiceFixture
    Private ReadOnly _orders As String = SubFolder("orders")
    Private ReadOnly _archive As String = SubFolder("archive")
    Private ReadOnly _printed As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Public Sub New(ByVal service As LabelServiceFixture)
        _service = service
        Common.WriteToRegistry("PdfUrl", service.Url)
        Common.WriteToRegistry("LastFilePath", _orders)
        Common.WriteToRegistry("ArchivePath", _archive)
        Directory.CreateDirectory(_printed)
    End Sub

    ''' <summary>
    ''' Order files with a header line and the 15 tab-separated columns that frmMain reads, one
    ''' value holding characters that a URL gives a meaning to, and a blank last line.
    ''' </summary>
    Private Sub WriteOrders()
        Dim line = Function(order As String, qty As Integer, id As String, bottle As String) String.Join(vbTab, {order, "S1", "P-" & id, qty, id, "SKU-" & id, "Desc " & id, "Merlot", "2019", "Reserve", "Produced by Test Cellars", "Smith & Sons #1", "13.5%", bottle, "7" & qty})
        File.WriteAllLines(Path.Combine(_orders, "order1001.txt"), {"header", line("1001", 2, "LBL1", "750ml"), line("1001", 3, "LBL2", "375ml")})
        File.WriteAllLines(Path.Combine(_orders, "order1002.txt"), {"header", line("1002", 4, "LONGLABELID9", "750ml"), ""})
    End Sub

    ''' <summary>
    ''' Runs Print Labels with no printer chosen, so on CUPS's default printer, answering each
    ''' Finished Printing window once CUPS has printed the expected number of files. Returns the
    ''' pages of the merged PDF handed to the reader, whose text shows the values sent.
    ''' </summary>
    Private Function PrintOrders(ByVal service As String, ByVal prints As Integer, ByVal finishedWindows As Integer) As Integer
        Common.WriteToRegistry("service", service)
        WriteOrders()
        Dim before As Integer = Directory.GetFiles(_printed).Length
        Dim mergedPages As Integer = 0
        Dim mergedText As String = ""
        Assert.Equal("PDF", Main.lblPrinter.Text)
        Dim dialogs As New Dialogs()
        For i = 1 To finishedWindows
            dialogs.Answer("Finished Printing",
                Sub(f)
                    Dim finished = DirectCast(f, frmFinished)
                    If mergedPages = 0 Then
                        Dim merged As New PdfReader(finished.MergedFile)
                        mergedPages = merged.NumberOfPages
                        mergedText = String.Concat(Enumerable.Range(1, merged.XrefSize - 1).Select(Function(n) merged.GetPdfObject(n)).OfType(Of PrStream)().Select(Function(st) Text.Encoding.ASCII.GetString(PdfReader.GetStreamBytes(st))))
                    End If
                    Dim waited As Date = Date.Now
                    While Directory.GetFiles(_printed).Length < before + prints AndAlso (Date.Now - waited).TotalSeconds < 60
                        Threading.Thread.Sleep(200)
                    End While
                    finished.cmdOk.PerformClick()
                End Sub)
        Next
        dialogs.Run(Sub() Main.cmdPrint.PerformClick())

        Assert.Equal(before + prints, Directory.GetFiles(_printed).Length)
        Dim day As Date = Date.Now
        Assert.Equal({"order1001", "order1002"}.Select(Function(n) "Printed_" & day.Year & "-" & day.Month & "-" & day.Day & "_" & n & ".txt"),
                     Directory.GetFiles(_archive).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        Assert.Empty(Directory.GetFiles(_orders))
        Assert.Contains("(customMiscWineLabelInfo: Smith & Sons #1)", mergedText)
        Return mergedPages
    End Function

    <Fact>
    Public Sub PrintLabels_GetOrderS7url_PrintsTheLabelsLaidOutThreeUpAndArchivesTheOrders()
        ' A time-out of a minute, in milliseconds. Quantities 2, 3 and 4 become 2, 5 and 5 (full
        ' pages): 1 + 2 + 2 Legal pages.
        Common.WriteToRegistry("TimeOut", 60000)
        Assert.Equal(5, PrintOrders("GetOrderS7url", 1, 1))
    End Sub

    <Fact>
    Public Sub PrintLabels_GetOrderPdfProduction_PrintsTheServicesPdfs()
        ' The service sends one page per label: 2 + 5 + 5.
        Assert.Equal(12, PrintOrders("GetOrderPdfProduction", 1, 1))
    End Sub

    <Fact>
    Public Sub PrintLabels_AsSeparateDocs_PrintsEachLabelPdfOnItsOwn()
        Common.WriteToRegistry("PrintSeparateDocs", -1)
        Try
            ' The last label's own window, then the closing "Labels were sent to the printer".
            PrintOrders("GetOrderS7url", 3, 2)
        Finally
            Process.Start("pkill", "-f PdfReader.exe").WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub PrintLabels_ServiceError_ShowsTheErrorAndKeepsTheOrders()
        Common.WriteToRegistry("service", "NoSuchService")
        WriteOrders()
        Dim dialogs As New Dialogs()
        For i = 1 To 3
            dialogs.Answer("Error Generating Label", "Ignore")
        Next
        dialogs.Answer("No Files To Print", "OK").Run(Sub() Main.cmdPrint.PerformClick())

        Assert.Equal(2, Directory.GetFiles(_orders).Length)
        Assert.Empty(Directory.GetFiles(_archive))
    End Sub

    <Fact>
    Public Sub FinishedLink_ShowsItsOwnMessageWhereTheShellCantOpenTheFile()
        Dim finished As frmFinished = Label_Print_Manager.My.MyProject.Forms.frmFinished
        finished.MergedFile = Path.Combine(Folder, "merged.pdf")
        Call New Dialogs().Answer("Finished Printing",
            Sub(f)
                Dim link = finished.lnklblProblemPrinting
                GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
                finished.cmdOk.PerformClick()
            End Sub).Answer("", "OK").Run(Sub() finished.ShowDialog())
    End Sub
End Class
