Imports System.Text
Imports System.Text.RegularExpressions
Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' The label layout of CreateNupPDF and the merge of PDF_Merger, read back from the PDFs they write.
''' </summary>
Public Class PdfTests
    Inherits ProgramTest

    ''' <summary>
    ''' A one-page PDF of the given size and number of pages, as the label service sends.
    ''' </summary>
    Private Function MakePdf(ByVal name As String, ByVal pages As Integer, Optional ByVal width As Single = 486, Optional ByVal height As Single = 306) As String
        ' FileMode.Create overwrites, so making a second PDF with the same name in one test
        ' replaces the first; each test has its own Folder, so names don't collide across tests.
        Dim fileName As String = Path.Combine(Folder, name & ".pdf")
        Using output As New FileStream(fileName, FileMode.Create)
            Dim doc As New Document(New Rectangle(width, height))
            PdfWriter.GetInstance(doc, output)
            doc.Open()
            For n = 1 To pages
                ' Opening the document already starts page 1, so only pages 2 onward need NewPage;
                ' each page's text names the file and page number.
                If n > 1 Then doc.NewPage()
                doc.Add(New Paragraph(name & " " & n))
            Next
            ' Close writes the finished PDF into the stream before Using disposes it, so the file
            ' is complete when it is read back.
            doc.Close()
        End Using
        Return fileName
    End Function

    Private Function PageContent(ByVal reader As PdfReader, ByVal page As Integer) As String
        ' PDF content operators are ASCII, so this decoding is enough for the regex searches on
        ' Do, Tj and cm below.
        Return Encoding.ASCII.GetString(reader.GetPageContent(page))
    End Function

    <Fact>
    Public Sub CreatePDF_LaysTenLabelsThreeUpOnLegalUnderTheHeader()
        Dim label As New MemoryStream(File.ReadAllBytes(MakePdf("label", 1)))
        Dim result As MemoryStream = New CreateNupPDF().CreatePDF(label, "Legal", 3, 10, "1001", "S1-1", "AB12", "750ml")

        Dim reader As New PdfReader(result.ToArray())
        Assert.Equal(4, reader.NumberOfPages)
        ' Each placed label is painted with the Do operator, so counting Do per page counts
        ' labels: two under the header on page 1, three on each full page and two left over,
        ' giving 2 + 3 + 3 + 2 = 10.
        Assert.Equal({2, 3, 3, 2}, Enumerable.Range(1, 4).Select(Function(p) Regex.Matches(PageContent(reader, p), " Do\b").Count))
        ' Legal is 8.5 x 14 inches, which is 612 x 1008 points.
        Assert.All(Enumerable.Range(1, 4), Sub(p) Assert.Equal({612.0F, 1008.0F}, {reader.GetPageSize(p).Width, reader.GetPageSize(p).Height}))
        Dim header As String = PageContent(reader, 1)
        For Each word In {"ORDER#", "SEQUENCE#", "ID#", "1001", "S1-1", "AB12"}
            ' Dropping the space before Tj lets both "(word) Tj" and "(word)Tj" match.
            Assert.Contains("(" & word & ")Tj", header.Replace(" Tj", "Tj"))
        Next
        Assert.DoesNotContain("ORDER#", PageContent(reader, 2))
    End Sub

    <Fact>
    Public Sub CreatePDF_SizesAndCentresTheLabelByBottleSize()
        ' Each label is drawn with "sx 0 0 sy x y cm": 432 x 270 pt for 375 and 500 sizes, else 486 x 306, centred on 612.
        Dim placement = Function(bottle As String)
                            Dim label As New MemoryStream(File.ReadAllBytes(MakePdf("label", 1)))
                            Dim reader As New PdfReader(New CreateNupPDF().CreatePDF(label, "Legal", 3, 1, "1", "2", "3", bottle).ToArray())
                            ' Only the first cm on page 1 is read: groups 1 and 2 are the scales,
                            ' and groups 3 and 4 are the x and y offsets.
                            Dim m As Match = Regex.Match(PageContent(reader, 1), "([\d.]+) 0 0 ([\d.]+) ([\d.]+) ([\d.]+) cm")
                            Return {Double.Parse(m.Groups(1).Value), Double.Parse(m.Groups(3).Value), Double.Parse(m.Groups(4).Value)}
                        End Function

        Dim small As Double() = placement("375ml")
        ' Centring a 432 pt label on 612 gives x = (612 - 432) / 2 = 90.
        Assert.Equal(432 / 486, small(0), 3)
        Assert.Equal(90, small(1), 1)
        ' Top left at 90 + 306 down the 1008 pt page, so the bottom edge at 1008 - 396 - 270.
        Assert.Equal(342, small(2), 1)
        Dim large As Double() = placement("750ml")
        Assert.Equal(1, large(0), 3)
        ' At full size, x = (612 - 486) / 2 = 63.
        Assert.Equal(63, large(1), 1)
    End Sub

    <Fact>
    Public Sub Merger_WritesAllPagesWithABookmarkPerFile()
        Dim first As String = MakePdf("first", 3)
        Dim second As String = MakePdf("second", 2)
        Dim merger As New PDF_Merger()
        merger.Main(New List(Of String) From {first, second})

        ' The bytes are read into memory first, so the reader holds no handle when the file is
        ' deleted.
        Dim reader As New PdfReader(File.ReadAllBytes(merger._outFile))
        File.Delete(merger._outFile)
        Assert.Equal(5, reader.NumberOfPages)
        Dim all = SimpleBookmark.GetBookmark(reader).Single()
        Assert.Equal("All Pages", all("Title"))
        Dim kids = DirectCast(all("Kids"), IList(Of System.util.INullValueDictionary(Of String, Object)))
        Assert.Equal({"first", "second"}, kids.Select(Function(k) CStr(k("Title"))))
        ' A page destination begins with its page number, and the second file starts at page 4
        ' because the first has 3 pages.
        Assert.Equal({"1", "4"}, kids.Select(Function(k) CStr(k("Page")).Split(" "c)(0)))
        Assert.False(File.Exists(merger._tempOutFile))
    End Sub

    <Fact>
    Public Sub Merger_CopiesASingleFileWithoutBookmarks()
        Dim only As String = MakePdf("only", 2)
        Dim merger As New PDF_Merger()
        merger.Main(New List(Of String) From {only})

        Dim merged As Byte() = File.ReadAllBytes(merger._outFile)
        File.Delete(merger._outFile)
        ' Byte-for-byte equality shows that a single input is copied as it is, not rewritten.
        Assert.Equal(File.ReadAllBytes(only), merged)
        Assert.Null(SimpleBookmark.GetBookmark(New PdfReader(merged)))
    End Sub
End Class
