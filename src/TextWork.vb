' Reads settings from a drawing text file, then either rewrites that file with text, font and line
' records or draws the same items into a running AutoCAD session. TextIn must run first: it loads
' the file into sArrayJ and derives dScale, dhcd, ihcc, BscWght and iTxtType from the lg, hs, lc
' and cn records, or sets ErrFlg to RETERR when there is no hs record. TextOut and AcadOut both
' return at once on RETERR; otherwise they walk the MakeText and MakeLine entries, divide
' coordinates by dScale and negate Y. TextOut drops the first line, keeps the lines before the
' first # line, appends new records and writes sArrayJ back to the same path. The three LayerSep
' functions are the space-based field splitters TextIn uses for its numeric records.
Imports System.Text
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Every method reads or writes shared drawing state (sArrayJ, dScale, dhcd, ihcc, ErrFlg,
''' MakeText, MakeLine), so the order of calls matters: TextIn before TextOut or AcadOut.
''' </summary>
Public Class TextWork
    Public Property iDecimal As Integer      '文字列の小数点以下の桁数
    ''' <summary>
    ''' TextIn sets this from the last character of the last cn line and turns 0 into 10; it is then
    ''' a 1-based index into the ten fields of the lines three and four after the hs line.
    ''' </summary>
    Public Property iTxtType As Integer     'ＪＷ_ＣＡＤ出力する文字換算のタイプ（%%表示，Φの表示，文字ピッチc5・・・）
    Public Property bFileSave As Boolean    '書き出し処理確認用
    Public Property TTfrm As Integer
    Public Property flgMsg As Boolean

    '      コンストラクタ
    Public Sub New(ByVal sPathJ As String, ByVal sPathD As String)
        ' sPathJ becomes the file that TextIn reads and TextOut overwrites; sPathD is only stored.
        sFilePathJ = sPathJ
        sFilePathD = sPathD
    End Sub

    ''' <summary>
    ''' Splits a record into 16 fields at single spaces, starting the search at index RmvStrNum so a
    ''' record prefix such as "hs" is skipped; the line needs at least 16 spaces from that index on,
    ''' since IndexOf returns -1 when a space is missing.
    ''' </summary>
    Public Function LayerSep(ByVal sLayerScale As String, ByVal RmvStrNum As Integer) As String()

        Dim iLyrScaleLen As Integer
        Dim i As Integer
        Dim iLyrScaleSep(15) As Integer
        Dim sLayerSep(15) As String

        iLyrScaleLen = sLayerScale.Length 'レイヤ名・尺度の全長
        i = 0
        ' Example with "hs 5 10 20 ..." and RmvStrNum 2: the first space is at index 2 and the
        ' next at 4, so field 0 is Substring(3, 1) = "5".
        iLyrScaleSep(0) = sLayerScale.IndexOf(" ", RmvStrNum)    '4文字目から半角スペースを探し、その位置をiLyrScaleSep(i)へ
        For i = 1 To 15
            ' Each search starts one past the previous space, so two adjacent spaces yield an
            ' empty field rather than being merged.
            iLyrScaleSep(i) = sLayerScale.IndexOf(" ", iLyrScaleSep(i - 1) + 1)  '15回繰り返し半角スペースを探し、その位置をiLyrScaleSep(i)へ
        Next

        For i = 0 To 14 '半角スペースの位置データをもとに文字を切り出し
            ' A field is the text strictly between separator i and separator i+1, which is why 1
            ' is added to the start and subtracted from the length.
            sLayerSep(i) = sLayerScale.Substring(iLyrScaleSep(i) + 1, iLyrScaleSep(i + 1) - iLyrScaleSep(i) - 1) '半角スペース挟んで文字を切り出す
        Next
        i = 15
        ' The last field starts at the 16th space itself and runs to the end of the line, so it
        ' keeps that leading space and any text after it; Val, used by TextIn, skips leading
        ' spaces.
        sLayerSep(i) = sLayerScale.Substring(iLyrScaleSep(i))   '半角スペースの位置データを用い、それ以降を文字列として切り出し

        LayerSep = sLayerSep

    End Function

    ''' <summary>
    ''' Same splitting as LayerSep but for 10 fields; TextIn uses it on the line three after the hs
    ''' record to read the text-size values.
    ''' </summary>
    Public Function LayerSep2(ByVal sLayerScale As String, ByVal RmvStrNum As Integer) As String()

        Dim iLyrScaleLen As Integer
        Dim i As Integer
        Dim iLyrScaleSep(9) As Integer
        Dim sLayerSep(9) As String

        iLyrScaleLen = sLayerScale.Length 'レイヤ名・尺度の全長
        i = 0
        ' With RmvStrNum 3 the search skips the record prefix before looking for the first
        ' separator.
        iLyrScaleSep(0) = sLayerScale.IndexOf(" ", RmvStrNum)    '4文字目から半角スペースを探し、その位置をiLyrScaleSep(i)へ
        For i = 1 To 9
            iLyrScaleSep(i) = sLayerScale.IndexOf(" ", iLyrScaleSep(i - 1) + 1)  '9回繰り返し半角スペースを探し、その位置をiLyrScaleSep(i)へ
        Next

        For i = 0 To 8 '半角スペースの位置データをもとに文字を切り出し
            sLayerSep(i) = sLayerScale.Substring(iLyrScaleSep(i) + 1, iLyrScaleSep(i + 1) - iLyrScaleSep(i) - 1) '半角スペース挟んで文字を切り出す
        Next
        i = 9
        sLayerSep(i) = sLayerScale.Substring(iLyrScaleSep(i))   '半角スペースの位置データを用い、それ以降を文字列として切り出し

        LayerSep2 = sLayerSep

    End Function


    ''' <summary>
    ''' Same layout as LayerSep2, but separators are runs of six spaces, used for the colour line
    ''' four after the hs record.
    ''' </summary>
    Public Function LayerSep3(ByVal sLayerScale As String, ByVal RmvStrNum As Integer) As String()

        Dim iLyrScaleLen As Integer
        Dim i As Integer
        Dim iLyrScaleSep(9) As Integer
        Dim sLayerSep(9) As String

        iLyrScaleLen = sLayerScale.Length 'レイヤ名・尺度の全長
        i = 0
        ' Each separator index is the first space of a six-space run, and the next search starts
        ' one character later, inside that run.
        iLyrScaleSep(0) = sLayerScale.IndexOf("      ", RmvStrNum)    '4文字目から半角スペースを探し、その位置をiLyrScaleSep(i)へ
        For i = 1 To 9
            iLyrScaleSep(i) = sLayerScale.IndexOf("      ", iLyrScaleSep(i - 1) + 1)  '9回繰り返し半角スペースを探し、その位置をiLyrScaleSep(i)へ
        Next

        For i = 0 To 8 '半角スペースの位置データをもとに文字を切り出し
            ' Because only 1 is added to the separator index, each field begins with the remaining
            ' five spaces of the run before the value.
            sLayerSep(i) = sLayerScale.Substring(iLyrScaleSep(i) + 1, iLyrScaleSep(i + 1) - iLyrScaleSep(i) - 1) '半角スペース挟んで文字を切り出す
        Next
        i = 9
        sLayerSep(i) = sLayerScale.Substring(iLyrScaleSep(i))   '半角スペースの位置データを用い、それ以降を文字列として切り出し

        LayerSep3 = sLayerSep

    End Function

    ''' <summary>
    ''' Loads the whole file into sArrayJ and reads scale, text-size and colour settings from it; on
    ''' a missing hs record it shows a message, sets ErrFlg and leaves the later values unset.
    ''' </summary>
    Public Sub TextIn()
        'テキストデータの読み込み処理
        Dim UBnd As Integer
        Dim s As String
        Dim sSclRead As String = ""
        Dim sChkA As Integer
        Dim iScl As Integer
        Dim BscWt As String = ""
        Dim BscWtItr As Object
        Dim BscWtItrTemp(15) As Double
        Dim BscWtTemp(15) As Integer
        Dim aryLC(3) As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer 'JWW用c000でKを使用するため，f.for文が重複するのを防ぐため。

        Dim RmvStrNum As Integer

        ' The file is read with the default encoding, the same one TextOut uses to write it back,
        ' so the lines round-trip unchanged.
        sArrayJ = File.ReadAllLines(sFilePathJ, System.Text.Encoding.Default)  'テキストデータの読み込み

        UBnd = UBound(sArrayJ)        'JWWデータの配列数Set
        sChkA = 0        'JWWデータ読み込み成功か否かの玉の設定

        UBnd = UBound(sArrayJ)         'JWWデータの配列数Set
        ' The loop does not stop at the first match, so when several lg lines exist the last one
        ' decides the scale character.
        For i = 0 To UBnd

            s = sArrayJ(i)
            If Left(s, 2) = "lg" Then
                ' Only the last character of the lg line is kept; it is either a letter a to f or
                ' a digit.
                sSclRead = Right(s, 1)         '図面尺度文字化直右端１文字
                sChkA = 1            '読み込み成功の玉
            End If
        Next

        ' Letters a to f select hs fields 10 to 15 and a digit selects the field of the same
        ' number, so iScl always lands in the 0 to 15 range of the LayerSep result.
        If sSclRead = "a" Then
            iScl = 10        '図面尺度１０
        ElseIf sSclRead = "b" Then
            iScl = 11       '図面尺度２０
        ElseIf sSclRead = "c" Then
            iScl = 12       '図面尺度３０ 
        ElseIf sSclRead = "d" Then
            iScl = 13       '図面尺度５０ 
        ElseIf sSclRead = "e" Then
            iScl = 14       '図面尺度１００
        ElseIf sSclRead = "f" Then
            iScl = 15       '図面尺度２００
        Else
            iScl = Val(sSclRead)      '図面尺度は数値
        End If

        sChkA = 0        'hs行の有無で読み込み成功を判定し直す
        For i = 0 To UBnd
            s = sArrayJ(i)
            ' As with lg, the last hs line wins, and j records its position because the text-size
            ' and colour lines are read relative to it.
            If Left(s, 2) = "hs" Then     '文字の基本
                BscWt = s
                j = i                 '読み取り位置の特定
                sChkA = 1          '読み込み成功の玉
            End If
        Next

        ' The flag is set again from the hs lines alone, so this message appears whenever there is
        ' no hs line, with or without an lg line.
        If sChkA = 0 Then
            MessageBox.Show("JWW書き出しデータに問題があります。", "読み込みエラー",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' RETERR in ErrFlg makes TextOut and AcadOut return immediately, so nothing is written
            ' or drawn after this message.
            ErrFlg = RETERR
            Exit Sub
        End If

        i = 0
        ' RmvStrNum 2 starts the space search on the space right after "hs".
        RmvStrNum = 2
        ' Each of the 16 hs fields is converted with Val, so a non-numeric field becomes 0 instead
        ' of raising an error.
        For Each BscWtItr In LayerSep(BscWt, RmvStrNum) 'LayerSep関数でLpos1以降のテキストを数値に
            BscWtItrTemp(i) = Val(BscWtItr)
            i = i + 1
        Next
        ' dScale is the reciprocal of the selected hs field, so later divisions by dScale multiply
        ' by that field: a field of 50 gives dScale 0.02, and a point at X 10 is written as 500.
        dScale = 1 / (BscWtItrTemp(iScl))    'dScaleは縮率

        ' The last lc and cn lines win; CType on the last character raises an error if that
        ' character is not a digit.
        For i = 0 To UBnd
            s = sArrayJ(i)
            If Left(s, 2) = "lc" Then     '基本線色の読み取り
                BscWght = CType(Right(s, 1), Integer)        '読み取り位置の特定
            End If
            If Left(s, 2) = "cn" Then     '設定されている文字換算表の読み取り
                iTxtType = CType(Right(s, 1), Integer)       '読み取り位置の特定
            End If
        Next
        ' A cn value of 0 is treated as 10, so iTxtType - 1 below is never negative for digit
        ' input.
        If iTxtType = 0 Then
            iTxtType = 10
        End If

        ' The text-size line is taken as the third line after the last hs line; if the file ends
        ' sooner, the index is out of range.
        s = sArrayJ((j + 3))
        k = 0
        RmvStrNum = 3
        For Each BscWtItr In LayerSep2(s, RmvStrNum)    '文字換算寸法読みのためのLayerSep関数
            BscWtItrTemp(k) = Val(BscWtItr)
            k = k + 1
        Next
        ' iTxtType is 1-based, so cn3 selects field index 2 of the line split by LayerSep2.
        dhcd = BscWtItrTemp((iTxtType - 1))     '文字換算寸法の読み取り

        s = sArrayJ((j + 4))
        k = 0
        RmvStrNum = 3
        ' The colour line is split at six-space runs rather than single spaces.
        For Each BscWtItr In LayerSep3(s, RmvStrNum)    '文字色読みのためのLayerSep3関数
            ' CInt, unlike Val, raises an error for a field that is not numeric.
            BscWtTemp(k) = CInt(BscWtItr)
            k = k + 1
        Next
        ' ihcc is the colour TextOut uses for its font records unless StrClrSet overrides it.
        ihcc = BscWtTemp((iTxtType - 1))      '文字換算色の読み取り

    End Sub

    ''' <summary>
    ''' Rebuilds sArrayJ from the lines read by TextIn plus one font and position record per
    ''' MakeText entry and three records per drawable MakeLine entry, then overwrites the input file
    ''' with it.
    ''' </summary>
    Public Sub TextOut()

        Dim UBnd As Integer
        Dim i As Integer
        Dim j As Integer
        Dim s As String
        Dim ws As Double
        Dim wd As Double
        Dim chgtno(15) As Double
        Dim chclr(3) As Double
        Dim hcpX As Double
        Dim hcpY As Double
        Dim bXRng As Double
        Dim bYRng As Double
        Dim k As Integer
        Dim lnX As Double
        Dim lnY As Double
        Dim snX As Double
        Dim snY As Double
        Dim sumShift As Double
        Dim sumLnLt As Double
        Dim hcd As String
        Dim hcc As Double
        Dim anum As Integer
        Dim hcdc As Double
        Dim hccc As Double

        ' TextIn sets RETERR when the file had no hs record; the shared values below would then be
        ' unset.
        If ErrFlg = RETERR Then
            Exit Sub
        End If

        ' Local copies keep the values read by TextIn fixed for every record written in this call.
        hcdc = dhcd    '文字換算寸法控え
        hccc = ihcc    '文字換算色　控え

        ' A StrClrSet of 0 means no override, so the colour read from the file is used; any other
        ' value replaces it for all text.
        If StrClrSet = 0 Then     '換算文字色設定，ＯＦＦの時
            hcc = hccc            'JWW換算色をそのままコピー
        Else                  '換算文字色設定，ＯＮの時
            hcc = StrClrSet       '設定されている色に置き換え
        End If

        UBnd = UBound(sArrayJ)    '書き出し文字列数の取得

        i = 0
        ' Moves every line down one place, overwriting index 0, so the first line of the file is
        ' dropped before the array is shortened by one.
        For k = 0 To (UBnd - 1) '配列内を一つずつシフトしてヘッダを読み飛ばす
            sArrayJ(i) = sArrayJ(i + 1)
            i = i + 1
        Next k
        ReDim Preserve sArrayJ(UBnd - 1) 'テキスト文字列をひとつ減らす
        Dim iLineTop As Integer
        iLineTop = 0
        UBnd = UBound(sArrayJ)
        ' Looks for the first line starting with #; everything from that line on is discarded and
        ' replaced by the new records.
        For i = 0 To UBnd
            s = sArrayJ(i)
            If Left(s, 1) = "#" Then             'テキスト末尾の#を検知したら、
                iLineTop = i             '# の前までを残し、末尾の処理を行う。
                Exit For
            End If
        Next
        ' The array keeps index iLineTop, so the # line's slot becomes the first free slot written
        ' below; if no # line exists, iLineTop stays 0 and only one slot remains.
        ReDim Preserve sArrayJ(iLineTop)                        '# 以降を削除する

        Dim kajishuku As Double
        Dim iChkSet As Integer
        Dim sumRet As Double

        ' Invariant for the rest of the method: the last element of sArrayJ is a free slot, each
        ' record is written into it and the array then grows by one to make a new free slot.
        For i = 0 To UBound(MakeText)        'テキスト出力
            ' The character width is the height scaled by StrPrptn, and both go into the cn0
            ' record written before every text item.
            ws = MakeText(i).Height * StrPrptn '文字の横幅
            wd = MakeText(i).Height            '文字の縦長さ
            UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
            ' The font record carries width, height, the text-size value and the chosen colour, in
            ' that order.
            sArrayJ(UBnd) = "cn0" & " " & ws & " " & wd & " " & hcdc & " " & hcc '文字１個ずつでフォントの設定
            ReDim Preserve sArrayJ(UBnd + 1)
            s = MakeText(i).Contains

            ' Vertical text is placed by adjusting Y; horizontal text by adjusting X.
            If MakeText(i).VerticalSwitch Then
                hcpX = MakeText(i).Axis.ptX / dScale '文字書き出し時のX座標
                ' Example for type 2 with wd 3, hcdc 1, dScale 1 and two full-width characters (4
                ' bytes in Shift_JIS): hcpY = ptY - (4 * 4 / 2) / 2 + 0.25 = ptY - 3.75.
                If MakeText(i).VertiPstType = 2 Then
                    ' Shift_JIS counts a full-width character as two bytes and a half-width one as
                    ' one, so iChkSet / 2 is the length in full-width character cells.
                    iChkSet = Encoding.GetEncoding("shift_jis").GetByteCount(s)
                    hcpY = (MakeText(i).Axis.ptY / dScale) - (((wd + hcdc) / dScale) * iChkSet / 2) / 2 + (hcdc / dScale / 2) / 2
                ElseIf MakeText(i).VertiPstType = 1 Then
                    iChkSet = Encoding.GetEncoding("shift_jis").GetByteCount(s)
                    ' Type 1 subtracts the whole run length instead of half of it; with the
                    ' numbers above it gives ptY - 8 + 0.25 = ptY - 7.75.
                    hcpY = (MakeText(i).Axis.ptY / dScale) - (((wd + hcdc) / dScale) * iChkSet / 2) + (hcdc / dScale / 2) / 2
                Else
                    hcpY = MakeText(i).Axis.ptY / dScale  '文字書き出し時のY座標
                End If
                UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                ' The Y value is negated, and the text is written after a double-quote character
                ' to the end of the line.
                sArrayJ(UBnd) = "cv " & hcpX & " " & (hcpY * -1) & " " & 0 & " " & "-1 " & Chr(&H22) & s   '縦
                ReDim Preserve sArrayJ(UBnd + 1)

            Else

                ' Here each byte counts as one half-width cell of width ws + hcdc, and the result
                ' is halved twice for type 1 and once for type 2.
                If MakeText(i).HolizonPstType = 1 Then
                    iChkSet = Encoding.GetEncoding("shift_jis").GetByteCount(s)
                    ' Example for type 1 with ws 2, hcdc 1, dScale 1 and "AB" (2 bytes): hcpX =
                    ' ptX - (3 * 2) / 4 + 0.25 = ptX - 1.25.
                    hcpX = (MakeText(i).Axis.ptX / dScale) - ((ws + hcdc) / dScale * iChkSet) / 2 / 2 + (hcdc / dScale) / 2 / 2  '文字書き出し時のX座標
                ElseIf MakeText(i).HolizonPstType = 2 Then
                    iChkSet = Encoding.GetEncoding("shift_jis").GetByteCount(s)
                    ' Type 2 with the same numbers: hcpX = ptX - 3 + 0.25 = ptX - 2.75.
                    hcpX = (MakeText(i).Axis.ptX / dScale) - ((ws + hcdc) / dScale * iChkSet) / 2 + (hcdc / dScale) / 2 / 2  '文字書き出し時のX座標
                Else
                    hcpX = MakeText(i).Axis.ptX / dScale '文字書き出し時のX座標
                End If

                hcpY = MakeText(i).Axis.ptY / dScale  '文字書き出し時のY座標
                UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                ' Horizontal records start with "ch"; types other than 1 and 2 use the X
                ' coordinate as given.
                sArrayJ(UBnd) = "ch " & hcpX & " " & (hcpY * -1) & " " & 1 & " " & 0 & " " & Chr(&H22) & s   'asc
                ReDim Preserve sArrayJ(UBnd + 1)
            End If
        Next

        Dim LnLtWgt As Integer
        ' Thickness 1 to 4 selects WgtCng entry 0 to 3 for the lc record; lines with any other
        ' thickness or with a style other than 1, 3, 4, 6 or 8 add no records.
        For i = 0 To UBound(MakeLine)
            If MakeLine(i).Thickness = 1 Then
                LnLtWgt = WgtCng(0)
                ' Each drawable line adds three records: the style number as lt1, lt3, lt4, lt6 or
                ' lt8, the lc weight, and the scaled start and end points with Y negated.
                If MakeLine(i).LineStyle = 1 Then       '直線外形の出力'0.1mmローディイング
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt1"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    ' Coordinates are converted with the current culture's number formatting by
                    ' string concatenation.
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 3 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt3"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 4 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt4"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 6 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt6"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 8 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt8"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)
                End If

            ElseIf MakeLine(i).Thickness = 2 Then
                LnLtWgt = WgtCng(1)
                If MakeLine(i).LineStyle = 1 Then       '直線外形の出力'0.1mmローディイング
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt1"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 3 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt3"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 4 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt4"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 6 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt6"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 8 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt8"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)
                End If

            ElseIf MakeLine(i).Thickness = 3 Then
                LnLtWgt = WgtCng(2)
                If MakeLine(i).LineStyle = 1 Then       '直線外形の出力'0.1mmローディイング
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt1"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 3 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt3"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 4 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt4"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 6 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt6"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 8 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt8"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)
                End If

            ElseIf MakeLine(i).Thickness = 4 Then
                LnLtWgt = WgtCng(3)
                If MakeLine(i).LineStyle = 1 Then       '直線外形の出力'0.1mmローディイング
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt1"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 3 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt3"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 4 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt4"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 6 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt6"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)

                ElseIf MakeLine(i).LineStyle = 8 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1
                    snX = MakeLine(i).EnPoint.ptX / dScale
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lt8"
                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)
                    sArrayJ(UBnd) = "lc" & LnLtWgt

                    ReDim Preserve sArrayJ(UBnd + 1)

                    UBnd = UBound(sArrayJ)              '書き出し文字列数の取得
                    sArrayJ(UBnd) = lnX & " " & lnY & " " & snX & " " & snY
                    ReDim Preserve sArrayJ(UBnd + 1)
                End If

            End If
        Next

        UBnd = UBound(sArrayJ)
        ' The free slot left after the last record receives the closing # line, restoring the
        ' terminator removed when the array was truncated.
        sArrayJ(UBnd) = "#" '#が消えてしまうため再度書き込み。
        ' WriteAllLines replaces the file read by TextIn, using the same default encoding.
        File.WriteAllLines(sFilePathJ, sArrayJ, Encoding.Default) 'テキストデータの書き出し

    End Sub

    ''' <summary>
    ''' Draws MakeText and MakeLine into the model space of an already running AutoCAD instance,
    ''' offset by a point the user picks.
    ''' </summary>
    Public Sub AcadOut()

        ' Nothing is drawn if TextIn flagged a bad input file.
        If ErrFlg = RETERR Then
            Exit Sub
        End If
        ' GetObject without a path attaches to a running instance; it raises an error if none is
        ' running.
        Dim newAcad As AutoCAD.AcadApplication = Nothing 'AcadApplicationオブジェクト
        Dim hDoc As Object 'AcadDocumentオブジェクト
        Dim ext(0) As Object
        Dim pt(0) As Object
        Dim ch1(2) As Double
        Dim pick(2) As Double
        Dim pt1(2) As Double
        Dim pt2(2) As Double
        Dim ws As Single
        Dim wd As Double
        Dim lrc As Double
        Dim tno(15) As Double
        Dim tclr(3) As Double
        Dim pt3(2) As Double
        Dim pi As Double
        ' Atan(1) is a quarter of pi, so this yields pi.
        pi = Math.Atan(1) * 4 '円周率
        Dim hcpX As Double
        Dim hcpY As Double
        Dim kajishuku As Double
        Dim bXRng As Double
        Dim bYRng As Double
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim s As String
        Dim hcd As String
        Dim hcc As Double
        Dim anum As Integer
        Dim lnX As Double
        Dim lnY As Double
        Dim snX As Double
        Dim snY As Double
        Dim hTempAcadLineType As Object
        Dim hTempAcadLT_End As Object
        Dim hTempAcadLT_Start As Object
        'オブジェクトを取得
        newAcad = CType(GetObject(, "AutoCAD.Application"), AutoCAD.AcadApplication)

        '表示設定
        newAcad.Visible = True

        ' Each of the four linetypes is made active once so that a missing one is loaded; the
        ' later Item lookups for drawn lines then find it.
        With newAcad '現在の線種設定を記憶
            ' The active linetype is saved so it can be restored after the loading checks and
            ' after each styled line.
            hTempAcadLineType = .ActiveDocument.ActiveLinetype '現在の線種設定を記憶
            'IAcadLineTypesコレクションの中に "HIDDEN" 線種がロードされているか
            'エラートラップ設定
            On Error Resume Next ' コレクション中になければエラー発生
            ' Item raises an error when the linetype is not in the collection, which Resume Next
            ' turns into a nonzero Err.Number.
            .ActiveDocument.ActiveLinetype = _
                .ActiveDocument.Linetypes.Item("HIDDEN")
            If Err.Number <> 0 Then '"HIDDEN" 線種を .lin ファイルからロード
                ' Loading from acad.lin adds the linetype, after which the same assignment
                ' succeeds.
                .ActiveDocument.Linetypes.Load("HIDDEN", "acad.lin")
                .ActiveDocument.ActiveLinetype = _
                    .ActiveDocument.Linetypes.Item("HIDDEN")
                Err.Clear()
            End If
            ' Error trapping is switched off after each block so later errors are raised normally.
            On Error GoTo 0 'エラートラップ解除

            'IAcadLineTypesコレクションの中に "DASHED" 線種がロードされているか
            'エラートラップ設定
            On Error Resume Next ' コレクション中になければエラー発生
            .ActiveDocument.ActiveLinetype = _
                .ActiveDocument.Linetypes.Item("DASHED")
            If Err.Number <> 0 Then '"DASHED" 線種を .lin ファイルからロード
                .ActiveDocument.Linetypes.Load("DASHED", "acad.lin")
                .ActiveDocument.ActiveLinetype = _
                    .ActiveDocument.Linetypes.Item("DASHED")
                Err.Clear()
            End If
            On Error GoTo 0 'エラートラップ解除

            ' Restores the saved linetype between the checks.
            .ActiveDocument.ActiveLinetype = hTempAcadLineType '線種設定を戻す


            'IAcadLineTypesコレクションの中に "PHANTOM" 線種がロードされているか
            'エラートラップ設定
            On Error Resume Next ' コレクション中になければエラー発生
            .ActiveDocument.ActiveLinetype = _
               .ActiveDocument.Linetypes.Item("PHANTOM")
            If Err.Number <> 0 Then '"PHANTOM" 線種を .lin ファイルからロード
                .ActiveDocument.Linetypes.Load("PHANTOM", "acad.lin")
                .ActiveDocument.ActiveLinetype = _
                    .ActiveDocument.Linetypes.Item("PHANTOM")
                Err.Clear()
            End If
            On Error GoTo 0 'エラートラップ解除

            'IAcadLineTypesコレクションの中に "CENTER" 線種がロードされているか
            'エラートラップ設定
            On Error Resume Next ' コレクション中になければエラー発生
            .ActiveDocument.ActiveLinetype = _
                .ActiveDocument.Linetypes.Item("CENTER")
            If Err.Number <> 0 Then '"CENTER" 線種を .lin ファイルからロード
                .ActiveDocument.Linetypes.Load("CENTER", "acad.lin")
                .ActiveDocument.ActiveLinetype = _
                    .ActiveDocument.Linetypes.Item("CENTER")
                Err.Clear()
            End If
            On Error GoTo 0 'エラートラップ解除

            ' After the loop the document is back on the linetype that was active on entry.
            .ActiveDocument.ActiveLinetype = hTempAcadLineType '線種設定を戻す
        End With


        'フォームを一時的に表示することでグラフィック初期化を行う
        Form8.Show()

        '配置位置点をユーザーに入力してもらう。
        pick = newAcad.ActiveDocument.Utility.GetPoint(Type.Missing, "配置点を指定: ")

        '廃棄
        Form8.Close()

        ' dScale is overwritten with AcadScl, so any later TextOut in the same run divides by this
        ' value instead of the one TextIn derived.
        dScale = AcadScl '縮率

        ' Text height is Height / AcadScl, while positions are divided by dScale, which now holds
        ' the same value.
        For i = 0 To UBound(MakeText)
            ws = MakeText(i).Height / AcadScl
            ' The picked point from GetPoint is added after scaling, and Y is negated before the
            ' offset.
            hcpX = MakeText(i).Axis.ptX / dScale + pick(0)     '文字書き出し時のX座標
            hcpY = (MakeText(i).Axis.ptY / dScale) * -1 + pick(1)     '文字書き出し時のY座標
            s = MakeText(i).Contains
            pt3(0) = hcpX
            pt3(1) = hcpY

            ' Entries with empty text are skipped, so no zero-length text objects are created.
            If s <> "" Then
                With newAcad.ActiveDocument.ModelSpace
                    .AddText(s, pt3, ws)
                End With
            End If
        Next

        Dim LnLtWgt As Double
        For i = 0 To UBound(MakeLine)
            ' Thickness only gates whether a line is drawn; the linetype comes from LineStyle, and
            ' styles other than 1, 3, 4, 6 and 8 are skipped.
            If MakeLine(i).Thickness = 1 Or MakeLine(i).Thickness = 2 Or MakeLine(i).Thickness = 3 Or MakeLine(i).Thickness = 4 Then
                LnLtWgt = WgtCng(0)
                ' Style 1 is drawn with whatever linetype is currently active.
                If MakeLine(i).LineStyle = 1 Then       '直線外形の出力'0.1mmローディイング
                    lnX = MakeLine(i).StPoint.ptX / dScale + pick(0)
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1 + pick(1)
                    snX = MakeLine(i).EnPoint.ptX / dScale + pick(0)
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1 + pick(1)

                    pt1(0) = lnX
                    pt1(1) = lnY
                    ' Z is set to 0 so every line lies in the XY plane.
                    pt1(2) = 0

                    pt2(0) = snX
                    pt2(1) = snY
                    pt2(2) = 0
                    With newAcad.ActiveDocument.ModelSpace
                        .AddLine(pt1, pt2)
                    End With
                ElseIf MakeLine(i).LineStyle = 3 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale + pick(0)
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1 + pick(1)
                    snX = MakeLine(i).EnPoint.ptX / dScale + pick(0)
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1 + pick(1)

                    '線種の設定
                    With newAcad
                        ' The linetype is switched before AddLine so the new line takes it; style
                        ' 3 uses HIDDEN, 4 DASHED, 6 CENTER and 8 PHANTOM.
                        .ActiveDocument.ActiveLinetype = _
                            .ActiveDocument.Linetypes.Item("HIDDEN")
                    End With

                    pt1(0) = lnX
                    pt1(1) = lnY
                    pt1(2) = 0

                    pt2(0) = snX
                    pt2(1) = snY
                    pt2(2) = 0
                    With newAcad.ActiveDocument.ModelSpace
                        .AddLine(pt1, pt2)
                    End With

                    ' Restoring the saved linetype after each line keeps later style 1 lines and
                    ' the user's drawing on the original setting.
                    newAcad.ActiveDocument.ActiveLinetype = hTempAcadLineType

                ElseIf MakeLine(i).LineStyle = 4 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale + pick(0)
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1 + pick(1)
                    snX = MakeLine(i).EnPoint.ptX / dScale + pick(0)
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1 + pick(1)

                    '線種の設定
                    With newAcad
                        .ActiveDocument.ActiveLinetype = _
                            .ActiveDocument.Linetypes.Item("DASHED")
                    End With

                    pt1(0) = lnX
                    pt1(1) = lnY
                    pt1(2) = 0

                    pt2(0) = snX
                    pt2(1) = snY
                    pt2(2) = 0
                    With newAcad.ActiveDocument.ModelSpace
                        .AddLine(pt1, pt2)
                    End With

                    newAcad.ActiveDocument.ActiveLinetype = hTempAcadLineType

                ElseIf MakeLine(i).LineStyle = 6 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale + pick(0)
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1 + pick(1)
                    snX = MakeLine(i).EnPoint.ptX / dScale + pick(0)
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1 + pick(1)

                    '線種の設定
                    With newAcad
                        .ActiveDocument.ActiveLinetype = _
                            .ActiveDocument.Linetypes.Item("CENTER")
                    End With

                    pt1(0) = lnX
                    pt1(1) = lnY
                    pt1(2) = 0

                    pt2(0) = snX
                    pt2(1) = snY
                    pt2(2) = 0
                    With newAcad.ActiveDocument.ModelSpace
                        .AddLine(pt1, pt2)
                    End With

                    newAcad.ActiveDocument.ActiveLinetype = hTempAcadLineType

                ElseIf MakeLine(i).LineStyle = 8 Then
                    lnX = MakeLine(i).StPoint.ptX / dScale + pick(0)
                    lnY = (MakeLine(i).StPoint.ptY / dScale) * -1 + pick(1)
                    snX = MakeLine(i).EnPoint.ptX / dScale + pick(0)
                    snY = (MakeLine(i).EnPoint.ptY / dScale) * -1 + pick(1)

                    '線種の設定
                    With newAcad
                        .ActiveDocument.ActiveLinetype = _
                            .ActiveDocument.Linetypes.Item("PHANTOM")
                    End With

                    pt1(0) = lnX
                    pt1(1) = lnY
                    pt1(2) = 0

                    pt2(0) = snX
                    pt2(1) = snY
                    pt2(2) = 0
                    With newAcad.ActiveDocument.ModelSpace
                        .AddLine(pt1, pt2)
                    End With

                    newAcad.ActiveDocument.ActiveLinetype = hTempAcadLineType

                End If
            End If
        Next

    End Sub

End Class
