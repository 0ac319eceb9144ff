Imports Xunit

''' <summary>
''' Form2（表の選択）と Form9（印刷時の縮尺）の入力と記録の規則。
''' </summary>
Public Class FormTests

    Private Function D4() As String()
        ' DATA4.ini holds one record per three lines: sheet name, start cell and end cell.
        Return IO.File.ReadAllLines(sFilePathD4, Text.Encoding.Default)
    End Function

    '行が数字で終わらない番地、列が文字で始まらない番地をそれぞれ知らせ、閉じない
    <Fact>
    Public Sub Form2RefusesCellAddresses()
        NewFolder()
        ' Both preloaded addresses are bad, so two warnings are expected and the form stays open.
        IO.File.WriteAllLines(sFilePathD3, {"表", "1A", "11"})
        Using frm As New Form2, ans As New Answer("OK", "OK")
            frm.Show()
            Click(frm, "Button1")
            Assert.Equal({"注意", "注意"}, ans.Captions)
            Assert.False(frm.IsDisposed)
        End Using
    End Sub

    '同じシート名の範囲は確かめてから上書きし、断れば DATA4.ini はそのまま。別のシートは後ろに足す
    <Fact>
    Public Sub Form2RecordsRanges()
        NewFolder()
        IO.File.WriteAllLines(sFilePathD3, {"表", "C3", "D4"})
        IO.File.WriteAllLines(sFilePathD4, {"表", "A1", "B2"}, Text.Encoding.Default)
        Using frm As New Form2
            frm.Show()
            Using ans As New Answer("No")
                ' Button3 records the range. Answering No to the overwrite question leaves the
                ' file untouched.
                Click(frm, "Button3")
                Assert.Equal({"確認"}, ans.Captions)
            End Using
            Assert.Equal({"表", "A1", "B2"}, D4())
            Using ans As New Answer("Yes", "OK")
                Click(frm, "Button3")
                Assert.Equal({"確認", "通知"}, ans.Captions)
            End Using
            ' The existing record for 表 is replaced in place rather than appended.
            Assert.Equal({"表", "C3", "D4"}, D4())
            Box(frm, "TextBox1").Text = "他"
            Using ans As New Answer("OK")
                Click(frm, "Button3")
            End Using
            ' A different sheet name adds a new three-line record at the end.
            Assert.Equal({"表", "C3", "D4", "他", "C3", "D4"}, D4())
        End Using
    End Sub

    '範囲の記録が無いシートでは知らせ、範囲の欄はそのまま（DATA4.ini が空のときも）
    <Fact>
    Public Sub Form2ReadsNoRangeForAnUnrecordedSheet()
        For Each recorded As String() In {New String() {"表", "A1", "B2"}, New String() {}}
            NewFolder()
            IO.File.WriteAllLines(sFilePathD3, {"他", "C3", "D4"})
            ' This runs once with a record for another sheet and once with an empty file, so
            ' Button4 must cope with both.
            IO.File.WriteAllLines(sFilePathD4, recorded, Text.Encoding.Default)
            Using frm As New Form2, ans As New Answer("OK")
                frm.Show()
                Click(frm, "Button4")
                Assert.Equal({"通知"}, ans.Captions)
                ' The range boxes keep the values preloaded from DATA3.ini.
                Assert.Equal({"C3", "D4"}, {Box(frm, "TextBox2").Text, Box(frm, "TextBox3").Text})
            End Using
        Next
    End Sub

    '0 や数値でない縮尺は知らせ、閉じない
    <Fact>
    Public Sub Form9RefusesScale()
        NewFolder()
        IO.File.WriteAllText(sFilePathD, "")
        Using frm As New Form9
            frm.Show()
            ' "0" would make Program's 1/scale divide by zero, and a non-number such as "縮尺" gives
            ' Val 0 as well.
            For Each scl As String In {"0", "縮尺"}
                frm.TextBox1.Text = scl
                Using ans As New Answer("OK")
                    Click(frm, "Button1")
                    Assert.Equal({"注意"}, ans.Captions)
                End Using
                Assert.False(frm.IsDisposed)
            Next
        End Using
    End Sub

End Class
