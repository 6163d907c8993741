' Stand-in for the import class of Quick PDF Library's DLL (QuickPDFDLL0816), which can't be had
' here. It holds the members that CreateNupPDF.vb calls and does their work on iTextSharp
' (iTextSharp.LGPLv2.Core). UnlockKey refuses every key.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Namespace QuickPDFDLL0816

    Public Class PDFLibrary

        ''' <summary>
        ''' One page of the document: its size, the loaded page it shows (if any) and what was
        ''' drawn on it since.
        ''' </summary>
        Private Class PageModel
            Public Width As Double
            Public Height As Double
            Public Source As PdfReader
            Public SourcePage As Integer
            Public Drawing As New List(Of Action(Of PdfWriter, PdfContentByte))
        End Class

        Private ReadOnly _pages As New List(Of PageModel)
        Private ReadOnly _captured As New Dictionary(Of Integer, PageModel)
        Private _selected As PageModel
        Private _origin As Integer = 0
        Private _textSize As Double = 12
        Private _textColor As BaseColor = New CMYKColor(0.0F, 0.0F, 0.0F, 1.0F)

        Public Sub New(ByVal dllFileName As String)
        End Sub

        ''' <summary>
        ''' No key is accepted: the result is always 0.
        ''' </summary>
        Public Function UnlockKey(ByVal licenseKey As String) As Integer
            Return 0
        End Function

        Public Function LoadFromString(ByVal source As Byte(), ByVal password As String) As Integer
            Dim reader As New PdfReader(source)
            _pages.Clear()
            For n = 1 To reader.NumberOfPages
                Dim box As Rectangle = reader.GetPageSize(n)
                _pages.Add(New PageModel With {.Width = box.Width, .Height = box.Height, .Source = reader, .SourcePage = n})
            Next
            _selected = _pages(0)
            Return 1
        End Function

        Public Function SelectPage(ByVal pageNumber As Integer) As Integer
            _selected = _pages(pageNumber - 1)
            Return 1
        End Function

        Public Function PageWidth() As Double
            Return _selected.Width
        End Function

        Public Function PageHeight() As Double
            Return _selected.Height
        End Function

        ''' <summary>
        ''' Adds a blank page of the selected page's size at the end and selects it.
        ''' </summary>
        Public Function NewPage() As Integer
            _selected = New PageModel With {.Width = _selected.Width, .Height = _selected.Height}
            _pages.Add(_selected)
            Return _pages.Count
        End Function

        Public Function SetPageSize(ByVal paperName As String) As Integer
            If paperName <> "Legal" Then Return 0
            _selected.Width = 612
            _selected.Height = 1008
            Return 1
        End Function

        ''' <summary>
        ''' Removes the page from the document and keeps it as a form that DrawCapturedPage draws.
        ''' </summary>
        Public Function CapturePage(ByVal pageNumber As Integer) As Integer
            Dim page As PageModel = _pages(pageNumber - 1)
            _pages.Remove(page)
            If _selected Is page Then _selected = _pages(0)
            Dim id As Integer = _captured.Count + 1
            _captured.Add(id, page)
            Return id
        End Function

        ''' <summary>
        ''' 1 puts the origin at the top left, so y counts down from the top edge; 0 is the bottom
        ''' left.
        ''' </summary>
        Public Function SetOrigin(ByVal origin As Integer) As Integer
            _origin = origin
            Return 1
        End Function

        ''' <summary>
        ''' Turns a y of the current origin into PDF user space, counting up from the bottom.
        ''' </summary>
        Private Function PdfY(ByVal y As Double) As Single
            Return If(_origin = 1, _selected.Height - y, y)
        End Function

        Public Function SetTextColorCMYK(ByVal c As Double, ByVal m As Double, ByVal y As Double, ByVal k As Double) As Integer
            _textColor = New CMYKColor(CSng(c), CSng(m), CSng(y), CSng(k))
            Return 1
        End Function

        Public Function SetTextSize(ByVal textSize As Double) As Integer
            _textSize = textSize
            Return 1
        End Function

        Public Function DrawText(ByVal left As Double, ByVal baseline As Double, ByVal text As String) As Integer
            Dim color As BaseColor = _textColor
            Dim size As Single = CSng(_textSize)
            Dim x As Single = CSng(left)
            Dim y As Single = PdfY(baseline)
            _selected.Drawing.Add(Sub(writer, cb)
                                      cb.BeginText()
                                      cb.SetFontAndSize(BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.WINANSI, False), size)
                                      cb.SetColorFill(color)
                                      cb.SetTextMatrix(x, y)
                                      cb.ShowText(text)
                                      cb.EndText()
                                  End Sub)
            Return 1
        End Function

        ''' <summary>
        ''' Draws the captured page scaled into the box whose top left corner is (left, top).
        ''' </summary>
        Public Function DrawCapturedPage(ByVal captureID As Integer, ByVal left As Double, ByVal top As Double, ByVal width As Double, ByVal height As Double) As Integer
            Dim form As PageModel = _captured(captureID)
            Dim bottom As Single = If(_origin = 1, PdfY(top + height), CSng(top - height))
            _selected.Drawing.Add(Sub(writer, cb)
                                      Dim box As Rectangle = form.Source.GetPageSize(form.SourcePage)
                                      Dim sx As Single = CSng(width / box.Width)
                                      Dim sy As Single = CSng(height / box.Height)
                                      cb.AddTemplate(writer.GetImportedPage(form.Source, form.SourcePage), sx, 0, 0, sy, CSng(left) - box.Left * sx, bottom - box.Bottom * sy)
                                  End Sub)
            Return 1
        End Function

        Public Function SaveToString() As Byte()
            Using output As New MemoryStream()
                Dim doc As New Document()
                Dim writer As PdfWriter = PdfWriter.GetInstance(doc, output)
                For Each page In _pages
                    doc.SetPageSize(New Rectangle(CSng(page.Width), CSng(page.Height)))
                    If doc.IsOpen() Then doc.NewPage() Else doc.Open()
                    writer.PageEmpty = False
                    Dim cb As PdfContentByte = writer.DirectContent
                    If page.Source IsNot Nothing Then cb.AddTemplate(writer.GetImportedPage(page.Source, page.SourcePage), 0, 0)
                    For Each paint In page.Drawing
                        paint(writer, cb)
                    Next
                Next
                doc.Close()
                Return output.ToArray()
            End Using
        End Function

    End Class

End Namespace
