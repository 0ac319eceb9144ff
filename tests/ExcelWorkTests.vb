Imports ClosedXML.Excel
Imports Xunit

''' <summary>
''' ExcelWork：罫線・文字の読み取りとセル番地の規則。列は60pt（21mm）、行は40pt（14mm）、文字は10pt（3.5mm）。
''' </summary>
Public Class ExcelWorkTests

    'シート「表」を作って StartCell:EndCell を ExcelIn で読む
    Private Function ReadBook(StartCell As String, EndCell As String, Fill As Action(Of IXLWorksheet)) As ExcelWork
        ' Every column is 10.71 characters: trunc(10.71×7+0.5) = 75 px, plus 5 is 80 px, and ×0.75
        ' gives 60 pt, which is 21 mm at 0.35 mm/pt. Rows are 40 pt = 14 mm and text is 10 pt =
        ' 3.5 mm.
        WriteBook(StartCell, EndCell, Sub(sheet)
                                          sheet.Columns(1, 10).Width = 10.71
                                          sheet.Rows(1, 3).Height = 40
                                          sheet.Style.Font.FontSize = 10
                                          Fill(sheet)
                                      End Sub)
        Dim XlsWork As New ExcelWork
        ' This is checked here so that a failed read shows up before the line or text lists are
        ' compared.
        Assert.Equal(RETOK, XlsWork.ExcelIn())
        Return XlsWork
    End Function

    Private Function Lines(XlsWork As ExcelWork) As String()
        ' Only the first MakeLineNum entries of the shared MakeLine array belong to this read.
        ' Coordinates are in mm, with Y growing downward, rounded to two places.
        Return MakeLine.Take(XlsWork.MakeLineNum).Select(Function(l) $"lt{l.LineStyle} {l.Thickness} {Math.Round(l.StPoint.ptX, 2)} {Math.Round(l.StPoint.ptY, 2)} {Math.Round(l.EnPoint.ptX, 2)} {Math.Round(l.EnPoint.ptY, 2)}").ToArray()
    End Function

    Private Function Texts(XlsWork As ExcelWork) As String()
        Return MakeText.Take(XlsWork.MakeStrNum).Select(Function(t) $"{t.Contains} {t.VerticalSwitch} {t.HolizonPstType} {t.VertiPstType} {Math.Round(t.Axis.ptX, 2)} {Math.Round(t.Axis.ptY, 2)}").ToArray()
    End Function

    '線種・太さがJwwの線種と太さ１～４になり、罫線なしは描かない
    <Fact>
    Public Sub BorderStylesAndWeights()
        Dim styles() As XLBorderStyleValues = {XLBorderStyleValues.Hair, XLBorderStyleValues.Dotted, XLBorderStyleValues.Dashed,
            XLBorderStyleValues.DashDot, XLBorderStyleValues.DashDotDot, XLBorderStyleValues.Double, XLBorderStyleValues.SlantDashDot,
            XLBorderStyleValues.Medium, XLBorderStyleValues.Thick, XLBorderStyleValues.None}
        Dim XlsWork As ExcelWork = ReadBook("A1", "J1",
            Sub(sheet)
                For i As Integer = 0 To 9
                    sheet.Cell(1, i + 1).Style.Border.TopBorder = styles(i)
                Next
            End Sub)
        ' Ten top borders give nine lines because None is skipped. Hairline, thin, medium and
        ' thick become thickness 1 to 4. Double is read as continuous and thick, so it gives "lt1
        ' 4" just like Thick.
        Assert.Equal({"lt1 1 0 0 21 0", "lt3 2 21 0 42 0", "lt4 2 42 0 63 0", "lt6 2 63 0 84 0", "lt8 2 84 0 105 0",
            "lt1 4 105 0 126 0", "lt6 3 126 0 147 0", "lt1 3 147 0 168 0", "lt1 4 168 0 189 0"}, Lines(XlsWork))
    End Sub

    '左・中央・右 × 上・中央・下の基点。横書きは文字の下端、余白は文字高さの半分
    <Fact>
    Public Sub TextAnchors()
        StrPrptn = 1
        Dim XlsWork As ExcelWork = ReadBook("A1", "C3",
            Sub(sheet)
                Dim h() As XLAlignmentHorizontalValues = {XLAlignmentHorizontalValues.Left, XLAlignmentHorizontalValues.Center, XLAlignmentHorizontalValues.Right}
                Dim v() As XLAlignmentVerticalValues = {XLAlignmentVerticalValues.Top, XLAlignmentVerticalValues.Center, XLAlignmentVerticalValues.Bottom}
                For r As Integer = 0 To 2
                    For c As Integer = 0 To 2
                        sheet.Cell(r + 1, c + 1).Value = "字"
                        sheet.Cell(r + 1, c + 1).Style.Alignment.Horizontal = h(c)
                        sheet.Cell(r + 1, c + 1).Style.Alignment.Vertical = v(r)
                    Next
                Next
            End Sub)
        ' The horizontal types are 0, 1, 2 for left, center, right and the vertical types are 3,
        ' 2, 1 for top, center, bottom. For example, the center of column B is (21+42)/2 = 31.5. A
        ' top anchor sits at 1.75 margin + 3.5 height = 5.25, because Y marks the text's bottom
        ' edge.
        Assert.Equal({"字 False 0 3 1.75 5.25", "字 False 1 3 31.5 5.25", "字 False 2 3 61.25 5.25",
            "字 False 0 2 1.75 22.75", "字 False 1 2 31.5 22.75", "字 False 2 2 61.25 22.75",
            "字 False 0 1 1.75 40.25", "字 False 1 1 31.5 40.25", "字 False 2 1 61.25 40.25"}, Texts(XlsWork))
    End Sub

    '縦書きは文字幅（高さ×StrPrptn）の分だけ左へ、インデントは１段で文字高さの半分（縦書きは×StrPrptn）
    <Fact>
    Public Sub VerticalTextAndIndent()
        StrPrptn = 2
        Dim XlsWork As ExcelWork = ReadBook("A1", "E1",
            Sub(sheet)
                sheet.Range("A1:E1").Value = "字"
                sheet.Range("A1:C1").Style.Alignment.TextRotation = 255
                sheet.Cell("A1").Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Center).Alignment.Vertical = XLAlignmentVerticalValues.Center
                sheet.Cell("B1").Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Right).Alignment.SetVertical(XLAlignmentVerticalValues.Top).Alignment.Indent = 2
                sheet.Cell("C1").Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Left).Alignment.Indent = 2
                sheet.Cell("D1").Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Left).Alignment.Indent = 2
                sheet.Cell("E1").Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Right).Alignment.Indent = 2
            End Sub)
        ' The horizontal cells D1 and E1 land 7 mm inside their column edges (63+7 = 70, 105−7 =
        ' 98) and 1.75 mm above the bottom of row 1 (14−1.75 = 12.25).
        Assert.Equal({"字 True 1 2 7 7", "字 True 2 3 31.5 8.75", "字 True 0 1 45.5 5.25",
            "字 False 0 1 70 12.25", "字 False 2 1 98 12.25"}, Texts(XlsWork))
    End Sub

    '結合セルは内側の辺を描かず、文字は結合範囲の中央に置く。斜線は範囲の角から角へ
    <Fact>
    Public Sub MergedAreaAndDiagonals()
        StrPrptn = 1
        Dim XlsWork As ExcelWork = ReadBook("A1", "C2",
            Sub(sheet)
                With sheet.Range("A1:B2").Merge()
                    .Value = "合計"
                    .Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Center).Alignment.Vertical = XLAlignmentVerticalValues.Center
                    .Style.Border.SetDiagonalUp().Border.DiagonalBorder = XLBorderStyleValues.Thin
                End With
                sheet.Cell("C1").Style.Border.SetDiagonalDown().Border.DiagonalBorder = XLBorderStyleValues.Thick
                sheet.Range("A1:C2").Style.Border.SetOutsideBorder(XLBorderStyleValues.Thin).Border.InsideBorder = XLBorderStyleValues.Thin
            End Sub)
        ' Only one text comes out for the merged block, centered on A1:B2: x = 42/2 = 21 and y =
        ' 28/2 + 3.5/2 = 15.75.
        Assert.Equal({"合計 False 1 2 21 15.75"}, Texts(XlsWork))
        ' No line runs along x = 21 or y = 14 inside A1:B2. The up diagonal spans the whole area
        ' from (0,28) to (42,0), and C1's thick down diagonal has weight 4.
        Assert.Equal({"lt1 2 0 0 21 0", "lt1 2 0 0 0 14", "lt1 2 0 28 42 0", "lt1 2 21 0 42 0",
            "lt1 2 42 0 63 0", "lt1 2 42 0 42 14", "lt1 4 42 0 63 14", "lt1 2 63 0 63 14",
            "lt1 2 0 14 0 28", "lt1 2 42 14 63 14", "lt1 2 42 14 42 28", "lt1 2 63 14 63 28",
            "lt1 2 0 28 21 28", "lt1 2 21 28 42 28", "lt1 2 42 28 63 28"}, Lines(XlsWork))
    End Sub

    '誤ったセル番地・無いブックでは RETERR と ErrFlg を返し、TextOut は jwc_temp.txt を書き換えない
    <Fact>
    Public Sub BadAddressOrBookStopsTheOutput()
        NewFolder()
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "jwc_temp.txt"), sFilePathJ)
        Dim before As String = IO.File.ReadAllText(sFilePathJ)
        Dim TxtWork As New TextWork(sFilePathJ, sFilePathD)
        TxtWork.TextIn()
        FileName = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "無い.xlsx")
        SheetName = "無い"
        EndCellName = "B2"
        ' "A1B2" fails on the address and "A1" fails on the missing book. ErrFlg is reset on each
        ' pass, so the second case shows that ExcelIn sets it again itself.
        For Each cell As String In {"A1B2", "A1"}
            ErrFlg = 0
            StartCellName = cell
            Using ans As New Answer("OK")
                Assert.Equal(RETERR, New ExcelWork().ExcelIn())
                Assert.Equal({"エラー"}, ans.Captions)
            End Using
            Assert.Equal(RETERR, ErrFlg)
            TxtWork.TextOut()
            ' The sample file read by TextIn must keep exactly the same text after a failed read.
            Assert.Equal(before, IO.File.ReadAllText(sFilePathJ))
        Next
    End Sub

    '２文字の列、数値でない行、A～Z以外の文字
    <Fact>
    Public Sub CellAddresses()
        ' Columns count A = 1 in base 26, so AB = 1×26+2 = 28 and AC = 29. The result is column,
        ' row, column, row.
        Assert.Equal({28, 3, 29, 12}, ExcelWork.ABCtoNum("AB3", "AC12"))
        Using ans As New Answer("OK")
            ' A row part with trailing non-digits gives Nothing and one error box.
            Assert.Null(ExcelWork.ABCtoNum("B3x", "C4"))
            Assert.Equal({"エラー"}, ans.Captions)
        End Using
        ' A character outside A–Z makes the whole value 0 rather than a partial count.
        Assert.Equal(0L, ExcelWork.FromBase26("A1"))
    End Sub

End Class
