' Stand-in for the label web service and its image server, which can't be had here. It serves HTTP
' on 127.0.0.1 at the port given on its command line and answers from the request's own values:
'   .../GetOrderPdfProduction?...  the label PDF itself, one label page per NumberOfLabels
'   .../GetOrderS7url?...          the XML that frmMain.vb parses, with an ImageURL back to .../label
'   POST .../label                 (body: the ImageURL's query) a one-page label PDF
' Any other path answers 404.
Imports System.IO
Imports System.Net
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Module LabelService

    Private ReadOnly ResponseNamespace As XNamespace = "http://schemas.datacontract.org/2004/07/DrabeRix.App_Code.Order"

    Sub Main(ByVal args As String())
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("Label service stand-in listening on http://127.0.0.1:" & args(0) & "/")
        While True
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context)
            Catch ex As Exception
                context.Response.StatusCode = 500
                Console.WriteLine(ex.ToString())
            End Try
            context.Response.Close()
        End While
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim service As String = context.Request.Url.Segments.Last()
        Dim query As String = context.Request.Url.Query.TrimStart("?"c)
        If context.Request.HttpMethod = "POST" Then
            Using reader As New StreamReader(context.Request.InputStream)
                query = reader.ReadToEnd()
            End Using
        End If
        Console.WriteLine(context.Request.HttpMethod & " " & service & " " & query)
        ' The key and the XML switch are the request's own, not the label's values.
        Dim values As Dictionary(Of String, String) = ParseQuery(query)
        values.Remove("key")
        values.Remove("XML")

        Select Case service
            Case "GetOrderPdfProduction"
                Dim count As Integer = 1
                Integer.TryParse(Value(values, "NumberOfLabels"), count)
                Send(context, "application/pdf", LabelPdf(values, Math.Max(count, 1)))
            Case "GetOrderS7url"
                Dim imageUrl As String = "http://127.0.0.1:" & context.Request.Url.Port & "/label?" &
                    String.Join("&", values.Select(Function(v) v.Key & "=" & Uri.EscapeDataString(v.Value)))
                Dim ns As XNamespace = ResponseNamespace
                Dim xml As New XElement(ns + "ResponseGetOrderS7url",
                                        New XElement(ns + "Status", "Success"),
                                        New XElement(ns + "ImageURL", imageUrl),
                                        New XElement(ns + "NumberOfLabels", Value(values, "NumberOfLabels")),
                                        New XElement(ns + "OrderNo", Value(values, "OrderNo")),
                                        New XElement(ns + "SequenceNo", Value(values, "SequenceNo")),
                                        New XElement(ns + "IdNo", Value(values, "IdNo")),
                                        New XElement(ns + "BottleSize", Value(values, "bottleSize")))
                Send(context, "application/xml", Text.Encoding.UTF8.GetBytes(xml.ToString()))
            Case "label"
                Send(context, "application/pdf", LabelPdf(values, 1))
            Case Else
                context.Response.StatusCode = 404
        End Select
    End Sub

    Private Function ParseQuery(ByVal query As String) As Dictionary(Of String, String)
        Dim values As New Dictionary(Of String, String)
        For Each pair In query.Split("&"c).Where(Function(p) p <> "")
            Dim parts As String() = pair.Split(New Char() {"="c}, 2)
            values(Uri.UnescapeDataString(parts(0).Replace("+", " "))) = If(parts.Length > 1, Uri.UnescapeDataString(parts(1).Replace("+", " ")), "")
        Next
        Return values
    End Function

    Private Function Value(ByVal values As Dictionary(Of String, String), ByVal name As String) As String
        Return If(values.ContainsKey(name), values(name), "")
    End Function

    Private Sub Send(ByVal context As HttpListenerContext, ByVal contentType As String, ByVal body As Byte())
        context.Response.ContentType = contentType
        context.Response.ContentLength64 = body.Length
        context.Response.OutputStream.Write(body, 0, body.Length)
    End Sub

    ''' <summary>
    ''' Label pages that list every value of the request; 6 x 3.75 in for bottle sizes holding 375
    ''' or 500, else 6.75 x 4.25 in.
    ''' </summary>
    Private Function LabelPdf(ByVal values As Dictionary(Of String, String), ByVal count As Integer) As Byte()
        Dim size As String = Value(values, "bottleSize")
        Dim small As Boolean = size.Contains("375") OrElse size.Contains("500")
        Dim pageSize As New Rectangle(If(small, 6 * 72, 6.75F * 72), If(small, 3.75F * 72, 4.25F * 72))
        Dim font As Font = FontFactory.GetFont(FontFactory.HELVETICA, 9)
        Using output As New MemoryStream()
            Dim doc As New Document(pageSize, 18, 18, 18, 18)
            PdfWriter.GetInstance(doc, output)
            doc.Open()
            For n = 1 To count
                If n > 1 Then doc.NewPage()
                For Each v In values
                    doc.Add(New Paragraph(v.Key & ": " & v.Value, font))
                Next
            Next
            doc.Close()
            Return output.ToArray()
        End Using
    End Function

End Module
