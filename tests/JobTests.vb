Imports ClosedXML.Excel
Imports Xunit

''' <summary>
''' 仕事ごとに一つ、起動処理（Program.Main）と同じつなぎ方で通すテスト。
''' </summary>
Public Class JobTests

    '列Aを10文字、行1を20ptにし、A1に「品名」、A1:B2に細線の格子
    Private Sub Grid(sheet As IXLWorksheet)
        ' Column A is trunc(10×7+0.5) = 70 px, plus 5 is 75 px, and ×0.75 gives 56.25 pt. The
        ' untouched column B (8.43) comes to 64 px = 48 pt, and row 2 keeps 15 pt.
        sheet.Column(1).Width = 10
        sheet.Row(1).Height = 20
        sheet.Cell("A1").Value = "品名"
        sheet.Range("A1:B2").Style.Border.OutsideBorder = XLBorderStyleValues.Thin
        sheet.Range("A1:B2").Style.Border.InsideBorder = XLBorderStyleValues.Thin
    End Sub

    <Fact>
    Public Sub Job1_TableIntoJwwDrawing()
        WriteBook("A1", "B2", Sub(sheet)
                                  Grid(sheet)
                                  sheet.Cell("B1").Value = "数量"
                                  sheet.Range("A2:B2").Merge().Value = "合計"
                                  sheet.Range("A2:B2").Style.Border.BottomBorder = XLBorderStyleValues.Thick
                              End Sub)
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "jwc_temp.txt"), sFilePathJ)
        StrPrptn = 1
        StrClrSet = 0
        ' With this identity table, a line of thickness n is written with color lcn, so thin
        ' borders give lc2 and the thick bottom gives lc4.
        WgtCng = {1, 2, 3, 4}

        Dim TxtWork As New TextWork(sFilePathJ, sFilePathD)
        ' TextIn reads the sample file before ExcelIn and TextOut run, in the same order as
        ' Program.Main.
        TxtWork.TextIn()
        Assert.Equal(RETOK, New ExcelWork().ExcelIn())
        TxtWork.TextOut()

        '列Aは10文字=56.25pt、列Bは8.43文字=48pt、行1は20pt、行2は15pt。0.35mm/pt、尺度100
        Dim lines() As String = IO.File.ReadAllLines(sFilePathJ, Text.Encoding.Default)
        ' Scale 100 turns mm into these units: column A is 56.25×0.35 = 19.6875 mm → 1968.75, and
        ' row 1 is 20×0.35 = 7 mm → −700. The 11-pt default text is 3.85 mm, so the left margin is
        ' 1.925 mm → 192.5 and the bottom-anchored 品名 sits at −(700−192.5) = −507.5. Row 2 has no
        ' line at x = 1968.75 because A2:B2 is merged.
        Assert.Equal({"lg0", "hs 100 100 100 100 100 100 100 100 100 100 100 100 100 100 100 100",
            "hcw 2 2.5 3 4 5 6 7 8 10 3", "hch 2 2.5 3 4 5 6 7 8 10 3", "hcd 0 0 0.5 0.5 0.5 0.5 1 1 1 0",
            "hcc      1      1      1      2      2      2      3      3      4      1", "lc1", "cn3",
            "cn0 3.85 3.85 0.5 1", "ch 192.5 -507.5 1 0 ""品名",
            "cn0 3.85 3.85 0.5 1", "ch 2161.25 -507.5 1 0 ""数量",
            "cn0 3.85 3.85 0.5 1", "ch 192.5 -1032.5 1 0 ""合計",
            "cn0 0 0 0.5 1", "ch 0 0 1 0 """,
            "lt1", "lc2", "0 0 1968.75 0", "lt1", "lc2", "0 0 0 -700",
            "lt1", "lc2", "1968.75 0 3648.75 0", "lt1", "lc2", "1968.75 0 1968.75 -700",
            "lt1", "lc2", "3648.75 0 3648.75 -700",
            "lt1", "lc2", "0 -700 1968.75 -700", "lt1", "lc2", "0 -700 0 -1225",
            "lt1", "lc2", "1968.75 -700 3648.75 -700", "lt1", "lc2", "3648.75 -700 3648.75 -1225",
            "lt1", "lc4", "0 -1225 1968.75 -1225", "lt1", "lc4", "1968.75 -1225 3648.75 -1225",
            "#"}, lines)
    End Sub

    <Fact>
    Public Sub Job2_TableIntoRunningAutoCad()
        WriteBook("A1", "B2", Sub(sheet)
                                  Grid(sheet)
                                  sheet.Cell("A1").Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
                                  sheet.Cell("B2").Style.Border.LeftBorder = XLBorderStyleValues.Dashed
                              End Sub)
        StrPrptn = 1
        AcadScl = 1 / 50
        ' GetObject here returns the same application object on each call, so entities pile up
        ' across tests and only those after Drawn belong to this run.
        Dim ModelSpace As AutoCAD.AcadModelSpace = GetObject(, "AutoCAD.Application").ActiveDocument.ModelSpace
        Dim Drawn As Integer = ModelSpace.Entities.Count

        Dim TxtWork As New TextWork(sFilePathJ, sFilePathD)
        Assert.Equal(RETOK, New ExcelWork().ExcelIn())
        ' There is no TextIn here, matching Main's AutoCAD path.
        TxtWork.AcadOut()

        '列Aは56.25pt、列Bは48pt、行1は20pt、行2は15pt。ポイント×0.35mm÷(1/50)、Yは負。文字の高さは3.85mm÷(1/50)
        Dim Entities As IEnumerable(Of String) = ModelSpace.Entities.Skip(Drawn).Select(Function(e) String.Join(" ",
            CType(e, Object()).Select(Function(v) If(TypeOf v Is Double(), String.Join(" ", CType(v, Double())), CStr(v)))))
        ' Points ×0.35 mm ÷ (1/50) means ×17.5, so 56.25 pt → 984.375 and 20 pt → 350. The
        ' centered 品名 sits at 984.375/2 = 492.1875 and at 350 − 1.925×50 = 253.75 down, with
        ' height 3.85×50 = 192.5. Only B2's dashed left edge uses DASHED.
        Assert.Equal({"品名 492.1875 -253.75 0 192.5",
            "0 0 0 984.375 0 0 ByLayer", "0 0 0 0 -350 0 ByLayer",
            "984.375 0 0 1824.375 0 0 ByLayer", "984.375 0 0 984.375 -350 0 ByLayer", "1824.375 0 0 1824.375 -350 0 ByLayer",
            "0 -350 0 984.375 -350 0 ByLayer", "0 -350 0 0 -612.5 0 ByLayer",
            "984.375 -350 0 1824.375 -350 0 ByLayer", "984.375 -350 0 984.375 -612.5 0 DASHED", "1824.375 -350 0 1824.375 -612.5 0 ByLayer",
            "0 -612.5 0 984.375 -612.5 0 ByLayer", "984.375 -612.5 0 1824.375 -612.5 0 ByLayer"}, Entities)
    End Sub

    <Fact>
    Public Sub Job3_TableSelectionDialog()
        NewFolder()
        IO.File.WriteAllLines(sFilePathD3, {"表", "B2"})
        IO.File.WriteAllText(sFilePathD4, "")
        Using frm As New Form2, ans As New Answer("OK", "OK")
            frm.Show()
            ' DATA3.ini holds only two lines, so the end-cell box stays empty.
            Assert.Equal({"表", "B2", ""}, {Box(frm, "TextBox1").Text, Box(frm, "TextBox2").Text, Box(frm, "TextBox3").Text})
            Box(frm, "TextBox3").Text = "D5"
            Click(frm, "Button3")
            ' Recording onto an empty DATA4.ini starts the file with this first record.
            Assert.Equal({"表", "B2", "D5"}, IO.File.ReadAllLines(sFilePathD4, Text.Encoding.Default))
            Box(frm, "TextBox2").Text = ""
            Box(frm, "TextBox3").Text = ""
            Click(frm, "Button4")
            Assert.Equal({"B2", "D5"}, {Box(frm, "TextBox2").Text, Box(frm, "TextBox3").Text})
            '記録済みの範囲と同じ名のシートも、別のシートとして後ろに記録し、その範囲を読み込む
            Box(frm, "TextBox1").Text = "D5"
            Box(frm, "TextBox2").Text = "A1"
            Box(frm, "TextBox3").Text = "C3"
            Click(frm, "Button3")
            ' The first record's end cell "D5" is not taken for a sheet named "D5", so a second
            ' record is appended.
            Assert.Equal({"表", "B2", "D5", "D5", "A1", "C3"}, IO.File.ReadAllLines(sFilePathD4, Text.Encoding.Default))
            Box(frm, "TextBox2").Text = ""
            Box(frm, "TextBox3").Text = ""
            Click(frm, "Button4")
            Assert.Equal({"A1", "C3"}, {Box(frm, "TextBox2").Text, Box(frm, "TextBox3").Text})
            ' With valid addresses, Button1 closes the form without any message box.
            Click(frm, "Button1")
            Assert.True(frm.IsDisposed)
            Assert.Equal({"通知", "通知"}, ans.Captions)
        End Using
        AssertCancel(New Form2)
    End Sub

    <Fact>
    Public Sub Job4_PrintScaleDialog()
        NewFolder()
        IO.File.WriteAllText(sFilePathD, "")
        Using frm As New Form9
            frm.Show()
            ' An empty DATA.ini makes the scale box start at 100.
            Assert.Equal("100", frm.TextBox1.Text)
            Click(frm, "Button1")
            Assert.True(frm.IsDisposed)
            ' A Cancelflg of 0 lets Main go on to write the scale and set AcadScl.
            Assert.Equal(0, frm.Cancelflg)
        End Using
        AssertCancel(New Form9)
    End Sub

    'キャンセルに「はい」と答えると Cancelflg が 1 になり、フォームが閉じる
    Private Sub AssertCancel(frm As Object)
        Using ans As New Answer("Yes")
            frm.Show()
            Click(frm, "Button2")
            ' frm is declared as Object, so Show and Cancelflg are late bound and work for both
            ' Form2 and Form9.
            Assert.Equal(1, frm.Cancelflg)
            Assert.True(frm.IsDisposed)
            Assert.Equal({"中止確認"}, ans.Captions)
        End Using
    End Sub

    <Fact>
    Public Sub Job5_CellAddressArithmetic()
        ' 28 = 1×26 + 2 gives "AB", and FromBase26 turns it back into 28.
        Assert.Equal("AB", ExcelWork.ToBase26(28))
        Assert.Equal(28L, ExcelWork.FromBase26("AB"))
        Assert.Equal({2, 3, 4, 12}, ExcelWork.ABCtoNum("B3", "D12"))
    End Sub

End Class
