Imports System.Drawing.Printing
Imports System.Net
Imports System.IO
Imports org.pdfbox.pdmodel


Public Class frmMain

    ''' <summary>
    ''' Column positions in each tab-separated line of an input text file; ReadTextFile indexes the
    ''' split line with these, so SKU_ID, the highest at 14, sets the minimum number of fields a
    ''' line needs.
    ''' </summary>
    Private Enum TxtFile
        ORDER = 0
        SHIPMENT_ID = 1
        PART_NO = 2
        QTY = 3
        CUSTOM_LABEL = 4
        SKU = 5
        DESC = 6
        VAR_DATA = 7
        VINTAGE = 8
        TIER = 9
        PRD_STATEMENT = 10
        MISC_WINE_INFO = 11
        ALC_CONTENT = 12
        BOT_SIZE = 13
        SKU_ID = 14
    End Enum

    ''' <summary>
    ''' Current user name; UpdateForm shows "Not logged in" while it is empty and the name
    ''' otherwise.
    ''' </summary>
    Public Shared _user As String
    Public Shared _password As String

    ''' <summary>
    ''' Set by PrintLabels when the PDF program is missing or fails to start; ArchiveTextFiles then
    ''' leaves the text files in place. It is reset at the start of each print run.
    ''' </summary>
    Public Shared _bCouldNotPrint As Boolean = False
    ''' <summary>
    ''' Set by ReadTextFile when the user chooses Abort on an unreadable file; the print run checks
    ''' it after reading and stops before any download.
    ''' </summary>
    Public Shared _aborted As Boolean = True

    Public Shared _mergedFile As String = "mergedFile.doc"
    ''' <summary>
    ''' Folder for the per-label PDFs named in ReadTextFile; these files are deleted at the end of
    ''' each print run.
    ''' </summary>
    Private TEMP_FILEPATH As String = IO.Path.GetTempPath
    ''' <summary>
    ''' Seconds to wait for a downloaded label stream; replaced by the TimeOut setting divided by
    ''' 1000 whenever that setting is present.
    ''' </summary>
    Private TIMEOUT_PERIOD As Double = 30

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    ''' <summary>
    ''' Names the log file from the current date plus hour and minute, so runs started in the same
    ''' minute share one log. It then recreates a missing config file before UpdateForm reads the
    ''' settings into the form.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        _logFileName = "Log_" & DateTime.Now.ToString("yyyy-MM-dd") & "_" & DateTime.Now.ToString("HHmm") & ".lpl"
        If ReadRegistry("LogUi") = "True" Then
            Write_To_Log("Loaded frmMain", "UI")
        End If

        'Config file is gone, create it
        If Not File.Exists(_baseDir & "config.lpm") Then
            CreateConfigFile()
            If ReadRegistry("LogUi") = "True" Then
                Write_To_Log("Created config file", "UI")
            End If

        End If
        UpdateForm()

    End Sub

    ''' <summary>
    ''' Walks a first-time setup through three choices in order: text file folder, archive folder,
    ''' printer. Each handler saves its own choice and refreshes the form.
    ''' </summary>
    Private Sub CreateSettings()
        Dim e As New EventArgs
        cmdBrowseText_Click(Me, e)
        miArchiveLocation_Click(Me, e)
        miPrintSetup_Click(Me, e)
    End Sub

    ''' <summary>
    ''' Runs one whole print job: check settings, read rows, fetch and validate one PDF per row,
    ''' print them separately or merged, then delete temp files and archive. The flags are reset
    ''' first so a failure from an earlier run does not block this one.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click, miPrint.Click

        ' The three logging switches are read once per run, so a change made while labels are
        ' downloading takes effect on the next click.
        Dim bLoggingUi As Boolean = ReadRegistry("LogUi")
        Dim bLogError As Boolean = ReadRegistry("LogErrors")
        Dim bLogWebCalls As Boolean = ReadRegistry("LogWebCalls")

        _bCouldNotPrint = False
        _aborted = False
        _bLogError = False

        If bLoggingUi Then
            Write_To_Log("Started Printing Process", "UI")
        End If

        'Check to see if the configuration is setup correctly to begin printing
        If Not ReadyToPrint() Then
            If bLoggingUi Or bLogError Then
                Write_To_Log("Could not print labels. Printing Aborted", "ERROR")
            End If
            Return
        End If

        frmProgress.lblStatus.Text = "Reading Text File(s)"
        frmProgress.Show()

        ' ReadTextFile returns Nothing on Abort; the empty list lets the _aborted check below
        ' handle that case instead of failing on Nothing.
        Dim lstRawData As List(Of Label) = ReadTextFile()
        If lstRawData Is Nothing Then lstRawData = New List(Of Label)
        ' Rows are ordered by temp path, order, shipment and SKU id. lstData is a deferred LINQ
        ' query, so Count and each lstData(i) re-run it over lstRawData; the order stays the same
        ' because the list is not changed during the loop.
        Dim lstData = From lbl In lstRawData _
                      Order By lbl.FilePath, lbl.OrderNum, lbl.ShipmentId, lbl.SkuId
        ' Holds only PDFs that loaded successfully; it is both the list that gets printed and the
        ' list of temp files deleted at CleanUp.
        Dim lstFilesToPrint As New List(Of String)
        Dim sCode As String = ""
        Dim sLabelId As String = ""
        Dim sImageRes As String = ""
        Dim sTier As String = ""
        Dim sCustom As String = ""
        Dim sVintage As String = ""
        Dim sVarData As String = ""
        Dim sProduction As String = ""
        Dim sBottleSize As String = ""
        Dim sSku As String = ""
        Dim sAlcohol_Content As String = ""
        Dim sSequenceNumber As String = ""
        Dim sID As String = ""
        Dim sNumLabels As String = ""
        Dim sOrderNo As String = ""
        Dim sIdNo As String = ""
        Dim sSEQ As String = ""
        Dim sMergedPdfPath As String = ""
        Dim finalResult As Boolean = False
        Dim sXml As String = ""

        'Make sure the text files have not been moved before trying to read from them
        If _aborted Then
            MessageBox.Show("Label printing was aborted. No labels will be printed.", "Print Aborted", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If bLoggingUi Then
                Write_To_Log("Label printing was aborted. No labels were printed.", "UI")
            End If
            GoTo CleanUp
        End If

        If lstData.Count = 0 Then
            MessageBox.Show("No text files and/or label information found in the specified directory.")
            If bLogError Then
                Write_To_Log("No text files and/or label information found in the specified directory.", "ERROR")
            End If
            frmProgress.Close()
            Exit Sub
        End If

        frmProgress.lblStatus.Text = "Generating and Downloading Labels"

        ' i is changed inside the loop on Retry, which makes the For statement run the same row
        ' again on its next pass.
        For i = 0 To lstData.Count - 1

            frmProgress.lblDetails.Text = "Label " & lstData(i).Sku & ": " & lstData(i).Sku_Desc
            frmProgress.Refresh()

            ' Base URL and service name are read for every row; the service name decides below
            ' whether the reply is a PDF or an XML description.
            Dim sPdfUrl As String = Common.Add_Trailing_Slash(Common.ReadRegistry("PdfUrl"))
            Dim sService As String = Common.ReadRegistry("service")

            ' sCode is also the text masked out of every logged URL, so logs show ?key=*** instead
            ' of the key itself.
            sCode = "?key=YOUR_API_KEY"
            sLabelId = "&savedLabelID=" & Uri.EscapeDataString(lstData(i).LabelId)
            sImageRes = "&imageRes=600"
            sTier = "&tier=" & Uri.EscapeDataString(lstData(i).Tier)
            sVintage = "&vintage=" & Uri.EscapeDataString(lstData(i).Vintage)
            sVarData = "&varietalAppWineTypeData=" & Uri.EscapeDataString(lstData(i).VarData)
            sCustom = "&customMiscWineLabelInfo=" & Uri.EscapeDataString(lstData(i).MiscWineInfo)
            sProduction = "&productionStatement=" & Uri.EscapeDataString(lstData(i).PrdStatement)
            sBottleSize = "&bottleSize=" & Uri.EscapeDataString(lstData(i).BotSize)
            sSku = "&SKU=" & Uri.EscapeDataString(lstData(i).Sku)
            sAlcohol_Content = "&alcoholContent=" & Uri.EscapeDataString(lstData(i).Alc_Content)
            sSequenceNumber = "&sequence=" & Uri.EscapeDataString(lstData(i).Sequence)
            ' The ID and IdNo parameters carry at most the first eight characters of LabelId: a
            ' ten-character id ABCDEFGHIJ is sent as ABCDEFGH, while savedLabelID gets the full
            ' value.
            If lstData(i).LabelId.Length > 8 Then
                sID = "&ID=" & Uri.EscapeDataString(lstData(i).LabelId.Substring(0, 8))
                sIdNo = "&IdNo=" & Uri.EscapeDataString(lstData(i).LabelId.Substring(0, 8))
            Else
                sID = "&ID=" & Uri.EscapeDataString(lstData(i).LabelId)
                sIdNo = "&IdNo=" & Uri.EscapeDataString(lstData(i).LabelId)
            End If
            sOrderNo = "&OrderNo=" & Uri.EscapeDataString(lstData(i).OrderNum)
            sSEQ = "&SequenceNo=" & Uri.EscapeDataString(lstData(i).ShipmentId)
            sNumLabels = "&NumberOfLabels=" & lstData(i).Qty

            ' The service name is followed directly by ?key=, and the text values were escaped
            ' with Uri.EscapeDataString, so spaces or ampersands in the text file cannot split the
            ' query.
            Dim sUrl As String = sPdfUrl & sService & sCode & sLabelId & sImageRes & sTier & sVintage & sVarData & sProduction & sBottleSize & sSku & sAlcohol_Content & sSequenceNumber & sID & sCustom & sNumLabels & sOrderNo & sSEQ & sIdNo
            If bLogWebCalls Then
                Write_To_Log("URL: " & sUrl.Replace(sCode, "?key=***"), "WEBCALL")
            End If


            'if it's a pdf already -- only need to get it from the service and save it.
            Try


                'Create the request

                Dim request = TryCast(WebRequest.Create(sUrl & "&XML=true"), HttpWebRequest)
                request.Method = "GET"
                ' HttpWebRequest.Timeout is in milliseconds, which is the unit of the raw TimeOut
                ' setting assigned here.
                If Common.ReadRegistry("TimeOut") <> "" Then
                    request.Timeout = Common.ReadRegistry("TimeOut")
                End If
                ' GetOrderPdfProduction returns the finished PDF; every other service returns XML
                ' that points to an image to be fetched by a second request.
                If sService = "GetOrderPdfProduction" Then
                    request.Accept = ("application/pdf")
                Else
                    request.ContentType = "text/xml"
                    request.Accept = "Application/xml"
                End If

                'Gets back the response
                Dim response As HttpWebResponse = DirectCast(request.GetResponse(), HttpWebResponse)

                'Gets back the stream for the response
                Dim s As System.IO.Stream = response.GetResponseStream()

                If sService = "GetOrderPdfProduction" Then   'to return the generated pdf

                    'Stream the response stream into a pdf file
                    Using fs As System.IO.FileStream = System.IO.File.Create(lstData(i).FilePath)
                        ' The PDF bytes go straight to the row's temp path; the load check after
                        ' this branch catches a broken download.
                        s.CopyTo(fs)
                    End Using
                    response.Close()
                    If bLogWebCalls Then
                        Write_To_Log("GetOrderPDF Url Called: " & sUrl.Replace(sCode, "?key=***"), "WEBCALL")
                    End If

                Else
                    'Get the xml from scene7
                    Using streamReader As New StreamReader(s)
                        sXml = streamReader.ReadToEnd()
                    End Using

                    If bLogWebCalls Then
                        Write_To_Log("Scene7 Request Url Called: " & sUrl.Replace(sCode, "?key=***"), "WEBCALL")
                    End If


                    'Parse Scene7 response
                    ' Malformed XML throws here and reaches the outer Catch.
                    Dim xmlDoc As XDocument = XDocument.Parse(sXml)


                    'Make sure the response is good, and if not, Throw an error
                    Dim ns As XNamespace = "http://schemas.datacontract.org/2004/07/DrabeRix.App_Code.Order"

                    ' A reply without the expected root or Status element yields Nothing here, and
                    ' the resulting exception reaches the outer Catch just as a non-Success status
                    ' does.
                    Dim resp As XElement = xmlDoc.Element(ns + "ResponseGetOrderS7url")
                    If Not resp.Element(ns + "Status").Value.Equals("Success") Then
                        Throw New Exception("Error with Scene7 request")
                    End If


                    'Now that we know the url is good, do the post

                    Dim locater = resp.Element(ns + "ImageURL").Value.IndexOf("?")
                    Dim baseUrlPost As String = resp.Element(ns + "ImageURL").Value.Substring(0, locater)
                    Dim requestParam As String = resp.Element(ns + "ImageURL").Value.Substring(locater + 1, resp.Element(ns + "ImageURL").Value.Length - locater - 1)

                    If bLogWebCalls Then
                        Write_To_Log("Parsed ImageURL; locater=" & locater.ToString & "; baseUrlPost=" & baseUrlPost & "; requestParam=" & requestParam, "WEBCALL")
                    End If


                    Dim requestPost = DirectCast(WebRequest.Create(baseUrlPost), HttpWebRequest)
                    requestPost.Method = "POST"

                    If Common.ReadRegistry("TimeOut") <> "" Then
                        requestPost.Timeout = Common.ReadRegistry("TimeOut")
                    End If

                    ' The body is written and the writer disposed before GetResponse, which is
                    ' what sends the request and waits for the reply.
                    Using streamWriter = New StreamWriter(requestPost.GetRequestStream())
                        streamWriter.Write(requestParam)
                    End Using

                    'Gets back the response
                    Dim responsePost = TryCast(requestPost.GetResponse(), HttpWebResponse)


                    'Gets back the stream for the response
                    If bLogWebCalls Then
                        Write_To_Log("Starting copy to memory stream", "WEBCALL")
                    End If

                    Dim responseStream As Stream = responsePost.GetResponseStream()

                    'Make sure you stream it into a memory stream before converting it to a pdf. For some reason sometimes
                    'the stream is empty when it tries to convert. But this works every time, so directly streaming it to 
                    'the pdf file does not. Also, make sure you check the website to verify the file is a good pdf.
                    Dim memoryStream As New MemoryStream()

                    ' CopyTo reads the response stream to its end, so the wait loop below only
                    ' compares the copied length with the declared ContentLength.
                    responseStream.CopyTo(memoryStream)
                    responsePost.Close()

                    ' http://www.dotnetperls.com/timeout
                    Dim dStart As DateTime = Date.Now
                    ' Each pass re-checks the length for up to TIMEOUT_PERIOD seconds. A confirmed
                    ' Abort jumps to CleanUp, a confirmed Ignore skips this row with Continue For
                    ' so it is never printed, and a declined confirmation retries without
                    ' resetting the start time.
                    While True
                        Try
                            If Common.ReadRegistry("TimeOut") <> "" Then
                                ' The TimeOut setting is in milliseconds and is converted to
                                ' seconds here: 30000 becomes 30.
                                TIMEOUT_PERIOD = Convert.ToInt32(Common.ReadRegistry("TimeOut")) / 1000
                            End If
                            ' ContentLength is -1 when the server sends no length, so the
                            ' condition is false at once; with 50000 declared and 50000 copied it
                            ' also ends at once. The loop sleeps in half-second steps only while
                            ' bytes are short and time remains.
                            Do While memoryStream.Length < responsePost.ContentLength And DateDiff(DateInterval.Second, dStart, Date.Now) <= TIMEOUT_PERIOD
                                Threading.Thread.Sleep(500)
                            Loop
                            ' Still short after the time limit: the throw lands in the Catch
                            ' below, which asks the user what to do.
                            If memoryStream.Length < responsePost.ContentLength Then
                                Throw New Exception("This label is taking longer than expected to load.")
                            End If
                            Exit While
                        Catch ex As Exception
                            Dim dlgResult As DialogResult
                            ' The message offers Abort, Retry and Ignore; Abort and Ignore each
                            ' ask for confirmation before acting.
                            dlgResult = MessageBox.Show(ex.Message, "Downloading Label", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Exclamation)
                            If dlgResult = DialogResult.Abort Then
                                Dim confirmResult As DialogResult = MessageBox.Show("Are you sure you want to stop printing labels?", "Abort Printing", MessageBoxButtons.YesNo)
                                If confirmResult = DialogResult.Yes Then
                                    If bLogWebCalls Then
                                        Write_To_Log("Timeout downloading memory stream: Aborted", "WEBCALL")
                                    End If
                                    GoTo CleanUp
                                End If
                                If bLogWebCalls Then
                                    Write_To_Log("Timeout downloading memory stream: Retried", "WEBCALL")
                                End If
                                Continue While
                            End If
                            If dlgResult = DialogResult.Ignore Then
                                Dim skipResult As DialogResult = MessageBox.Show("Are you sure you want to skip this label?", "Skip Label", MessageBoxButtons.YesNo)
                                If skipResult = DialogResult.Yes Then
                                    If bLogWebCalls Then
                                        Write_To_Log("Timeout downloading memory stream: Ignored", "WEBCALL")
                                    End If
                                    Continue For
                                End If
                                If bLogWebCalls Then
                                    Write_To_Log("Timeout downloading memory stream: Retried", "WEBCALL")
                                End If
                                Continue While
                            End If
                            ' Plain Retry reaches this line and starts a fresh time window before
                            ' the next pass.
                            dStart = Date.Now
                        End Try
                    End While

                    response.Close()

                    If bLogWebCalls Then Write_To_Log("Preparing to create label", "WEBCALL")

                    ' CreateNupPDF builds the printable sheet from the downloaded bytes; the
                    ' count, order, sequence, id and bottle size passed to it come from the XML
                    ' reply, not from the text file.
                    Dim objCrtLabel As New CreateNupPDF

                    Dim numLabels As Integer = 0
                    ' A non-numeric NumberOfLabels leaves numLabels at 0, while a missing element
                    ' throws into the outer Catch.
                    Int32.TryParse(resp.Element(ns + "NumberOfLabels").Value, numLabels)

                    Dim orderNum As String = resp.Element(ns + "OrderNo").Value
                    Dim seqNo As String = resp.Element(ns + "SequenceNo").Value
                    Dim idNo As String = resp.Element(ns + "IdNo").Value
                    Dim bottleSize As String = resp.Element(ns + "BottleSize").Value

                    Dim generatedLabel As MemoryStream = objCrtLabel.CreatePDF(memoryStream, "Legal", 3, numLabels, orderNum, seqNo, idNo, bottleSize)

                    ' The sheet is written to the row's temp path, the same path the direct-PDF
                    ' branch writes, so both branches meet at the same check.
                    Using fs As System.IO.FileStream = System.IO.File.Create(lstData(i).FilePath)
                        generatedLabel.CopyTo(fs)
                    End Using

                    If bLogWebCalls Then Write_To_Log("Label created", "WEBCALL")

                End If


                'Try to open the pdf to make sure it's valid
                Dim bStreamNotValid As Boolean = False
                ' The file only joins lstFilesToPrint if PDFBox can load it, and the loaded
                ' document is closed again straight away.
                Try
                    Dim document = PDDocument.load(lstData(i).FilePath)
                    lstFilesToPrint.Add(lstData(i).FilePath)
                    document.close()
                Catch ex As Exception
                    'Remove the invalid pdf file
                    Try
                        ' A broken file is removed here because it never reaches lstFilesToPrint,
                        ' so CleanUp would not delete it; a failed delete is ignored.
                        File.Delete(lstData(i).FilePath)
                    Catch exDelete As Exception
                        'do nothing
                    End Try

                    Dim dlgResult As DialogResult

                    dlgResult = MessageBox.Show("The pdf downloaded for label " & lstData(i).LabelId & " is not valid. This label will not be printed.", "Invalid Label File", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                    ' Retry only sets a flag; the row is rerun after this Try ends by stepping i
                    ' back.
                    If dlgResult = DialogResult.Retry Then
                        bStreamNotValid = True
                    End If

                    If bLogWebCalls Then
                        If bLogError Then
                            Write_To_Log("The pdf downloaded for label " & lstData(i).LabelId & " is not valid. This label will not be printed. Retried", "ERROR")
                        End If
                    End If

                    ' Abort goes to CleanUp, which deletes the PDFs already fetched and prints
                    ' nothing; Ignore leaves this label out and carries on with the next row.
                    If dlgResult = DialogResult.Abort Then
                        If bLogError Then
                            Write_To_Log("The pdf downloaded for label " & lstData(i).LabelId & " is not valid. This label will not be printed. Aborted", "ERROR")
                        End If
                        MessageBox.Show("Label printing was aborted. No labels will be printed." & vbNewLine & "Check the text file to make sure it is accurate.", "Print Aborted", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        GoTo CleanUp
                    End If
                End Try

                If bStreamNotValid Then
                    ' Stepping back one makes Next land on this row again: at row 3, i becomes 2
                    ' and Next brings it back to 3.
                    i -= 1
                End If

            Catch ex As Exception
                ' Any failure while fetching or building a label arrives here, from network errors
                ' to a bad XML reply or the status exception thrown above.
                Dim result As DialogResult = MessageBox.Show("Label could not be generated for " & lstData(i).LabelId & ": " & lstData(i).Sku & vbNewLine & ex.Message, "Error Generating Label", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Warning)
                If result = DialogResult.Abort Then
                    If bLogError Then
                        Write_To_Log("Label could not be generated for " & lstData(i).LabelId & ": " & lstData(i).Sku & ex.Message & ": Aborted", "ERROR")
                    End If
                    MessageBox.Show("Label printing was aborted. No labels will be printed." & vbNewLine & "Check the text file to make sure it is accurate.", "Print Aborted", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    GoTo CleanUp
                End If

                If result = DialogResult.Retry Then
                    If bLogError Then
                        Write_To_Log("Label could not be generated for " & lstData(i).LabelId & ": " & lstData(i).Sku & ex.Message & ": Retried", "ERROR")

                    End If
                    ' Same retry trick as for an invalid PDF. Ignore falls through, and the
                    ' label is left out of lstFilesToPrint.
                    i -= 1

                End If

            End Try

        Next

        ' lstFilesToPrint holds only validated PDFs, so it is empty when every row failed or was
        ' skipped.
        If lstFilesToPrint.Count = 0 Then
            MessageBox.Show("No labels were found or able to be printed. Verify the text file(s) exist and are accurate.", "No Files To Print", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            ' PrintSeparateDocs stored as -1 sends each PDF to the printer on its own; otherwise
            ' the PDFs are merged into one document first.
            If ReadRegistry("PrintSeparateDocs") = -1 Then
                If bLoggingUi Then
                    Write_To_Log("Printing separate labels", "UI")
                End If

                For i = 0 To lstFilesToPrint.Count - 1
                    'show progress for printing to gui
                    frmProgress.lblStatus.Text = "Printing PDF"
                    frmProgress.lblDetails.Text = "Printing " & lstFilesToPrint(i)

                    frmProgress.Refresh()

                    If Not File.Exists(lstFilesToPrint(i)) Then
                        MessageBox.Show("Could not print merged PDF file. File " & lstFilesToPrint(i) & " does not exist.", "Could Not Print", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else

                        ' Only the last file shows the finished dialog, so the user is not stopped
                        ' between files, and no file gets the problem-printing link.
                        If i = lstFilesToPrint.Count - 1 Then
                            PrintLabels(lstFilesToPrint(i), ReadRegistry("Printer"), ReadRegistry("PaperSize"), True, False)
                        Else
                            PrintLabels(lstFilesToPrint(i), ReadRegistry("Printer"), ReadRegistry("PaperSize"), False, False)

                        End If
                        ' finalResult becomes true as soon as one file is handed to PrintLabels;
                        ' archiving later also requires that PrintLabels did not set
                        ' _bCouldNotPrint.
                        finalResult = True
                    End If
                Next
                frmFinished.lnklblProblemPrinting.Visible = False
                frmFinished.lblText.Text = "Labels were sent to the printer"
                frmFinished.ShowDialog()


            Else
                If bLoggingUi Then
                    Write_To_Log("Merging PDF's", "UI")
                End If
                'show progress for merging to gui
                frmProgress.lblStatus.Text = "Merging PDF's"
                frmProgress.lblDetails.Text = ""

                frmProgress.Refresh()

                ' PDF_Merger.Main combines the validated files and exposes the result path in
                ' _outFile, which is checked for existence before printing.
                Dim docMerger As New Label_Print_Manager.PDF_Merger

                docMerger.Main(lstFilesToPrint)
                sMergedPdfPath = docMerger._outFile

                'show progress for printing to gui
                frmProgress.lblStatus.Text = "Printing PDF"
                frmProgress.lblDetails.Text = "Printing " & sMergedPdfPath

                frmProgress.Refresh()

                If Not File.Exists(sMergedPdfPath) Then
                    If bLogError Then
                        Write_To_Log("Could not print merged PDF file. File " & sMergedPdfPath & " does not exist.", "ERROR")
                    End If
                    MessageBox.Show("Could not print merged PDF file. File " & sMergedPdfPath & " does not exist.", "Could Not Print", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Else
                    If bLoggingUi Then
                        Write_To_Log("Printing merged label. Printer=" & ReadRegistry("Printer") & "; PaperSize=" & ReadRegistry("PaperSize"), "UI")
                    End If
                    ' The merged print shows the finished dialog together with the link to the
                    ' merged file.
                    PrintLabels(sMergedPdfPath, ReadRegistry("Printer"), ReadRegistry("PaperSize"), True, True)
                    finalResult = True
                End If
            End If
        End If

' Normal completion and the Abort jumps from inside the download loop all land here, so the temp
' PDFs are removed in each of those cases.
CleanUp:
        'Delete the pdf files used in this label print
        Try
            For Each sFile In lstFilesToPrint
                File.Delete(sFile)
            Next
        Catch ex As Exception

        End Try


        frmProgress.Close()

        ' Archiving needs at least one file sent to print and the archive switch on; each source
        ' text file is listed once even when it held many rows.
        If finalResult And ReadRegistry("ArchiveFiles") = -1 Then
            Dim lstArchivePath As New List(Of String)
            For Each lbl In lstData
                If Not lstArchivePath.Contains(lbl.TxtFilePath) Then
                    lstArchivePath.Add(lbl.TxtFilePath)
                End If
            Next
            ArchiveTextFiles(lstArchivePath)
        End If

        'Cleanup
        Try
            ' Removes the merged PDF; in separate-print mode there is no merged file and the
            ' exception is ignored.
            File.Delete(sMergedPdfPath)
        Catch ex As Exception
        End Try

        If bLoggingUi Then
            Write_To_Log("Printing Process Completed", "UI")
        End If
    End Sub

    ''' <summary>
    ''' Strips a leading UTF-8 byte order mark, taken in its decoded string form, so the text starts
    ''' at its first real character.
    ''' </summary>
    Private Function RemoveUtf8ByteOrderMark(ByVal xml As String) As String
        Dim utf8BOM = System.Text.Encoding.UTF8.GetString(System.Text.Encoding.UTF8.GetPreamble())

        If xml.StartsWith(utf8BOM) Then
            xml = xml.Remove(0, utf8BOM.Length)
        End If

        Return xml
    End Function

    Private Function AddUtf8ByteOrderMark(ByVal xml As String) As String
        Dim utf8BOM = System.Text.Encoding.UTF8.GetString(System.Text.Encoding.UTF8.GetPreamble())

        If Not xml.StartsWith(utf8BOM) Then
            xml = "<?xml version=""1.0"" encoding=""utf-8""?>" & xml
        End If

        Return xml
    End Function

    ''' <summary>
    ''' Moves each printed text file into the archive folder under a Printed_ prefix plus the
    ''' current year, month and day, with month and day unpadded. Nothing moves when no archive
    ''' folder is set or a print failed.
    ''' </summary>
    Private Sub ArchiveTextFiles(ByVal lstFiles As List(Of String))
        Dim sPath As String

        If ReadRegistry("ArchivePath") = "" Or _bCouldNotPrint Then Exit Sub
        sPath = Add_Trailing_BackSlash(ReadRegistry("LastFilePath"))
        Dim files() As String = Directory.GetFiles(sPath, "*.txt")

        Dim lstCouldNotArchive As New List(Of String)
        For Each sFile In lstFiles
            Dim sNewFilename As String
            Try
                ' File.Move throws if the target already exists, so a second file with the same
                ' name archived on the same day is reported instead of replacing the first.
                sNewFilename = Add_Trailing_BackSlash(ReadRegistry("ArchivePath")) & "Printed_" & DateTime.Now.Year.ToString & "-" & DateTime.Now.Month.ToString & "-" & DateTime.Now.Day.ToString & "_" & IO.Path.GetFileNameWithoutExtension(sFile) & IO.Path.GetExtension(sFile)
                File.Move(sFile, sNewFilename)
            Catch ex As Exception
                lstCouldNotArchive.Add(sFile)
            End Try
        Next
        ' Failed moves are gathered and shown in one warning, so one locked file does not stop the
        ' remaining files from moving.
        If lstCouldNotArchive.Count > 0 Then
            Dim sMessage As String = "The following files could not be archived:"
            For i = 0 To lstCouldNotArchive.Count - 1
                sMessage &= vbNewLine & lstCouldNotArchive(i)
            Next
            MessageBox.Show(sMessage, "Archive Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens at the root of drive C until a folder has been chosen, then at the saved
    ''' folder; a cancelled dialog keeps the old setting, and UpdateForm redisplays the stored path
    ''' either way.
    ''' </summary>
    Private Sub cmdBrowseText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseText.Click, miBrowseFile.Click
        Dim folderBrowser As New FolderBrowserDialog

        folderBrowser.Description = "Select the folder that contains the text files."

        If lblFilePath.Text = "" Then
            folderBrowser.SelectedPath = "C:\"

        Else
            folderBrowser.SelectedPath = Common.ReadRegistry("LastFilePath")

        End If

        If folderBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            lblFilePath.Text = folderBrowser.SelectedPath
            Common.WriteToRegistry("LastFilePath", folderBrowser.SelectedPath)
        End If

        UpdateForm()


    End Sub

    Private Sub miClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miClose.Click
        Me.Close()
    End Sub

    Private Sub miDataSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miDataSource.Click
        frmPdfUrl.ShowDialog()
    End Sub

    Private Sub miUser_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miUser.Click
        frmLogin.ShowDialog()
    End Sub

    Private Sub miAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miAbout.Click
        frmAbout.Show()

    End Sub

    Private Sub miPrintSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miPrintSetup.Click, cmdBrowsePrinter.Click, miPrintSetupOptions.Click

        frmPrinterSetup.ShowDialog()
        UpdateForm()

    End Sub

    Private Sub lnkChangeUser_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkChangeUser.LinkClicked
        frmLogin.ShowDialog()
    End Sub

    ''' <summary>
    ''' Copies the saved settings into the form's labels and controls; the setup handlers call it
    ''' after each change they make.
    ''' </summary>
    Public Sub UpdateForm()
        If _user = "" Then
            lblUserLogin.Text = "Not logged in"
        Else
            lblUserLogin.Text = "Logged in as " & _user
        End If

        lblFilePath.Text = ReadRegistry("LastFilePath")
        lblPrinter.Text = ReadRegistry("Printer")
        lblArchiveFolder.Text = ReadRegistry("ArchivePath")
        ' An unset ArchiveFiles is stored as -1, so archiving is on by default.
        If ReadRegistry("ArchiveFiles") = "" Then
            WriteToRegistry("ArchiveFiles", -1)
        End If
        ' Setting Checked raises CheckedChanged only when the value changes, so the handler's call
        ' back into UpdateForm stops after one round.
        chkArchive.Checked = (ReadRegistry("ArchiveFiles") = -1)

        If chkArchive.Checked Then
            lblArchiveFolder.Enabled = True
            cmdBrowseArchive.Enabled = True
        Else
            lblArchiveFolder.Enabled = False
            cmdBrowseArchive.Enabled = False
        End If

        ' A new PrinterSettings holds the system default printer, which is shown when no printer
        ' has been chosen.
        Dim printers As New Printing.PrinterSettings
        If ReadRegistry("Printer") = "" Then lblPrinter.Text = printers.PrinterName


    End Sub

    ''' <summary>
    ''' Collects every problem into one message so the user sees all of them at once; an empty
    ''' message means the run may start.
    ''' </summary>
    Private Function ReadyToPrint() As Boolean
        'Return true if we are ready to print
        'Return false if we are not ready to print

        Dim sRemark As String = ""

        'Check to see a folder is set to import text files from
        If lblFilePath.Text = "" Then
            sRemark &= vbNewLine & "You must enter a file to import."
        Else
            If Not IO.Directory.Exists(lblFilePath.Text) Then
                sRemark &= vbNewLine & "Could not find the file specified."
            End If
        End If

        'Check to see if a url is specified
        If Common.ReadRegistry("PdfUrl") = "" Then
            sRemark &= vbNewLine & "Invalid http site for PDF's. Please enter a valid URL from the Options menu."
        End If

        If sRemark = "" Then
            Return True
        Else
            MessageBox.Show(sRemark)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Builds one Label per data line of every .txt file in the chosen folder. Abort on an
    ''' unreadable file sets _aborted and returns Nothing, and Ignore skips just that file.
    ''' </summary>
    Private Function ReadTextFile(Optional ByVal bDataHasHeaders As Boolean = True) As List(Of Label)
        ' Select the folder to read
        ' Select all text file in that folder
        ' Put each line in the text file, each as a separate item in the list

        Dim path As String = Add_Trailing_BackSlash(lblFilePath.Text)
        Dim files As String() = Directory.GetFiles(path, "*.txt")
        Dim lstReturn As New List(Of Label)
        Dim iHeaderOffset As Integer = 0
        If bDataHasHeaders Then
            iHeaderOffset = 1
        End If


        For Each sFilename In files
            frmProgress.lblDetails.Text = "Reading " & sFilename
            frmProgress.Refresh()

            'Read all lines in the text file
            Dim lines As New List(Of String)
            ' Retry, and any answer other than Abort or Ignore, loops back to read the file again;
            ' Exit While is reached only after a successful read.
            While True
                Try
                    lines = New List(Of String)(File.ReadAllLines(sFilename))
                Catch ex As Exception
                    Dim result As DialogResult = MessageBox.Show("Unable to read the text file: " & vbNewLine & vbTab & sFilename & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error)
                    Select Case result
                        Case DialogResult.Retry
                            Continue While
                        Case DialogResult.Abort
                            _aborted = True
                            Return Nothing
                        Case DialogResult.Ignore
                            MessageBox.Show("This file will be skipped: " & sFilename, "File Ignored", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Continue For
                    End Select
                    Continue While
                End Try
                Exit While
            End While

            ' With headers the first line is skipped. Indexes 0 to 14 are read below, so a line
            ' with fewer than 15 tab-separated fields, a blank one included, is skipped.
            For i = iHeaderOffset To lines.Count - 1
                Dim sValue As String = lines(i)
                Dim arr() As String = sValue.Split(ControlChars.Tab)
                If arr.Length <= TxtFile.SKU_ID Then Continue For
                Dim lbl As New Label
                With lbl
                    .OrderNum = arr(TxtFile.ORDER)
                    ' CUSTOM_LABEL becomes LabelId, the id sent to the web service, and PART_NO
                    ' becomes ProductId.
                    .LabelId = arr(TxtFile.CUSTOM_LABEL)
                    .MiscWineInfo = arr(TxtFile.MISC_WINE_INFO)
                    .Qty = arr(TxtFile.QTY)
                    .Tier = arr(TxtFile.TIER)
                    .Vintage = arr(TxtFile.VINTAGE)
                    .VarData = arr(TxtFile.VAR_DATA)
                    .PrdStatement = arr(TxtFile.PRD_STATEMENT)
                    .BotSize = arr(TxtFile.BOT_SIZE)
                    .Sku = arr(TxtFile.SKU)
                    .Sku_Desc = arr(TxtFile.DESC)
                    .Alc_Content = arr(TxtFile.ALC_CONTENT)
                    .Sequence = arr(TxtFile.SHIPMENT_ID)
                    .ShipmentId = arr(TxtFile.SHIPMENT_ID) & "-" & i
                    .SkuId = arr(TxtFile.SKU_ID)
                    .ProductId = arr(TxtFile.PART_NO)
                    .TxtFilePath = sFilename
                    ' The temp PDF name joins order, shipment and SKU id, each made filename-safe,
                    ' with a timestamp to the hundredth of a second; the line-indexed ShipmentId
                    ' keeps rows of one text file apart even within the same hundredth.
                    .FilePath = TEMP_FILEPATH & ToFileNamePart(.OrderNum) & "_" & ToFileNamePart(.ShipmentId) & "_" & ToFileNamePart(.SkuId) & "_" & DateTime.Now.ToString("yyyyMMdd") & "_" & DateTime.Now.ToString("HHmmss_ff") & ".pdf"
                End With
                lstReturn.Add(lbl)
            Next

        Next


        Return lstReturn

    End Function

    ''' <summary>
    ''' Replaces each character not allowed in file names with an underscore, so A/B:C becomes
    ''' A_B_C; Nothing gives an empty string.
    ''' </summary>
    Private Function ToFileNamePart(ByVal value As String) As String
        If value Is Nothing Then Return ""
        For Each c As Char In IO.Path.GetInvalidFileNameChars()
            value = value.Replace(c, "_"c)
        Next
        Return value
    End Function

    ''' <summary>
    ''' Prints one PDF by launching the program the shell associates with the file, passing /t with
    ''' the file and printer name. When that program is missing or fails to start it sets
    ''' _bCouldNotPrint and shows an error; bShowDialog and bShowLink control the finished dialog
    ''' and its link.
    ''' </summary>
    Public Sub PrintLabels(ByVal fileToPrint As String, ByVal printerName As String, Optional ByVal paperSize As String = "", Optional ByVal bShowDialog As Boolean = True, Optional ByVal bShowLink As Boolean = True)
        Dim sExeBuffer As String = Space(255)
        Dim sExeName As String = ""
        Dim retVal As Long
        Dim pdfProcess As New Process
        Dim actualPdfPath As String = fileToPrint
        Dim paperSizeToPrint As New PaperSize
        Dim printerSettings As New PrinterSettings
        Dim pageSettings As New PageSettings
        If ReadRegistry("PrintFullPage") = "" Then

            WriteToRegistry("PrintFullPage", -1)
        End If
        ' An empty or default paper size selects 8.5 by 14 inches, given in hundredths of an inch:
        ' 850 by 1400.
        If paperSize = "" Or paperSize = "LPM Default (8.5 x 14)" Then
            paperSizeToPrint = New PaperSize("LPM Default (8.5 x 14)", 8.5 * 100, 14 * 100)
        End If

        printerSettings.PrinterName = printerName
        pageSettings.PaperSize = paperSizeToPrint


        'Get the path to the executable that will run the pdf or doc
        Dim sDirectory As String = ""
        ' FindExecutable writes the program path into the 255-character buffer ending in a null,
        ' and only the text before the first null is kept. Results of 32 or less mean no program
        ' was found.
        retVal = FindExecutable(actualPdfPath, sDirectory, sExeBuffer)
        sExeName = Mid(sExeBuffer, 1, InStr(sExeBuffer, vbNullChar) - 1)

        'Make sure there is an executable to run the pdf or doc. Would be unusual to not have adobe reader
        'installed.
        If (retVal <= 32) Then
            _bCouldNotPrint = True

            If ReadRegistry("LogErrors") Then
                Write_To_Log("Could not print the pdf file containing the labels. PDF program cannot be found.", "ERROR")
            End If
            MessageBox.Show("Could not print the pdf file containing the labels." & vbNewLine & "PDF program cannot be found.", "Error Printing", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            Dim sDefaultPdfProgram As String = Trim(sExeName)

            ' The file and printer names are each quoted so paths and printer names containing
            ' spaces pass as single arguments.
            Dim pdfPrinterProcess As New ProcessStartInfo(sDefaultPdfProgram, " /t " & ControlChars.Quote & fileToPrint & ControlChars.Quote & " " & ControlChars.Quote & printerName & ControlChars.Quote & " ")
            pdfProcess.StartInfo = pdfPrinterProcess

            'This prevents a second window from popping up on computers with dual monitors
            pdfPrinterProcess.UseShellExecute = False
            pdfPrinterProcess.CreateNoWindow = True
            Try
                pdfProcess.Start()

                ' Waits up to 50 seconds for the program to become idle before the finished form
                ' is prepared.
                pdfProcess.WaitForInputIdle(50000)
                ' The finished form keeps this path for its link so the user can open the file by
                ' hand.
                frmFinished.MergedFile = fileToPrint
                If _bCouldNotPrint Then
                    If ReadRegistry("LogErrors") Then
                        Write_To_Log("The PDF program could not be found. Please click the link below to try to manually open and print the file.", "ERROR")
                    End If
                    frmFinished.lblText.Text = "The PDF program could not be found. Please click the link below to try to manually open and print the file."
                End If

                If bShowLink = False Then
                    frmFinished.lnklblProblemPrinting.Visible = False
                Else
                    frmFinished.lnklblProblemPrinting.Visible = True
                End If

                ' After the user closes the finished dialog the PDF program is asked to close and
                ' is then killed, so it does not stay open after printing.
                If bShowDialog Or _bCouldNotPrint Then
                    frmFinished.ShowDialog()
                    pdfProcess.CloseMainWindow()
                    pdfProcess.Kill()
                End If
            Catch ex As Exception
                If ReadRegistry("LogErrors") Then
                    Write_To_Log("Could not print the pdf file containing the labels. File: " & fileToPrint & "; " & ex.Message, "ERROR")
                End If
                MessageBox.Show("Could not print the pdf file containing the labels." & vbNewLine & "File: " & fileToPrint & vbNewLine & ex.Message, "Error Printing", MessageBoxButtons.OK, MessageBoxIcon.Error)
                _bCouldNotPrint = True
            End Try

        End If
    End Sub


    ''' <summary>
    ''' A first choice starts from the desktop, later ones from the saved archive folder; only OK
    ''' saves the new path.
    ''' </summary>
    Private Sub miArchiveLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBrowseArchive.Click, miArchiveLocation.Click

        Dim fBrowser As New FolderBrowserDialog
        fBrowser.ShowNewFolderButton = True
        fBrowser.Description = "Select the folder you want to store the printed text files in."

        If ReadRegistry("ArchivePath") = "" Then
            fBrowser.RootFolder = Environment.SpecialFolder.Desktop
        Else
            fBrowser.SelectedPath = ReadRegistry("ArchivePath")
        End If

        If fBrowser.ShowDialog = Windows.Forms.DialogResult.OK Then
            WriteToRegistry("ArchivePath", fBrowser.SelectedPath)
        End If
        UpdateForm()


    End Sub

    ''' <summary>
    ''' Copies the current config file into the chosen folder as LPM_Exported_Settings.lpm;
    ''' File.Copy without overwrite fails if that file already exists there, and the error is shown.
    ''' </summary>
    Private Sub miExportSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miExportSettings.Click
        Dim fBrowser As New FolderBrowserDialog
        fBrowser.SelectedPath = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        fBrowser.ShowNewFolderButton = True
        fBrowser.Description = "Choose a folder where you want the settings to be exported."
        fBrowser.ShowDialog()

        Dim dir As String = Common.Add_Trailing_BackSlash(fBrowser.SelectedPath) & "LPM_Exported_Settings.lpm"

        Try
            File.Copy(_baseDir & "config.lpm", dir)

        Catch ex As Exception
            MessageBox.Show("Unable to export the config file!" & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the config file with the chosen one, overwriting it; errors from the dialog or the
    ''' copy are shown in one message.
    ''' </summary>
    Private Sub miImportSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miImportSettings.Click

        Dim fBrowser As New OpenFileDialog

        Try
            fBrowser.Title = "Select a LPM settings file to import."
            fBrowser.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            fBrowser.Filter = "lpm files (*.lpm)|*.lpm|All files (*.*)|*.*"

            fBrowser.ShowDialog()
            File.Copy(fBrowser.FileName, _baseDir & "config.lpm", True)
        Catch ex As Exception
            MessageBox.Show("Unable to import the config file!" & vbNewLine & vbNewLine & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the box state as -1 or 0, the values UpdateForm and the print run test for, then
    ''' refreshes the archive controls.
    ''' </summary>
    Private Sub chkArchive_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkArchive.CheckedChanged

        If chkArchive.Checked Then
            WriteToRegistry("ArchiveFiles", -1)
        Else
            WriteToRegistry("ArchiveFiles", 0)
        End If

        UpdateForm()

    End Sub

    ''' <summary>
    ''' Opens the help PDF with its associated program, found by relative name from the current
    ''' working folder.
    ''' </summary>
    Private Sub miHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miHelp.Click
        Try
            Process.Start("LPM Help.pdf")
        Catch ex As Exception
            MessageBox.Show("Cannot open the help file.")

        End Try

    End Sub

    Private Sub DebuggingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebuggingToolStripMenuItem.Click
        frmDebugging.ShowDialog()

    End Sub
End Class
