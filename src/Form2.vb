''' <summary>
''' Load fills the boxes from D3. Button3 and Button4 keep one three-line record per sheet in D4:
''' name, top-left cell, bottom-right cell.
''' </summary>
Public Class Form2
    ''' <summary>
    ''' Set to 1 after the user confirms cancel, otherwise 0 for a new instance.
    ''' </summary>
    Private _Cancelflg As Integer        'キャンセルフラグ
    '***** プロパティ処理 *****
    Public Property Cancelflg() As Integer      'Form1へのForm2のデータの受渡し
        Get
            Return _Cancelflg
        End Get
        Set(value As Integer)
            _Cancelflg = value
        End Set
    End Property
    '***** Formのロード時の初期値 *****
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '                                               'D3.txt：Form2（表の選択）で入力されたExcel上のシート名・セル番地を書込む　①シート名　２：左上セル　３：右下セル
        sArrayD3 = IO.File.ReadAllLines(sFilePathD3, System.Text.Encoding.Default)
        ' Pads or trims the lines read from D3 to exactly three. Missing lines become Nothing,
        ' which compares equal to "" below, so an empty or short file falls back to the defaults.
        ' Lines after the third are dropped.
        ReDim Preserve sArrayD3(2)                      'アレイの要素数を変える(3要素に変更)
        If sArrayD3(0) = "" Then                        'シート名称が記録されていない場合
            TextBox1.Text = "Sheet1"                    '   初期表示としてSheet1と表示する
        Else                                            'シート名称を取得した場合
            TextBox1.Text = sArrayD3(0)                 '   シート名を表示する
        End If
        If sArrayD3(1) = "" Then                        '左上セル番地が記録されていない場合
            TextBox2.Text = "A1"                        '   初期表示としてA1と表示する
        Else                                            '左上セル番地を取得した場合
            TextBox2.Text = sArrayD3(1)                 '   左上セル番地を表示する
        End If
        If sArrayD3(2) = "" Then                        '右下セル番地が記録されていない場合
            TextBox3.Text = ""                          '   初期表示を空白として表示する
        Else                                            '右下セル番地を取得した場合
            TextBox3.Text = sArrayD3(2)                 '   右下セル番地を表示する
        End If
        Me.ActiveControl = TextBox1                     '初期フォーカスをTextBox1に置く
    End Sub
    '***** 確認ボタンをクリックしたとき *****
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim stf(2) As Integer                           '（表の選択）の入力のチェックフラグ
        '*(シート名)       'シート名称の入力チェックを行う（未入力の時はエラー）
        stf(0) = 0
        ' The three checks run one after another without stopping. Several messages can appear in
        ' one click, and focus ends on the last empty box.
        If TextBox1.Text = "" Then                      'シート名称が未入力の場合
            MessageBox.Show("シート名を入力して下さい。", "注意")
            Me.ActiveControl = TextBox1                 '     初期フォーカスをtextbox1に置く
        Else
            stf(0) = 1                                  'シート名称入力がOKの場合
        End If
        '*(左上セル)       '左上セル番地の入力チェックを行う（未入力の時はエラー）
        stf(1) = 0
        Dim s As String = TextBox2.Text '取得した文字列
        ' Only the first character (must be a letter) and the last character (must be a digit) are
        ' checked. "A1" and "AB12" both pass, and the middle is not looked at.
        Dim l As String = Strings.Left(s, 1)            '左上セル列名
        Dim r As String = Strings.Right(s, 1)           '左上セル行名
        Dim data As Integer
        If TextBox2.Text = "" Then                      '左上セル番地が未入力の場合
            MessageBox.Show("セル番地を入力して下さい。", "注意")
            Me.ActiveControl = TextBox2                 '     初期フォーカスをtextbox2に置く
        ElseIf Integer.TryParse(r, data) = False Then   'セル行名が数値でない場合（数値の場合True）
            MessageBox.Show("セル番地が正しくありません。" _
                            + vbCrLf + "アルファベットと数字で入力して下さい。", "注意")
        ElseIf Char.IsLetter(CChar(l)) = False Then     'セル列名が文字でない場合（アルファベットのときTrue）
            MessageBox.Show("セル番地が正しくありません。" _
                            + vbCrLf + "アルファベットと数字で入力して下さい。", "注意")
        Else
            stf(1) = 1                                  '左上セル入力がOKの場合
        End If
        '*(右下セル)       '右下セル番地の入力チェックを行う（未入力の時はエラー）
        s = TextBox3.Text
        l = Strings.Left(s, 1)                          '右下セル列名
        r = Strings.Right(s, 1)                         '右下セル行名
        If TextBox3.Text = "" Then                      '右下セル番地が未入力の場合
            MessageBox.Show("セル番地を入力して下さい。", "注意")
            Me.ActiveControl = TextBox3                 '     初期フォーカスをtextbox3に置く
        ElseIf Integer.TryParse(r, data) = False Then   'セル行名が数値でない場合（数値の場合True）
            MessageBox.Show("セル番地が正しくありません。" _
                            + vbCrLf + "アルファベットと数字で入力して下さい。", "注意")
        ElseIf Char.IsLetter(CChar(l)) = False Then     'セル列名が文字でない場合（アルファベットのときTrue）
            MessageBox.Show("セル番地が正しくありません。" _
                            + vbCrLf + "アルファベットと数字で入力して下さい。", "注意")
        Else
            stf(2) = 1
            '右下セル入力がOKの場合
        End If
        '*(以上データの入力可)     'form1にデータを渡す
        If stf(0) = 1 And stf(1) = 1 And stf(2) = 1 Then 'データが全てOKな場合
            Me.Close()
        End If
    End Sub
    '***** キャンセルボタンをクリックしたとき *****
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' On No the dialog stays open and the entries are kept.
        If MessageBox.Show("作業を中止します。宜しいですか?", "中止確認", MessageBoxButtons.YesNo,
                           MessageBoxIcon.Question) = DialogResult.Yes Then
            Cancelflg = 1
            Me.Close()                                  'フォームを閉じる
        End If
    End Sub
    '空白部分なので処理なし
    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub
    '***** 範囲記録ボタンをクリックしたとき *****
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Doneflg records the outcome. 0 means no match, 1 means a match whose overwrite was
        ' declined, and 2 means the array was changed. Only 2 writes the file, so declining leaves
        ' the file untouched.
        Dim Doneflg As Integer
        Dim ub As Integer
        Dim stf(2) As Integer           'フラグ
        Dim fd As String                'フォーカス表示用
        Dim shname As String            'シート名スメモリー
        Dim hidari As String            '左上表範囲スメモリー
        Dim migi As String              '右下表範囲スメモリー
        '***** 入力チェックを行う *****
        '*(シート名)                     'シート名称が未入力の場合　エラーチェック
        stf(0) = 0
        If TextBox1.Text = "" Then                      'シート名称が未入力の場合
            MessageBox.Show("シート名を入力して下さい。", "注意")
            Me.ActiveControl = TextBox1                 '     初期フォーカスをtextbox1に置く
        Else
            shname = TextBox1.Text
            stf(0) = 1                                  'シート名称入力がOKの場合
        End If
        '*(左上セル)                     '左上位置番地　エラーチェック
        stf(1) = 0
        fd = TextBox2.Text '取得した文字列
        ' Same first and last character checks as in Button1_Click.
        Dim l As String = Strings.Left(fd, 1)            '左上セル列名
        Dim r As String = Strings.Right(fd, 1)           '左上セル行名
        Dim data As Integer
        If TextBox2.Text = "" Then                      '左上セル番地が未入力の場合
            MessageBox.Show("セル番地を入力して下さい。", "注意")
            Me.ActiveControl = TextBox2                 '     初期フォーカスをtextbox2に置く
        ElseIf Integer.TryParse(r, data) = False Then   'セル行名が数値でない場合（数値の場合True）
            MessageBox.Show("セル番地が正しくありません。" _
                            + vbCrLf + "アルファベットと数字で入力して下さい。", "注意")
        ElseIf Char.IsLetter(CChar(l)) = False Then     'セル列名が文字でない場合（アルファベットのときTrue）
            MessageBox.Show("セル番地が正しくありません。" _
                            + vbCrLf + "アルファベットと数字で入力して下さい。", "注意")
        Else
            stf(1) = 1
            hidari = fd                                  '左上セル入力がOKの場合
        End If
        '*(右下セル)　                    '右下位置番地　エラーチェック
        fd = TextBox3.Text
        l = Strings.Left(fd, 1)                          '右下セル列名
        r = Strings.Right(fd, 1)                         '右下セル行名
        If TextBox3.Text = "" Then                      '右下セル番地が未入力の場合
            MessageBox.Show("セル番地を入力して下さい。", "注意")
            Me.ActiveControl = TextBox3                 '     初期フォーカスをtextbox3に置く
        ElseIf Integer.TryParse(r, data) = False Then   'セル行名が数値でない場合（数値の場合True）
            MessageBox.Show("セル番地が正しくありません。" _
                            + vbCrLf + "アルファベットと数字で入力して下さい。", "注意")
        ElseIf Char.IsLetter(CChar(l)) = False Then     'セル列名が文字でない場合（アルファベットのときTrue）
            MessageBox.Show("セル番地が正しくありません。" _
                            + vbCrLf + "アルファベットと数字で入力して下さい。", "注意")
        Else
            stf(2) = 1                                  '右下セル入力がOKの場合
            migi = fd
        End If
        '***** すべての入力が完了している場合 *****
        If stf(0) = 1 And stf(1) = 1 And stf(2) = 1 Then 'データが全てOKな場合　次の処理へ
            Dim i, flg As Integer
            sArrayD4 = IO.File.ReadAllLines(sFilePathD4, System.Text.Encoding.Default)   'データの読込み
            ub = UBound(sArrayD4, 1)                    'アレイサイズを獲得
            If ub > -1 Then                             'アレイ内に既存のデータがある場合
                ' Only every third line, the sheet name of a record, is compared. The loop keeps
                ' going after a match, so each record with that name asks separately.
                For i = 0 To ub Step 3                  '*指定された要素数分、大きさ確保
                    '*シート名が一致した場合、変更項目を修正する
                    fd = sArrayD4(i)                    'シート名のデータを読み込む
                    If fd = shname Then                 '指定されたシート名が既存にある場合
                        Doneflg = 1                         'データが既に存在する
                        flg = MessageBox.Show("同一のシート名が見つかりました。" _
                                    + vbCrLf + "上書きしますか？", "確認",
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If flg = DialogResult.Yes Then  '上書する場合
                            sArrayD4(i + 1) = hidari        '           左上表範囲をメモリーに記録
                            sArrayD4(i + 2) = migi          '           右下表範囲をメモリーに保存
                            Doneflg = 2                     '           完了フラグに２をセット
                        End If
                    End If
                Next
                If Doneflg = 0 Then                     'データが存在しない場合
                    ' Appends one three-line record after the last index. Example: 3 existing
                    ' lines (ub = 2) grow to 6, with the new record at indexes 3 to 5.
                    ReDim Preserve sArrayD4(ub + 3)         '       指定された要素数分、大きさを確保
                    sArrayD4(ub + 1) = shname               '       シート名をメモリーに記録
                    sArrayD4(ub + 1 + 1) = hidari           '       左上表範囲をメモリーに記録
                    sArrayD4(ub + 1 + 2) = migi             '       右下表範囲をメモリーに記録
                    Doneflg = 2                             '       完了フラグに２をセット
                End If
            Else                                        'アレイ内に数値がない場合
                ' An empty file gives ub = -1, so the array is built fresh as a single record.
                ReDim sArrayD4(2)                       '       要素を作る
                sArrayD4(0) = shname                    '       シート名をメモリーに記録
                sArrayD4(1) = hidari                    '       左上表範囲をメモリーに記録
                sArrayD4(2) = migi                      '       右下表範囲をメモリーに記録
                Doneflg = 2                             '       完了フラグに２をセット
            End If
            If Doneflg = 2 Then                         '完了フラグが２になっていればファイル書込実行
                MessageBox.Show("範囲を記録しました。", "通知")
                ' Rewrites the whole file from the array, one element per line.
                IO.File.WriteAllLines(sFilePathD4, sArrayD4, System.Text.Encoding.Default)
            End If
        End If
    End Sub
    '***** 範囲読込ボタンをクリックしたとき *****
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim i, ub As Integer
        Dim flg As Integer = 0
        Dim hs, ms, sname As String
        '*シート名未記入のエラー検査
        If TextBox1.Text = "" Then                      'シート名称が未入力の場合
            MessageBox.Show("シート名を入力して下さい。", "注意")
            Me.ActiveControl = TextBox1                 '     初期フォーカスをtextbox1に置く
            Exit Sub
        End If
        '*シート名と一致するデータを探し読み込む
        sname = TextBox1.Text                           '指定シート名称取得
        '                                               'D4.txt：テーブルを選びデータを取得できる
        sArrayD4 = IO.File.ReadAllLines(sFilePathD4, System.Text.Encoding.Default)   'D4.txtファイルの読込み
        ub = UBound(sArrayD4, 1)                        'アレイサイズを獲得
        ' ub > -1 means the file has at least one line.
        If ub > -1 Then                                 'アレイサイズが１以上の場合
            'シート名が同じ場合、範囲を表示し一致フラグをたてる
            For i = 0 To ub Step 3                  '*指定された要素数分、大きさ確保
                '*シート名が一致した場合、変更項目を修正する
                If sArrayD4(i) = sname Then         '指定されたシート名がある場合
                    ' When the file ends inside the record, this grows the array so
                    ' that i + 1 and i + 2 exist. The added entries are Nothing and show as empty
                    ' boxes. It also drops every later record from sArrayD4 in memory, while the
                    ' file stays as it was. Example: 4 lines with the name at index 3 give 6
                    ' elements, with indexes 4 and 5 empty.
                    ReDim Preserve sArrayD4(i + 2)
                    hs = sArrayD4(i + 1)            '表の左上範囲のデータを獲得
                    ms = sArrayD4(i + 2)            '表の右下範囲のデータを獲得
                    TextBox2.Text = hs              '左上位置フォームに表示
                    TextBox3.Text = ms              '右下位置フォームに表示
                    flg = 1
                    Exit For
                End If
            Next
            If flg = 0 Then                         'シート名が記録されていない場合
                MessageBox.Show("範囲は記録されていません。", "通知", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            MessageBox.Show("範囲は記録されていません。", "通知", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub
End Class
