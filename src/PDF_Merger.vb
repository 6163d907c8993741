' Merges a list of PDF files into one temporary PDF with PDFBox, then saves a copy that has one
' bookmark per source file, pointing at that file's first page, and deletes the temporary file.
' Main first picks file names that are not yet taken. It then calls MergePdfFiles, builds a table
' of titles and zero-based starting pages through CreateBookmarkDataTable and GetPageCount, and
' passes that table to AddBookMarks. Errors in the helpers are appended to a log file by
' WriteToLog. The two path fields are shared state: Main rewrites them, and MergePdfFiles reads
' _outFile.
Imports System.Linq

Public Class PDF_Merger

  ''' <summary>
  ''' The name contains "temp_", so AddBookMarks can derive the final output name by removing that
  ''' text.
  ''' </summary>
  Public _tempOutFile As String = System.IO.Path.GetTempPath() & "temp_MergedPdf" & ".pdf"
  Public _outFile As String = System.IO.Path.GetTempPath() & "MergedPdf" & ".pdf"

  Public Sub Main(pdfList As List(Of String))

    Dim pdfdir As String = Common.Add_Trailing_BackSlash(System.IO.Path.GetDirectoryName(_tempOutFile))
    Dim pdfbasefile As String = System.IO.Path.GetFileNameWithoutExtension(_tempOutFile)
    Dim pdfext As String = System.IO.Path.GetExtension(_tempOutFile)

    Dim outDir As String = Common.Add_Trailing_BackSlash(System.IO.Path.GetDirectoryName(_outFile))
    Dim outBaseFile As String = System.IO.Path.GetFileNameWithoutExtension(_outFile)
    Dim outExt As String = System.IO.Path.GetExtension(_outFile)
    Dim newVersion As Integer = 1

    ' Both names advance together until neither file exists, so they always share the same suffix.
    ' For example, if MergedPdf.pdf exists, the names become temp_MergedPdf_1.pdf and
    ' MergedPdf_1.pdf, then _2 if one of those exists too.
    While (System.IO.File.Exists(_tempOutFile) Or System.IO.File.Exists(_outFile))
      _tempOutFile = pdfdir & pdfbasefile & "_" & newVersion & pdfext
      _outFile = outDir & outBaseFile & "_" & newVersion & outExt
      newVersion += 1
    End While


    Dim fullpath As String = _tempOutFile

    ' MergePdfFiles returns True only when two or more files were merged, so bookmarks are built
    ' only in that case.
    If MergePdfFiles(pdfList, fullpath) Then 'If the pdfs are created and merged properly
      Dim dt As System.Data.DataTable = CreateBookmarkDataTable(pdfList)
      If Not IsNothing(dt) Then
        If (Not (AddBookMarks(fullpath, dt))) Then
          Console.WriteLine("It blew....")
          Console.ReadLine()
          'No need to delete the file here, we will use it again when this processes runs again.
        Else
          ' Only the temporary merge is removed; the bookmarked copy saved by AddBookMarks stays.
          System.IO.File.Delete(fullpath)
        End If

      End If
    End If
  End Sub


  Private Function MergePdfFiles(pdfFileList As List(Of String), outputFileFullName As String) As Boolean
    ' All input params are validated by the calling Sub

    Dim pdfCount As Integer = pdfFileList.Count
    Dim success As Boolean = False
    Dim merger As org.pdfbox.util.PDFMergerUtility = Nothing

    ' With one input, the file is copied straight to _outFile and success stays False. With no
    ' inputs, nothing is written and False is returned.
    If (pdfCount > 1) Then
      Try
        merger = New org.pdfbox.util.PDFMergerUtility()
        With merger
          .setDestinationFileName(outputFileFullName)
          For i = 0 To pdfCount - 1
            .addSource(pdfFileList(i))
          Next
          ' You have to execute the merge - if don't do this the dest. file won't appear!
          merger.mergeDocuments()
          success = True
        End With

      Catch ex As Exception
        MessageBox.Show("Cannot merge pdf's. Make sure the text file(s) contain valid data and the label template is valid." & vbNewLine & vbNewLine & ex.Message, _
                        "Cannot Merge PDF's", MessageBoxButtons.OK, MessageBoxIcon.Error)
        WriteToLog("MergePDFFile(" & outputFileFullName & "): " & ex.Message)
        ' Returns after the message box is closed, so Main skips the bookmark steps.
        Return False

      End Try
    ElseIf (pdfCount = 1) Then
      System.IO.File.Copy(pdfFileList(0), _outFile)
    End If
    Return success
  End Function


  Private Function CreateBookmarkDataTable(pdfFileList As List(Of String)) As System.Data.DataTable

    Dim bookmarkDataTable As New System.Data.DataTable
    Dim bookmarkText As String = String.Empty
    Dim dataRow As System.Data.DataRow = Nothing
    ' Zero-based running page offset, because AddBookMarks uses it directly as an index into the
    ' merged document's page list.
    Dim pageNumber As Integer = 0
    Try
      ' Create pdf file bookmark list.
      bookmarkDataTable.Columns.Add("BookmarkTitle", GetType(String))
      bookmarkDataTable.Columns.Add("PageNumber", GetType(Integer)) ' This will hold the starting page number

      Dim numberOfPDFs As Integer = pdfFileList.Count
      If (numberOfPDFs > 0) Then
        For i = 0 To numberOfPDFs - 1
          bookmarkText = System.IO.Path.GetFileNameWithoutExtension(pdfFileList(i))
          dataRow = bookmarkDataTable.NewRow
          dataRow("BookmarkTitle") = bookmarkText
          dataRow("PageNumber") = pageNumber
          bookmarkDataTable.Rows.Add(dataRow)
          ' This keeps a running total. For inputs of 3, 5 and 2 pages, the rows get 0, 3 and 8. A
          ' file whose page count cannot be read adds 0, which moves every later bookmark earlier.
          pageNumber += GetPageCount(pdfFileList(i))
        Next
      End If
    Catch ex As Exception
      WriteToLog("CreateBookmarkDataTable(): " & ex.Message)
      Return Nothing
    End Try
    Return bookmarkDataTable
  End Function


  Private Function GetPageCount(pdfFile As String) As Integer

    Dim doc As org.pdfbox.pdmodel.PDDocument = Nothing
    Try
      ' The Finally block closes the document on both the success path and the failure path, after
      ' the return value has been taken.
      doc = org.pdfbox.pdmodel.PDDocument.load(pdfFile)
      Return doc.getNumberOfPages()

    Catch ex As Exception
      WriteToLog("GetPageCount(" & pdfFile & "): " & ex.Message)
      Return 0
    Finally
      If (doc IsNot Nothing) Then
        doc.close()
      End If
    End Try

  End Function


  Private Function AddBookMarks(pdfFile As String, bookmarkTable As DataTable) As Boolean

    Dim success As Boolean = False
    Dim doc As org.pdfbox.pdmodel.PDDocument = Nothing
    Dim outFileName As String = String.Empty
    Dim numberOfBookMarks As Integer = bookmarkTable.Rows.Count

    Try
      If (numberOfBookMarks > 0) Then  ' Cant add a BookMark if there are none
        ' Removes "temp_" from the path, so temp_MergedPdf_1.pdf is saved as MergedPdf_1.pdf, the
        ' name Main reserved in _outFile.
        outFileName = pdfFile.Replace("temp_", "")
        doc = org.pdfbox.pdmodel.PDDocument.load(pdfFile)
        If (Not doc.isEncrypted()) Then
          Dim outline As New org.pdfbox.pdmodel.interactive.documentnavigation.outline.PDDocumentOutline()
          ' The new outline takes the place of any outline that came from the merge. A single
          ' top-level "All Pages" item holds one child per table row.
          doc.getDocumentCatalog().setDocumentOutline(outline)
          Dim pagesOutline As New org.pdfbox.pdmodel.interactive.documentnavigation.outline.PDOutlineItem()
          pagesOutline.setTitle("All Pages")
          outline.appendChild(pagesOutline)

          Dim allPages As java.util.List = doc.getDocumentCatalog().getAllPages()
          Dim dr As System.Data.DataRow = Nothing
          Dim startPageNumber As Integer
          Dim bookMarkText As String = String.Empty

          For i = 0 To numberOfBookMarks - 1

            dr = bookmarkTable.Rows(i)
            startPageNumber = CInt(dr("PageNumber"))
            bookMarkText = CStr(dr("BookmarkTitle"))

            'Go to first page
            Dim firstPage As org.pdfbox.pdmodel.PDPage = CType(allPages.[get](startPageNumber), org.pdfbox.pdmodel.PDPage)
            ' An index beyond the page list makes the get call throw; the Catch block logs it, and
            ' the method returns False.
            Dim fitWidthDestination As New org.pdfbox.pdmodel.interactive.documentnavigation.destination.PDPageFitWidthDestination()
            fitWidthDestination.setPage(firstPage)
            Dim bookmark As New org.pdfbox.pdmodel.interactive.documentnavigation.outline.PDOutlineItem()
            bookmark.setDestination(fitWidthDestination)
            bookmark.setTitle(bookMarkText)
            pagesOutline.appendChild(bookmark)
          Next
          ' Opening both nodes makes viewers show the bookmark list expanded.
          pagesOutline.openNode()
          outline.openNode()

          ' Save and close the document.
          doc.save(outFileName)

          success = True
        Else
          WriteToLog("Can't add bookmarks to <" & pdfFile & "> because the document is encrypted.")
        End If
      Else
        WriteToLog("Can't add bookmarks to <" & pdfFile & "> because BookmarkTable has no data.")
      End If
    Catch ex As Exception
      WriteToLog("AddBookmarks(" & pdfFile & "): " & ex.Message)
      Return False
    Finally
      If Not (doc Is Nothing) Then
        doc.close()
      End If
    End Try
    Return success
  End Function

  Private Sub WriteToLog(txt As String)

    Dim appPath As String = System.Environment.CurrentDirectory
    Dim fullPath As String = appPath & "\Log"
    Dim fName As String
    Dim dtNow As String

    Try
      If Not (IO.Directory.Exists(fullPath)) Then
        IO.Directory.CreateDirectory(fullPath)
      End If

      fName = fullPath & "\PdfMerger.log"
      ' Every log line starts with a sortable timestamp, for example "2024/01/31 14:05:09 - ".
      dtNow = Date.Now.ToString("yyyy/MM/dd HH:mm:ss - ")

      ' The True argument appends to the log instead of overwriting it, and Using closes the file
      ' after each line.
      Using sw As IO.StreamWriter = New IO.StreamWriter(fName, True)
        sw.WriteLine(dtNow & txt)
      End Using

    Catch ex As Exception
      ' Logging errors are written to the console and not rethrown, so a failed log write never
      ' stops the calling method.
      Console.Write(ex.Message)
    End Try

  End Sub

 End Class
