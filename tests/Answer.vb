''' <summary>
''' 表示されるメッセージボックスに、順に指定のボタン（Yes/No/OK）で答え、その見出しを記録する。
''' </summary>
Friend Class Answer
    Implements IDisposable
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, so it still fires while a modal message box
    ''' runs its own message loop.
    ''' </summary>
    Private WithEvents Tmr As New Timer With {.Interval = 50}
    Private ReadOnly Replies() As String
    Public ReadOnly Captions As New List(Of String)

    Public Sub New(ParamArray Replies() As String)
        Me.Replies = Replies
        Tmr.Start()
    End Sub

    Private Sub Tmr_Tick(sender As Object, e As EventArgs) Handles Tmr.Tick
        'プログラムのフォームでないものがメッセージボックス。答えのボタンが無いとき（答え尽くしたあとも）は
        '閉じて見出しだけを記録し、待ち続けずに見出しの比較で失敗させる
        For Each frm As Form In Application.OpenForms
            If frm.GetType().Assembly Is GetType(Form2).Assembly Then Continue For
            ' Captions counts the boxes already handled, so the nth box gets Replies(n). For
            ' example, New Answer("Yes", "OK") answers Yes and then OK, and a third box is closed
            ' with its caption still recorded.
            Dim Reply As String = If(Captions.Count < Replies.Length, Replies(Captions.Count), "")
            Captions.Add(frm.Text)
            Dim Btn As Button = frm.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = Reply)
            If Btn Is Nothing Then frm.Close() Else Btn.PerformClick()
            ' At most one box is handled per tick, which keeps the replies in order.
            Return
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping the timer ends the answering, so a Using block bounds which boxes get answered.
        Tmr.Dispose()
    End Sub
End Class

''' <summary>
''' 作業フォルダを一時フォルダにし、Hairetsu のファイルパスをそこに向ける。
''' </summary>
Friend Module Work
    Public Function NewFolder() As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(dir)
        sFilePathJ = IO.Path.Combine(dir, "jwc_temp.txt")
        sFilePathD = IO.Path.Combine(dir, "DATA.ini")
        sFilePathD3 = IO.Path.Combine(dir, "DATA3.ini")
        sFilePathD4 = IO.Path.Combine(dir, "DATA4.ini")
        ' This clears an error flag left by an earlier test, since TextOut skips writing while the
        ' flag is set.
        ErrFlg = 0
        Return dir
    End Function

    '新しい作業フォルダのブック「表.xlsx」にシート「表」を作って書き、StartCell:EndCell を読む範囲にする
    Public Sub WriteBook(StartCell As String, EndCell As String, Fill As Action(Of ClosedXML.Excel.IXLWorksheet))
        ' These are the globals that Program.Main fills from its dialogs, so ExcelIn reads this
        ' book.
        FileName = IO.Path.Combine(NewFolder(), "表.xlsx")
        Using book As New ClosedXML.Excel.XLWorkbook()
            Fill(book.AddWorksheet("表"))
            book.SaveAs(FileName)
        End Using
        SheetName = "表"
        StartCellName = StartCell
        EndCellName = EndCell
    End Sub

    Public Function Click(frm As Form, Name As String) As Form
        ' This throws if no control has that name. Returning the form lets calls be chained.
        CType(frm.Controls.Find(Name, True)(0), Button).PerformClick()
        Return frm
    End Function

    Public Function Box(frm As Form, Name As String) As TextBox
        Return CType(frm.Controls.Find(Name, True)(0), TextBox)
    End Function
End Module
