''' <summary>
''' The rules of Label: full-page quantities and temp file names that never overwrite.
''' </summary>
Public Class LabelTests
    Inherits ProgramTest

    <Fact>
    Public Sub Qty_RoundsUpToFullPagesOnlyWithPrintFullPage()
        ' Each call builds a fresh Label and reads Qty back, so every value passes through the
        ' setter with whatever PrintFullPage setting is stored at that moment.
        Dim qty = Function(value As Integer) New Label_Print_Manager.Label With {.Qty = value}.Qty

        Assert.Equal({2, 2, 5, 5, 8}, {qty(0), qty(2), qty(3), qty(5), qty(6)})
        Common.WriteToRegistry("PrintFullPage", 0)
        Assert.Equal({0, 6}, {qty(0), qty(6)})
    End Sub

    <Fact>
    Public Sub FilePath_NumbersTheNameWhileTheFileExists()
        Dim wanted As String = Path.Combine(Folder, "a.pdf")
        File.WriteAllText(wanted, "")
        File.WriteAllText(Path.Combine(Folder, "a_1.pdf"), "")

        ' Both a.pdf and a_1.pdf exist, so asking for a.pdf must yield a_2.pdf; the expected path
        ' is joined with a backslash, not Path.Combine.
        Assert.Equal(Folder & "\a_2.pdf", New Label_Print_Manager.Label With {.FilePath = wanted}.FilePath)
    End Sub
End Class
