Imports System.IO
Imports System.Text

''' <summary>
''' 起動処理。引数なし（Jw_cadの外部変形）なら jwc_temp.txt に、引数 /acad なら起動中のAutoCADに表を書き出す。
''' </summary>
Module Program

    ''' <summary>
    ''' Windows Forms file dialogs need a single-threaded apartment.
    ''' </summary>
    <STAThread>
    Public Sub Main(ByVal CmdArgs() As String)
        ' The match is exact, so "/ACAD", or "/acad" given only as a later argument, leaves Main
        ' in Jw_cad mode.
        Dim AcadFlg As Boolean = CmdArgs.Length > 0 AndAlso CmdArgs(0) = "/acad"
        Dim TxtWork As New TextWork(sFilePathJ, sFilePathD)
        Dim i As Integer

        Application.EnableVisualStyles()

        '初期設定値の読み込み（文字の縮尺，文字色，線の太さ１～４の線色）
        sArrayI = File.ReadAllLines(sFilePathI, Encoding.Default)
        ' The settings file must have at least six lines: scale, color and four weights. Val turns
        ' a non-numeric line into 0 instead of failing.
        StrPrptn = Val(sArrayI(0))
        StrClrSet = Val(sArrayI(1))
        For i = 0 To 3
            WgtCng(i) = Val(sArrayI(i + 2))
        Next

        'Jw_cadの書き出したデータの読み込み
        If AcadFlg = False Then
            TxtWork.TextIn()
            ' The Jw_cad data must be read before ExcelIn and TextOut run. On an error Main
            ' returns, so nothing further is written.
            If ErrFlg = RETERR Then Exit Sub
        End If

        'Excelファイルの選択
        Dim dlgOpen As New OpenFileDialog With {.Filter = "Excelファイル (*.xlsx)|*.xlsx"}
        If dlgOpen.ShowDialog() <> DialogResult.OK Then Exit Sub
        FileName = dlgOpen.FileName

        '表の選択
        Dim frmDialog2 As New Form2
        frmDialog2.ShowDialog()
        If frmDialog2.Cancelflg = 1 Then Exit Sub
        SheetName = frmDialog2.TextBox1.Text
        StartCellName = frmDialog2.TextBox2.Text
        EndCellName = frmDialog2.TextBox3.Text
        ' This is saved so that the table dialog on the next run opens with this sheet and range.
        File.WriteAllLines(sFilePathD3, {SheetName, StartCellName, EndCellName}, Encoding.Default)

        '印刷時の縮尺
        If AcadFlg = True Then
            Dim frmDialog9 As New Form9
            frmDialog9.ShowDialog()
            If frmDialog9.Cancelflg = 1 Then Exit Sub
            File.WriteAllLines(sFilePathD, {frmDialog9.TextBox1.Text}, Encoding.Default)
            ' Form9 refuses 0 and non-numbers, so this division always has a divisor. A scale of
            ' 100 gives an AcadScl of 0.01.
            AcadScl = 1 / Val(frmDialog9.TextBox1.Text)
        End If

        Dim XlsWork As New ExcelWork
        XlsWork.ExcelIn()
        If AcadFlg = True Then
            TxtWork.AcadOut()
        Else
            TxtWork.TextOut()
        End If
    End Sub

End Module
