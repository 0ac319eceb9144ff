Imports Xunit

''' <summary>
''' TextWork：jwc_temp.txt の尺度・文字の表の読み取りと、文字・線の書き出しの規則。
''' </summary>
Public Class TextWorkTests

    Private Const HS As String = "hs 1 2 3 4 5 6 7 8 9 10 11 12 13 14 15 16"
    Private Const HCD As String = "hcd 0.1 0.2 0.3 0.4 0.5 0.6 0.7 0.8 0.9 1"
    Private Const HCC As String = "hcc      1      2      3      4      5      6      7      8      9      10"

    'lg と cn の行を変えた jwc_temp.txt を TextIn で読む
    Private Function TextIn(lg As String, cn As String) As TextWork
        NewFolder()
        IO.File.WriteAllLines(sFilePathJ, {"jwc_temp.txt", lg, HS, "hcw 2 2.5 3 4 5 6 7 8 10 3", "hch 2 2.5 3 4 5 6 7 8 10 3",
            HCD, HCC, "lc1", cn, "#", "後"}, Text.Encoding.Default)
        Dim TxtWork As New TextWork(sFilePathJ, sFilePathD)
        TxtWork.TextIn()
        Return TxtWork
    End Function

    '尺度の記号は英字なら hs の10～15番目、数字ならその番目。cn の番号で文字の寸法と色を選び、cn0 は10番目
    <Fact>
    Public Sub ScaleCodeAndTextTables()
        TextIn("lgd", "cn3")
        ' "lgd" yields 1/14 and "lg3" below yields 1/4, so both letter and digit codes index hs
        ' from zero. "cn3" picks the third hcd and hcc entries, 0.3 and 3.
        Assert.Equal({1 / 14, 0.3, 3}, {dScale, dhcd, ihcc})
        TextIn("lg3", "cn0")
        ' "cn0" falls to the tenth entries of hcd and hcc, which are 1 and 10.
        Assert.Equal({1 / 4, 1, 10}, {dScale, dhcd, ihcc})
    End Sub

    'lg も hs も無ければ知らせて ErrFlg を立てる
    <Fact>
    Public Sub TextInRefusesAFileWithoutScale()
        NewFolder()
        ' The file holds only the header and "#", with neither an lg nor an hs line.
        IO.File.WriteAllLines(sFilePathJ, {"jwc_temp.txt", "#"})
        Using ans As New Answer("OK")
            Call New TextWork(sFilePathJ, sFilePathD).TextIn()
            Assert.Equal({"読み込みエラー"}, ans.Captions)
        End Using
        ' ErrFlg must still be RETERR after the dialog is answered.
        Assert.Equal(RETERR, ErrFlg)
    End Sub

    '先頭行を除き # の前までを残し、文字は cn0 と ch/cv（中央・右・下は文字の長さで戻す）、線は lt と WgtCng の lc
    <Fact>
    Public Sub TextOutRecords()
        StrPrptn = 1
        ' Line thicknesses 1 to 4 take WgtCng elements 0 to 3, written as lc5 to lc8.
        WgtCng = {5, 6, 7, 8}
        Dim T = Function(s As String, v As Boolean, h As Integer, vt As Integer, ht As Double, y As Double) _
            New JWW_TEXT With {.Contains = s, .VerticalSwitch = v, .HolizonPstType = h, .VertiPstType = vt, .Height = ht, .Axis = New POINT With {.ptX = 10, .ptY = y}}
        Dim L = Function(w As Integer, s As String) _
            New JWW_LINE With {.Thickness = w, .LineStyle = s, .StPoint = New POINT With {.ptX = 1, .ptY = 2}, .EnPoint = New POINT With {.ptX = 3, .ptY = 4}}
        For Each clr As Integer In {0, 4}
            StrClrSet = clr
            Dim TxtWork As TextWork = TextIn("lg0", "cn0")
            MakeText = {T("AB", False, 1, 0, 2, 5), T("AB", False, 2, 0, 2, 5), T("表示", True, 0, 2, 5, 20), T("表示", True, 0, 1, 5, 20), T("表示", True, 0, 3, 5, 20)}
            ' The thickness-0 line is expected to produce no output at all.
            MakeLine = {L(1, "1"), L(2, "3"), L(3, "4"), L(4, "6"), L(1, "8"), L(0, "1")}
            TxtWork.TextOut()
            ' Colour 0 is written as 10; any other colour is written as its own value.
            Dim c As String = If(clr = 0, "10", "4")
            ' All y values are negated. Horizontal centre and right move x from 10 to 8.75 and
            ' 7.25. Vertical types 2 and 1 move y from -20 to -14.25 and -8.25, while type 3
            ' leaves it. The header line and "後" after "#" are dropped.
            Assert.Equal({"lg0", HS, "hcw 2 2.5 3 4 5 6 7 8 10 3", "hch 2 2.5 3 4 5 6 7 8 10 3", HCD, HCC, "lc1", "cn0",
                "cn0 2 2 1 " & c, "ch 8.75 -5 1 0 ""AB", "cn0 2 2 1 " & c, "ch 7.25 -5 1 0 ""AB",
                "cn0 5 5 1 " & c, "cv 10 -14.25 0 -1 ""表示", "cn0 5 5 1 " & c, "cv 10 -8.25 0 -1 ""表示", "cn0 5 5 1 " & c, "cv 10 -20 0 -1 ""表示",
                "lt1", "lc5", "1 -2 3 -4", "lt3", "lc6", "1 -2 3 -4", "lt4", "lc7", "1 -2 3 -4", "lt6", "lc8", "1 -2 3 -4", "lt8", "lc5", "1 -2 3 -4",
                "#"}, IO.File.ReadAllLines(sFilePathJ, Text.Encoding.Default))
        Next
    End Sub

End Class
