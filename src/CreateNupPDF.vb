' Takes a one-page label PDF from memory and tiles that page onto new pages of a given size,
' stacking NumberOfUP copies down each page and centring them horizontally. CreatePDF unlocks the
' PDF library, loads the input, captures its page as a reusable item and writes order, sequence
' and ID text on the first output page. It then calls AddFirstPage once and AddOtherPages as often
' as needed. Both compute a starting y and hand off to AddLabelsToPage. The result is returned as
' a new stream.
Imports System.IO

Public Class CreateNupPDF
    Private qp As Label_Print_Manager.QuickPDFDLL0816.PDFLibrary
    Private Shared appPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
    Private Shared appPath2 As String = appPath.Replace("file:\", "")

    Public Sub New()
        qp = New Label_Print_Manager.QuickPDFDLL0816.PDFLibrary(appPath2 & "\QuickPDF64DLL0816.dll")
    End Sub

    Public Function CreatePDF(ByVal InputFile As MemoryStream, ByVal OutputPgSize As String, ByVal NumberOfUP As Integer, ByVal NumberOfLabels As Integer, ByVal OrderNo As String, ByVal SequenceNo As String, ByVal IdNo As String, bottleSize As String) As MemoryStream

        Dim qp_regkey As String
        Dim rtn_code As Integer


        qp_regkey = "YOUR-QUICKPDF-LICENSE-KEY"

        rtn_code = qp.UnlockKey(qp_regkey)

        ' If unlocking returns 0, the library object is recreated on the second DLL file and
        ' unlocked again. That second result is not checked.
        If rtn_code.Equals(0) Then
            qp = New Label_Print_Manager.QuickPDFDLL0816.PDFLibrary(appPath2 & "\QuickPDFDLL0816.dll")
            qp.UnlockKey(qp_regkey)
        End If

        Dim loop_count As Integer = NumberOfLabels

        Dim vPos As Double = 0
        Dim hPos As Double = 0
        Dim startingHeight As Double = 0

        Dim sPgWidth As Double
        Dim sPgHeight As Double

        Dim sLabelHeight As Double
        Dim sLabelWidth As Double

        Dim sLabelTotalHeight As Double = 0
        Dim dSpacing As Double

        Dim id As Integer


        id = qp.LoadFromString(InputFile.ToArray, "")
        qp.SelectPage(1)

        sLabelWidth = qp.PageWidth()
        ' Sizes are in points, at 72 per inch. Bottle sizes containing "375" or "500" get 432 x
        ' 270; all others get 486 x 306.
        If bottleSize.Contains("375") OrElse bottleSize.Contains("500") Then
            sLabelWidth = 6 * 72.0
            sLabelHeight = 3.75 * 72.0
        Else
            sLabelWidth = 6.75 * 72.0
            sLabelHeight = 4.25 * 72.0
        End If

        qp.NewPage()
        qp.SetPageSize(OutputPgSize)

        sPgWidth = qp.PageWidth()
        sPgHeight = qp.PageHeight()

        ' This is integer division, so NumberOfUP of 0 throws. Each label gets a vertical slot of
        ' this height, e.g. 918 \ 3 = 306.
        sLabelTotalHeight = (918 \ NumberOfUP)
        dSpacing = 0.75 * 72.0
        If bottleSize.Contains("375") OrElse bottleSize.Contains("500") Then
            ' The label is centred in its slot and pushed down by the spacing. With 3 up and the
            ' small label: (306 - 270) / 2 + 54 + 18 = 90. With the large label: (306 - 306) / 2 +
            ' 54 = 54.
            startingHeight = ((sLabelTotalHeight - sLabelHeight) / 2) + dSpacing + (0.25 * 72.0)
        Else
            startingHeight = ((sLabelTotalHeight - sLabelHeight) / 2) + dSpacing
        End If
        hPos = ((sPgWidth - sLabelWidth) / 2)

        id = qp.CapturePage(1)
        qp.SelectPage(1)
        ' Origin 1 is top-left, so every y value here and in AddLabelsToPage grows down the page.
        qp.SetOrigin(1)
        qp.SetTextColorCMYK(0, 1, 1, 0)
        qp.SetTextSize(14)
        qp.DrawText(65, 150, "ORDER#")
        qp.DrawText(250, 150, "SEQUENCE#")
        qp.DrawText(440, 150, "ID#")
        qp.SetTextColorCMYK(0, 0, 0, 1)
        qp.SetTextSize(24)
        qp.DrawText(65, 200, OrderNo)
        qp.DrawText(250, 200, SequenceNo)
        qp.DrawText(440, 200, IdNo)


        ' The header occupies the first slot, so the first page holds one label fewer. For
        ' example, 7 labels at 3 up give 2 + 3 + 2 labels over 3 pages.
        If loop_count <= (NumberOfUP - 1) Then
            AddFirstPage(qp, id, vPos, startingHeight, hPos, sLabelTotalHeight, sLabelWidth, sLabelHeight, loop_count)
            loop_count = 0
        Else
            AddFirstPage(qp, id, vPos, startingHeight, hPos, sLabelTotalHeight, sLabelWidth, sLabelHeight, (NumberOfUP - 1))
            loop_count = loop_count - (NumberOfUP - 1)
        End If

        While loop_count > 0
            If loop_count <= NumberOfUP Then
                AddOtherPages(qp, id, vPos, startingHeight, hPos, sLabelTotalHeight, sLabelWidth, sLabelHeight, loop_count)
                loop_count = 0
            Else
                AddOtherPages(qp, id, vPos, startingHeight, hPos, sLabelTotalHeight, sLabelWidth, sLabelHeight, NumberOfUP)
                loop_count = loop_count - NumberOfUP
            End If
        End While

        Return New MemoryStream(qp.SaveToString())
    End Function

    ''' <summary>
    ''' cHeightPos is ByVal and is reset here, so the caller's vPos never changes. One slot is
    ''' skipped for the header, so with slot 306 and start 54, labels land at 360 and 666.
    ''' </summary>
    Private Sub AddFirstPage(ByVal qp As Label_Print_Manager.QuickPDFDLL0816.PDFLibrary, ByVal id As Integer, ByVal cHeightPos As Double, ByVal startingHeight As Double, ByVal cWidthPos As Double, ByVal heightSpacing As Double, ByVal labelWidth As Double, ByVal labelHeight As Double, ByVal nbrOfLabel As Integer)
        cHeightPos = 0
        cHeightPos = cHeightPos + startingHeight
        cHeightPos = cHeightPos + heightSpacing
        AddLabelsToPage(qp, id, cHeightPos, cWidthPos, heightSpacing, labelWidth, labelHeight, nbrOfLabel)
    End Sub

    Private Sub AddOtherPages(ByVal qp As Label_Print_Manager.QuickPDFDLL0816.PDFLibrary, ByVal id As Integer, ByVal cHeightPos As Double, ByVal startingHeight As Double, ByVal cWidthPos As Double, ByVal heightSpacing As Double, ByVal labelWidth As Double, ByVal labelHeight As Double, ByVal nbrOfLabel As Integer)
        ' Each call adds a fresh page and fills it from the starting height, e.g. 54, 360 and 666.
        qp.NewPage()

        cHeightPos = 0
        cHeightPos = cHeightPos + startingHeight
        AddLabelsToPage(qp, id, cHeightPos, cWidthPos, heightSpacing, labelWidth, labelHeight, nbrOfLabel)
    End Sub


    Private Sub AddLabelsToPage(ByVal qp As Label_Print_Manager.QuickPDFDLL0816.PDFLibrary, ByVal id As Integer, ByVal cHeightPos As Double, ByVal cWidthPos As Double, ByVal heightSpacing As Double, ByVal labelWidth As Double, ByVal labelHeight As Double, ByVal nbrOfLabel As Integer)

        ' Each copy is drawn at the current y, which then advances by one slot height. A count of
        ' 0 draws nothing.
        For I = 0 To nbrOfLabel - 1
            qp.DrawCapturedPage(id, cWidthPos, cHeightPos, labelWidth, labelHeight)
            cHeightPos = cHeightPos + heightSpacing
        Next

    End Sub

End Class
