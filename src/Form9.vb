''' <summary>
''' Shows a prompt for a positive number, prefilled from the first line of sFilePathD. Button1
''' closes only when Val of the text is above 0, so blank or non-numeric input is rejected. Button2
''' closes only after a Yes confirmation and sets Cancelflg to 1.
''' </summary>
Public Class Form9

    'キャンセルフラグ
    Public Property Cancelflg As Integer

    Private Sub Form9_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '初期描画設定値
        sArrayD = System.IO.File.ReadAllLines(sFilePathD, System.Text.Encoding.Default)

        ' Keeps only the first line. An empty file leaves one Nothing element, which equals ""
        ' here and so selects the default 100.
        ReDim Preserve sArrayD(0)
        If sArrayD(0) = "" Then
            TextBox1.Text = 100
            Exit Sub
        End If

        TextBox1.Text = sArrayD(0)

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If Val(TextBox1.Text) <= 0 Then
            MessageBox.Show("0より大きい数値を入力して下さい。", "注意")
            Me.ActiveControl = TextBox1
            Exit Sub
        End If

        Me.Close()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        'キャンセル確認
        Dim myResult As DialogResult =
            MessageBox.Show("作業を中止します。宜しいですか?",
                            "中止確認",
                            MessageBoxButtons.YesNo,
                            MessageBoxIcon.Question)
        '何が選択されたか調べる 
        If myResult = DialogResult.Yes Then
            Cancelflg = 1
            Me.Close()
        End If

    End Sub

End Class
