' Stand-in for PDFBox for .NET (org.pdfbox.* and java.util.List), which no registry serves. It holds
' the members that PDF_Merger.vb and frmMain.vb call and does their work on iTextSharp
' (iTextSharp.LGPLv2.Core).
Imports System.IO
Imports iTextSharp.text.pdf

Namespace Global.java.util

    Public Class List
        Inherits Global.System.Collections.Generic.List(Of Object)

        Public Function [get](ByVal index As Integer) As Object
            Return Me(index)
        End Function
    End Class

End Namespace

Namespace Global.org.pdfbox.pdmodel

    Public Class PDDocument
        Friend ReadOnly Reader As PdfReader
        Private ReadOnly _catalog As PDDocumentCatalog

        Private Sub New(ByVal reader As PdfReader)
            Me.Reader = reader
            _catalog = New PDDocumentCatalog(Me)
        End Sub

        ''' <summary>
        ''' Throws when the file is not a readable PDF.
        ''' </summary>
        Public Shared Function load(ByVal fileName As String) As PDDocument
            Return New PDDocument(New PdfReader(File.ReadAllBytes(fileName)))
        End Function

        Public Function getNumberOfPages() As Integer
            Return Reader.NumberOfPages
        End Function

        Public Function isEncrypted() As Boolean
            Return Reader.IsEncrypted()
        End Function

        Public Function getDocumentCatalog() As PDDocumentCatalog
            Return _catalog
        End Function

        ''' <summary>
        ''' Writes the document with the catalog's outline as its bookmarks.
        ''' </summary>
        Public Sub save(ByVal fileName As String)
            Using output As New FileStream(fileName, FileMode.Create)
                Dim stamper As New PdfStamper(Reader, output)
                If _catalog.Outline IsNot Nothing Then stamper.Outlines = _catalog.Outline.ToBookmarks()
                stamper.Close()
            End Using
        End Sub

        Public Sub close()
            Reader.Close()
        End Sub
    End Class

    Public Class PDDocumentCatalog
        Private ReadOnly _document As PDDocument
        Friend Outline As interactive.documentnavigation.outline.PDDocumentOutline

        Friend Sub New(ByVal document As PDDocument)
            _document = document
        End Sub

        Public Function getAllPages() As java.util.List
            Dim pages As New java.util.List
            For n = 1 To _document.Reader.NumberOfPages
                pages.Add(New PDPage(n, _document.Reader.GetPageSize(n).Top))
            Next
            Return pages
        End Function

        Public Sub setDocumentOutline(ByVal outline As interactive.documentnavigation.outline.PDDocumentOutline)
            Me.Outline = outline
        End Sub
    End Class

    Public Class PDPage
        Friend ReadOnly Number As Integer
        Friend ReadOnly Top As Single

        Friend Sub New(ByVal number As Integer, ByVal top As Single)
            Me.Number = number
            Me.Top = top
        End Sub
    End Class

End Namespace

Namespace Global.org.pdfbox.pdmodel.interactive.documentnavigation.destination

    Public Class PDPageFitWidthDestination
        Friend Page As PDPage

        Public Sub setPage(ByVal page As PDPage)
            Me.Page = page
        End Sub
    End Class

End Namespace

Namespace Global.org.pdfbox.pdmodel.interactive.documentnavigation.outline

    Public Class PDDocumentOutline
        Protected ReadOnly Children As New List(Of PDOutlineItem)
        Protected IsOpen As Boolean

        Public Sub appendChild(ByVal item As PDOutlineItem)
            Children.Add(item)
        End Sub

        Public Sub openNode()
            IsOpen = True
        End Sub

        ''' <summary>
        ''' The children in iTextSharp's bookmark form (Title, Action, Page, Open, Kids).
        ''' </summary>
        Friend Function ToBookmarks() As IList(Of System.util.INullValueDictionary(Of String, Object))
            Return Children.Select(Function(item) item.ToBookmark()).ToList()
        End Function
    End Class

    Public Class PDOutlineItem
        Inherits PDDocumentOutline

        Private _title As String
        Private _destination As destination.PDPageFitWidthDestination

        Public Sub setTitle(ByVal title As String)
            _title = title
        End Sub

        Public Sub setDestination(ByVal destination As destination.PDPageFitWidthDestination)
            _destination = destination
        End Sub

        Friend Function ToBookmark() As System.util.INullValueDictionary(Of String, Object)
            Dim bookmark As New System.util.NullValueDictionary(Of String, Object) From {{"Title", _title}, {"Open", If(IsOpen, "true", "false")}}
            If _destination IsNot Nothing Then
                bookmark("Action") = "GoTo"
                bookmark("Page") = _destination.Page.Number & " FitH " & _destination.Page.Top
            End If
            If Children.Count > 0 Then bookmark("Kids") = ToBookmarks()
            Return bookmark
        End Function
    End Class

End Namespace

Namespace Global.org.pdfbox.util

    Public Class PDFMergerUtility
        Private ReadOnly _sources As New List(Of String)
        Private _destination As String

        Public Sub setDestinationFileName(ByVal fileName As String)
            _destination = fileName
        End Sub

        Public Sub addSource(ByVal fileName As String)
            _sources.Add(fileName)
        End Sub

        ''' <summary>
        ''' Writes every page of every source, in order, to the destination file.
        ''' </summary>
        Public Sub mergeDocuments()
            ' Only the pages are copied here, so bookmarks in the sources are lost; PDFBox's
            ' merger also carries each source's outline into the merged file.
            Using output As New FileStream(_destination, FileMode.Create)
                Dim doc As New iTextSharp.text.Document()
                Dim copy As New PdfCopy(doc, output)
                doc.Open()
                For Each source In _sources
                    Dim reader As New PdfReader(File.ReadAllBytes(source))
                    For n = 1 To reader.NumberOfPages
                        copy.AddPage(copy.GetImportedPage(reader, n))
                    Next
                    copy.FreeReader(reader)
                    reader.Close()
                Next
                doc.Close()
            End Using
        End Sub
    End Class

End Namespace
