' Reads a rectangular cell range from an Excel worksheet through COM automation. It turns the
' range's borders and cell text into the shared Hairetsu.MakeLine and Hairetsu.MakeText arrays, in
' millimetres, with Y growing downward from the range's top-left corner. ExcelIn drives every
' step: ABCtoNum parses the start and end addresses, GetWorkMem sizes the per-cell arrays, and a
' scan of the cells fills GetLine, GetTskLine and GetFont. MakeWorkMem then allocates the output,
' MakeJwwText places each text, and the kept border lines get their style and weight mapped to Jww
' codes. Failures show a message box where they occur, and ExcelIn then closes any workbook and
' Excel instance it opened and returns RETERR.
Option Explicit On

Imports Microsoft.Office.Interop

Public Class ExcelWork

#Region "ユーティリティ"

#Region "変換"

    Private frmDialog7 As New Form7
    ''' <summary>
    ''' Border pairs per cell, indexed by row offset then column offset from the range's top-left;
    ''' indices run one past the range so the bottom and right outer edges have a slot.
    ''' </summary>
    Public GetLine(,) As Hairetsu.GET_LINE
    ''' <summary>
    ''' Text and font data for each cell or merged block that shows text, in scan order; only the
    ''' first StrNum entries are filled.
    ''' </summary>
    Public GetFont() As Hairetsu.GETCELL_FONT

    ''' <summary>
    ''' Diagonal borders and address for every unmerged cell and every merge block's top-left cell,
    ''' in scan order.
    ''' </summary>
    Public GetTskLine() As Hairetsu.GET_LINE_TS

    ''' <summary>
    ''' Column and row counts of the range, counting both end cells, set by ExcelIn.
    ''' </summary>
    Public GetColumns As Long
    Public GetRows As Long
    ''' <summary>
    ''' Copies of the dimensions GetWorkMem was last called with.
    ''' </summary>
    Public CellY As Long
    Public CellX As Long
    ''' <summary>
    ''' StrMax is the capacity planned for GetFont, one text per cell at most; StrNum counts the
    ''' entries filled so far.
    ''' </summary>
    Public StrMax As Long
    Public StrNum As Long

    ''' <summary>
    ''' Capacity planned for GetTskLine, equal to the cell count.
    ''' </summary>
    Public TskMax As Long
    ''' <summary>
    ''' Top-left corner of the first cell in points, subtracted from every cell position so the
    ''' range starts at (0, 0).
    ''' </summary>
    Public AxisBase As Hairetsu.POINT

    ''' <summary>
    ''' Counts of lines and texts by which MakeWorkMem sizes the output arrays.
    ''' </summary>
    Public MakeLineNum As Integer
    Public MakeStrNum As Integer

    Public ObjArea As Hairetsu.EXT_AREA

    ''' <summary>ファイルパスを表す文字列</summary>
    Private _sPath As String
    Public Property sPath() As String
        Get
            Return _sPath
        End Get
        Set(ByVal Value As String)
            _sPath = Value
        End Set
    End Property

    ''' <summary>
    ''' 1-based column and row numbers of the range's corners, as returned by ABCtoNum.
    ''' </summary>
    Private Col_LeftNum As Integer
    Private Raw_TopNum As Integer
    Private Col_RightNum As Integer
    Private Raw_BottomNum As Integer
    ''' <summary>
    ''' Placement constant looked up from BasePoint for the text currently being placed in
    ''' MakeJwwText.
    ''' </summary>
    Private BasePointType As Integer
    Private BasePoint(,) As Integer          '文字列の配置を決めるもの

#End Region

    ''' <summary>
    '''    26進数文字列に変換（エクセルの列名）
    ''' </summary>
    ''' <param name="self">数字</param>
    ''' <returns>26進数文字列</returns>
    ''' <remarks>１のとき「Ａ」</remarks>
    Public Shared Function ToBase26(ByVal self As Long) As String
        ' Zero and negative numbers have no column name and give an empty string.
        If self <= 0 Then Return ""
        '余り
        Dim mod26 As Long = If(self Mod 26 = 0, 26, self Mod 26)

        ' Peels off the last letter and recurses on the rest; 28 gives remainder 2 ("B") and
        ' recurses on 1 ("A"), giving "AB", while 52 gives 26 ("Z") and recurses on 1, giving
        ' "AZ".
        Return If(self = mod26, ChrW(mod26 + 64).ToString, ToBase26((self - mod26) / 26) & ChrW(mod26 + 64))
    End Function

    ''' <summary>
    '''  26進数文字列を数値に変換（エクセルの列名）
    ''' </summary>
    ''' <param name="self">26進数文字列</param>
    ''' <returns>数値</returns>
    ''' <remarks>「Ａ」のとき１</remarks>
    Public Shared Function FromBase26(ByVal self As String) As Long
        If String.IsNullOrEmpty(self) Then Return 0

        Dim result As Long = 0, i As Integer = self.Length - 1
        For Each n In self.ToCharArray
            ' Only uppercase A to Z map into 1..26; a lowercase letter, digit or any other
            ' character makes the whole result 0.
            Dim d As Integer = AscW(n) - 64
            If d < 1 OrElse d > 26 Then Return 0
            ' The exponent is the place of this character counted from the right; "AB" gives
            ' 1*26 + 2 = 28.
            result += d * CLng(26 ^ i)
            i -= 1
        Next

        Return result
    End Function

    ''' <summary>
    ''' Splits two cell addresses into a four-element array: start column, start row, end column,
    ''' end row. Letters are looked up case-insensitively in the alphabet string, so "b3" reads like
    ''' "B3". A column has one or two letters, decided by whether the second character is a letter.
    ''' Any runtime error shows a message, and the function then returns Nothing, which ExcelIn
    ''' checks.
    ''' </summary>
    Public Shared Function ABCtoNum(ByVal StStr As String, ByVal EnStr As String) As Integer()
        On Error GoTo Err
        Dim BufStr As String
        Dim BufStr1 As String
        Dim BufStr2 As String
        Dim BufStr3 As String
        Dim LenStr As String
        Dim LenInt As Integer
        Dim ABCtr() As Integer
        ReDim ABCtr(3)
        Dim FirstNum As Integer
        Dim ABCtrNum As Integer
        Dim ChkMojiBuf As String

        ABCtrNum = 0
        BufStr = "abcdefghijklmnopqrstuvwxyz"
        BufStr1 = StStr
        '開始の列の把握
        LenStr = Left(BufStr1, 2)
        BufStr2 = Right(LenStr, 1)
        ChkMojiBuf = BufStr2
        ' One-letter column: the row is everything after the first character, converted implicitly
        ' to Integer, so "B3" gives column 2 and row 3.
        If Char.IsLetter(CChar(ChkMojiBuf)) = False Then
            LenInt = Len(BufStr1)
            BufStr3 = Left(LenStr, 1)
            FirstNum = InStr(1, BufStr, BufStr3, vbTextCompare)
            ABCtr(0) = FirstNum
            ABCtr(1) = Right(BufStr1, LenInt - 1)
        ElseIf Char.IsLetter(CChar(ChkMojiBuf)) = True Then
            LenInt = Len(BufStr1)
            BufStr3 = Left(LenStr, 1)
            BufStr2 = Right(LenStr, 1)
            Dim Num1 As Integer
            Dim Num2 As Integer
            Num1 = InStr(1, BufStr, BufStr3, vbTextCompare)
            Num2 = InStr(1, BufStr, BufStr2, vbTextCompare)
            ABCtr(0) = Num1 * 26 + Num2
            ABCtr(1) = Right(BufStr1, LenInt - 2)
            ABCtrNum = 1
        End If

        ' The same parsing is repeated for the end address, filling slots 2 and 3.
        BufStr1 = EnStr
        '終了の列の把握
        LenStr = Left(BufStr1, 2)
        BufStr2 = Right(LenStr, 1)
        ChkMojiBuf = BufStr2
        If Char.IsLetter(CChar(ChkMojiBuf)) = False Then
            LenInt = Len(BufStr1)
            BufStr3 = Left(LenStr, 1)
            FirstNum = InStr(1, BufStr, BufStr3, vbTextCompare)
            ABCtr(2) = FirstNum
            ABCtr(3) = Right(BufStr1, LenInt - 1)
            ABCtrNum = 1
        ElseIf Char.IsLetter(CChar(ChkMojiBuf)) = True Then
            LenInt = Len(BufStr1)
            BufStr3 = Left(LenStr, 1)
            BufStr2 = Right(LenStr, 1)
            Dim Num1 As Integer
            Dim Num2 As Integer
            Num1 = InStr(1, BufStr, BufStr3, vbTextCompare)
            Num2 = InStr(1, BufStr, BufStr2, vbTextCompare)
            ABCtr(2) = Num1 * 26 + Num2
            ABCtr(3) = Right(BufStr1, LenInt - 2)
            ABCtrNum = 1
        End If
        Return ABCtr

Err:
        MessageBox.Show("セル番地が正しくありません。" & vbCrLf & "変換を中止します。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Function

    ''' <summary>
    ''' ブック FileName のシート SheetName から StartCellName:EndCellName の範囲を読み、罫線・斜線・文字を
    ''' MakeLine と MakeText にする。座標は範囲の左上（AxisBase）からのポイントで、Yは下向き。
    ''' 失敗したときは ErrFlg = RETERR とし、TextOut と AcadOut は何も書かない。
    ''' </summary>
    Public Function ExcelIn() As Integer
        Dim xlApp As Excel.Application = Nothing
        Dim xlBook As Excel.Workbook = Nothing
        Dim xlSheet As Excel.Worksheet
        Dim xlCell As Excel.Range
        Dim xlArea As Excel.Range
        Dim CellNum() As Integer
        Dim DrawLine As New List(Of Hairetsu.DATA_LINE)
        Dim PosX As Double
        Dim PosY As Double
        Dim X As Integer
        Dim Y As Integer
        Dim I As Integer

        On Error GoTo ErrorHandler

        'セル番地を列・行番号に変換（誤りはABCtoNumが知らせる）
        CellNum = ABCtoNum(StartCellName, EndCellName)
        ' ABCtoNum has already shown its own message when it returns Nothing, so this path skips
        ' the handler's message.
        If CellNum Is Nothing Then GoTo ErrorExit
        Col_LeftNum = CellNum(0)
        Raw_TopNum = CellNum(1)
        Col_RightNum = CellNum(2)
        Raw_BottomNum = CellNum(3)
        ' Counts include both ends: B3:D5 gives columns 2..4 and rows 3..5, so 3 by 3.
        GetColumns = Col_RightNum - Col_LeftNum + 1
        GetRows = Raw_BottomNum - Raw_TopNum + 1
        ' GetWorkMem shows its own message on failure, so this jumps to cleanup without a second
        ' one.
        If GetWorkMem(GetRows, GetColumns) = RETERR Then GoTo ErrorExit

        ' The workbook and Excel instance opened here are closed and quit both on the success path
        ' and in ErrorExit, so every return after this point releases them.
        xlApp = CreateObject("Excel.Application")
        xlBook = xlApp.Workbooks.Open(FileName)
        xlSheet = xlBook.Worksheets(SheetName)
        AxisBase.ptX = xlSheet.Cells(Raw_TopNum, Col_LeftNum).Left
        AxisBase.ptY = xlSheet.Cells(Raw_TopNum, Col_LeftNum).Top

        StrNum = 0
        I = 0
        '行GetRowsは最終行の下辺、列GetColumnsは最終列の右辺のみ
        For Y = 0 To GetRows
            For X = 0 To GetColumns
                xlCell = xlSheet.Cells(Raw_TopNum + Y, Col_LeftNum + X)
                xlArea = xlCell.MergeArea
                PosX = xlCell.Left - AxisBase.ptX
                PosY = xlCell.Top - AxisBase.ptY
                '上辺・左辺（結合セル内の辺は取らない）
                If X < GetColumns And xlArea.Row = xlCell.Row Then
                    GetLine(Y, X).TopLine = GetCellLine(xlCell.Borders(Excel.XlBordersIndex.xlEdgeTop), PosX, PosY, PosX + xlCell.Width, PosY)
                    DrawLine.Add(GetLine(Y, X).TopLine)
                End If
                ' Likewise, only cells in the merge area's first column supply left edges.
                If Y < GetRows And xlArea.Column = xlCell.Column Then
                    GetLine(Y, X).LeftLine = GetCellLine(xlCell.Borders(Excel.XlBordersIndex.xlEdgeLeft), PosX, PosY, PosX, PosY + xlCell.Height)
                    DrawLine.Add(GetLine(Y, X).LeftLine)
                End If
                '斜線と文字（結合セルは左上のセルで一度だけ、結合範囲の大きさで）
                If X < GetColumns And Y < GetRows And xlArea.Row = xlCell.Row And xlArea.Column = xlCell.Column Then
                    With GetTskLine(I)
                        ' With Y growing downward, the up-diagonal runs from the bottom-left
                        ' corner to the top-right one, while the down-diagonal runs from top-left
                        ' to bottom-right.
                        .RigjtUpperLine = GetCellLine(xlCell.Borders(Excel.XlBordersIndex.xlDiagonalUp), PosX, PosY + xlArea.Height, PosX + xlArea.Width, PosY)
                        .LeftUpperLine = GetCellLine(xlCell.Borders(Excel.XlBordersIndex.xlDiagonalDown), PosX, PosY, PosX + xlArea.Width, PosY + xlArea.Height)
                        .MergeCell = xlCell.MergeCells
                        ' Builds an address such as "AB12" from the cell's column number and row.
                        .CellAddress = ToBase26(xlCell.Column) & xlCell.Row
                        .Ready = True
                        DrawLine.Add(.RigjtUpperLine)
                        DrawLine.Add(.LeftUpperLine)
                    End With
                    I = I + 1
                    ' Text is the displayed string, so a cell that shows nothing adds no GetFont
                    ' entry and StrNum counts only cells that display something.
                    If xlCell.Text <> "" Then
                        With GetFont(StrNum)
                            .Contains = xlCell.Text
                            .Size = xlCell.Font.Size
                            .Italian = xlCell.Font.Italic
                            ' Alignment, indent and orientation are stored as raw Excel values;
                            ' MakeJwwText decodes them.
                            .WidthPst = xlCell.HorizontalAlignment
                            .HeightPst = xlCell.VerticalAlignment
                            .Indent = xlCell.IndentLevel
                            .Angle = xlCell.Orientation
                            .LeftPoint.ptX = PosX
                            .LeftPoint.ptY = PosY
                            .Propotion.ptX = xlArea.Width
                            .Propotion.ptY = xlArea.Height
                        End With
                        StrNum = StrNum + 1
                    End If
                End If
            Next X
        Next Y

        '描かれる罫線だけをJwwの線にする
        For I = DrawLine.Count - 1 To 0 Step -1
            ' Iterating backward keeps RemoveAt from shifting entries not yet checked; lines whose
            ' style ChkLineStyle rates 0 (no border or an unlisted style) are dropped before any
            ' output is sized.
            If ChkLineStyle(DrawLine(I).LineStyle) = 0 Then DrawLine.RemoveAt(I)
        Next I
        MakeStrNum = StrNum
        MakeLineNum = DrawLine.Count
        ' The output arrays must exist before MakeJwwText and the loop below write into them, so
        ' the order of these calls matters.
        If MakeWorkMem() = RETERR Then GoTo ErrorExit
        If MakeJwwText() = RETERR Then GoTo ErrorExit
        For I = 0 To MakeLineNum - 1
            ' Points are scaled to millimetres by POINT_MM, and the raw style and weight are
            ' translated to Jww codes.
            Hairetsu.MakeLine(I).StPoint.ptX = DrawLine(I).StPoint.ptX * POINT_MM
            Hairetsu.MakeLine(I).StPoint.ptY = DrawLine(I).StPoint.ptY * POINT_MM
            Hairetsu.MakeLine(I).EnPoint.ptX = DrawLine(I).EnPoint.ptX * POINT_MM
            Hairetsu.MakeLine(I).EnPoint.ptY = DrawLine(I).EnPoint.ptY * POINT_MM
            Hairetsu.MakeLine(I).LineStyle = GetJwwLineStyle(DrawLine(I).LineStyle)
            Hairetsu.MakeLine(I).Thickness = GetJwwLineThickness(DrawLine(I).Thickness)
        Next I

        ' False closes the workbook without saving, leaving the file on disk unchanged.
        xlBook.Close(False)
        xlApp.Quit()
        Return RETOK

' Errors raised inside this method land here and fall through to ErrorExit, so the message appears
' once before cleanup.
ErrorHandler:
        MessageBox.Show("Excelファイルの読み込みが出来ませんでした。" & vbCrLf & "変換を中止します。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
ErrorExit:
        If xlBook IsNot Nothing Then xlBook.Close(False)
        If xlApp IsNot Nothing Then xlApp.Quit()
        ErrFlg = RETERR
        Return RETERR
    End Function

    ''' <summary>
    ''' セルの罫線を始点・終点（ポイント）とともに取得する。
    ''' </summary>
    Private Function GetCellLine(ByVal xlBorder As Excel.Border, ByVal StX As Double, ByVal StY As Double, ByVal EnX As Double, ByVal EnY As Double) As Hairetsu.DATA_LINE
        ' The border's raw XlLineStyle and XlBorderWeight values are kept as they are; they are
        ' filtered and mapped only after all cells are read. Coordinates stay in points relative
        ' to AxisBase.
        GetCellLine.LineStyle = xlBorder.LineStyle
        GetCellLine.Thickness = xlBorder.Weight
        GetCellLine.StPoint.ptX = StX
        GetCellLine.StPoint.ptY = StY
        GetCellLine.EnPoint.ptX = EnX
        GetCellLine.EnPoint.ptY = EnY
    End Function

    ''' <summary>
    ''' Sizes the input arrays for a table of Y rows by X columns. Returns RETOK on success, or
    ''' RETERR after showing a message.
    ''' </summary>
    Private Function GetWorkMem(ByVal Y As Long, ByVal X As Long) As Integer

        On Error GoTo ErrorHandler

        CellY = Y
        CellX = X

        ' ReDim bounds are inclusive, so a 3 by 3 range gets a 5 by 5 array, which covers the
        ' indices 0..3 used by the scan's extra row and column.
        ReDim GetLine(CellY + 1, CellX + 1)

        ' There is at most one text and one diagonal pair per cell, so the cell count bounds both
        ' arrays; a 3 by 3 range gets 11 slots in each.
        StrMax = CellY * CellX

        ReDim GetFont(StrMax + 1)

        TskMax = CellY * CellX

        ReDim GetTskLine(TskMax + 1)
        Return RETOK
ErrorHandler:
        MessageBox.Show("入力用メモリーの確保が出来ませんでした。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return RETERR
    End Function

    ''' <summary>
    ''' Drops any earlier output and allocates MakeText and MakeLine with upper bounds MakeStrNum
    ''' and MakeLineNum. Each array therefore has one slot beyond the entries ExcelIn fills, and
    ''' that last slot keeps default values.
    ''' </summary>
    Private Function MakeWorkMem()

        On Error GoTo ErrorHandler

        ReDim Hairetsu.MakeText(0)
        ReDim Hairetsu.MakeLine(0)

        ReDim Hairetsu.MakeText(MakeStrNum)
        ReDim Hairetsu.MakeLine(MakeLineNum)     '注意

        Return RETOK
ErrorHandler:
        MessageBox.Show("出力用メモリーの確保が出来ませんでした。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return RETERR
    End Function
    Private Function MakeJwwText() As Integer
        On Error GoTo ErrorHandler
        Dim I As Integer
        Dim w2 As Single
        Dim H1 As Double
        Dim H2 As Double
        Dim H3 As Double
        Dim H4 As Double
        Dim LeftX As Double
        Dim CenX As Double
        Dim RightX As Double
        Dim UpY As Double
        Dim CenY As Double
        Dim DownY As Double
        Dim HolizonNum As Integer
        Dim VertiNum As Integer

        Dim RowNum As Integer
        Dim ClmNum As Integer
        ClmNum = 2
        RowNum = 2

        ' The first index is horizontal (0 left, 1 centre, 2 right) and the second vertical (0
        ' top, 1 middle, 2 bottom). These match the codes from GetExTxtPtX after remapping and
        ' from GetExTxtPtY.
        ReDim BasePoint(RowNum, ClmNum)

        BasePoint(0, 0) = JWW左上
        BasePoint(0, 1) = JWW左中央
        BasePoint(0, 2) = JWW左下
        BasePoint(1, 0) = JWW中心上
        BasePoint(1, 1) = JWW中心中央
        BasePoint(1, 2) = JWW中心下
        BasePoint(2, 0) = JWW右上
        BasePoint(2, 1) = JWW右中央
        BasePoint(2, 2) = JWW右下

        ' Each filled GetFont entry produces the MakeText entry with the same index.
        For I = 0 To MakeStrNum - 1
            '文字列が含まれているか
            Hairetsu.MakeText(I).Contains = GetFont(I).Contains
            '斜体かどうか
            If GetFont(I).Italian = True Then
                Hairetsu.MakeText(I).Italian = True
            Else
                Hairetsu.MakeText(I).Italian = False
            End If
            'フォントサイズ（最大文字）
            '開始.x.yと終了.x.yとの差が最大文字(mm)だから１ポイントを 0.35mmとすればよい
            Hairetsu.MakeText(I).Height = GetFont(I).Size * POINT_MM
            'フォントのプロポーション（スケール：最大文字）
            Hairetsu.MakeText(I).Propotion = 1.0

            'セルの座標位置
            H1 = Hairetsu.MakeText(I).Height
            ' H1 and H2 are the text height, and H3 and H4 the character width as height times
            ' StrPrptn; HP2N = 0.5 below turns each into a half-character margin from the cell
            ' edge.
            H2 = Hairetsu.MakeText(I).Height
            H3 = Hairetsu.MakeText(I).Height * Hairetsu.StrPrptn
            H4 = Hairetsu.MakeText(I).Height * Hairetsu.StrPrptn

            Dim HP2N As Single
            HP2N = 0.5

            '文字列の回転
            '一般：＝＝-4108 水平となる：＝1 右へ90°回転：＝2 左に90°回転 ＝3 180°回転：＝4 垂直となるように言語固有
            '角度単位は度、上の数値は回転せず(=90,180)
            '90度は-4166,-90度は-4107 
            '回転角度を考慮していないが８桁にしたときに変更してあげれば良い
            If GetFont(I).Angle = -4166 Then
                Hairetsu.MakeText(I).VerticalSwitch = True
            Else
                Hairetsu.MakeText(I).VerticalSwitch = False
            End If

            If Hairetsu.MakeText(I).VerticalSwitch = False Then
                ' LeftPoint is the cell origin and Propotion its size, both in points, so each is
                ' scaled by POINT_MM to millimetres. Y grows downward as it does in the sheet. With
                ' ptY 0, Propotion.ptY 40 and a 3.5 mm height, UpY is 5.25, CenY 8.75 and DownY
                ' 12.25.
                LeftX = GetFont(I).LeftPoint.ptX * POINT_MM + H4 * HP2N
                CenX = (GetFont(I).LeftPoint.ptX + GetFont(I).Propotion.ptX / 2) * POINT_MM
                ' Taking POINT_MM as 0.35 as the comment above does: with ptX 0, Propotion.ptX 60,
                ' a 3.5 mm height and StrPrptn 1, LeftX is 1.75, CenX 10.5 and RightX 19.25.
                RightX = (GetFont(I).LeftPoint.ptX + GetFont(I).Propotion.ptX) * POINT_MM - H3 * HP2N

                ' UpY adds a full text height on top of the half-height margin, and CenY adds half
                ' a height, unlike the vertical branch below.
                UpY = GetFont(I).LeftPoint.ptY * POINT_MM + Hairetsu.MakeText(I).Height + H1 * HP2N
                CenY = (GetFont(I).LeftPoint.ptY + GetFont(I).Propotion.ptY / 2) * POINT_MM + Hairetsu.MakeText(I).Height * 0.5
                DownY = (GetFont(I).LeftPoint.ptY + GetFont(I).Propotion.ptY) * POINT_MM - H2 * HP2N
            Else
                ' For vertical text, the right and centre anchors are pulled left by a character
                ' width (a full one for RightX, half for CenX), and the Y anchors use only the
                ' half-height margin.
                LeftX = GetFont(I).LeftPoint.ptX * POINT_MM + H4 * HP2N
                CenX = (GetFont(I).LeftPoint.ptX + GetFont(I).Propotion.ptX / 2) * POINT_MM - Hairetsu.MakeText(I).Height * Hairetsu.StrPrptn * 0.5
                RightX = (GetFont(I).LeftPoint.ptX + GetFont(I).Propotion.ptX) * POINT_MM - Hairetsu.MakeText(I).Height * Hairetsu.StrPrptn - H3 * HP2N

                UpY = GetFont(I).LeftPoint.ptY * POINT_MM + H1 * HP2N
                CenY = (GetFont(I).LeftPoint.ptY + GetFont(I).Propotion.ptY / 2) * POINT_MM
                DownY = (GetFont(I).LeftPoint.ptY + GetFont(I).Propotion.ptY) * POINT_MM - H2 * HP2N
            End If

            'インデント
            If Hairetsu.MakeText(I).VerticalSwitch = False Then
                ' Indent counts half a text height per level, so indent 2 at 3.5 mm moves the
                ' anchor 3.5 mm. Only the left or right anchor moves, matching the alignment;
                ' centred text ignores the indent.
                w2 = GetFont(I).Indent * 0.5 * Hairetsu.MakeText(I).Height
                If GetFont(I).WidthPst = -4131 Then
                    '左詰め
                    LeftX = LeftX + w2
                ElseIf GetFont(I).WidthPst = -4152 Then
                    '右詰め
                    RightX = RightX - w2
                ElseIf GetFont(I).WidthPst = -4108 Then
                    '中央詰め
                End If
            Else
                ' Vertical text applies the indent along Y instead, scaled by StrPrptn, moving the
                ' top anchor down or the bottom anchor up.
                w2 = GetFont(I).Indent * 0.5 * Hairetsu.MakeText(I).Height * Hairetsu.StrPrptn
                If GetFont(I).HeightPst = -4160 Then
                    '上詰め
                    UpY = UpY + w2
                ElseIf GetFont(I).HeightPst = -4107 Then
                    '下詰め
                    DownY = DownY - w2
                ElseIf GetFont(I).HeightPst = -4130 Then
                    '中央詰め
                End If
            End If

            HolizonNum = GetExTxtPtX(GetFont(I).WidthPst)
            VertiNum = GetExTxtPtY(GetFont(I).HeightPst)

            ' GetExTxtPtX returns 0, 2 or 4, so 2 and 4 are remapped to 1 and 2 to index
            ' BasePoint's first dimension.
            If HolizonNum = 2 Then
                HolizonNum = 1
            ElseIf HolizonNum = 4 Then
                HolizonNum = 2
            End If

            ' Each case picks one of the three X candidates and one of the three Y candidates. It
            ' records HolizonPstType 0/1/2 for left/centre/right and VertiPstType 3/2/1 for
            ' top/middle/bottom. Both VerticalSwitch branches pick the same point, because the
            ' vertical adjustments were already applied to the candidates.
            BasePointType = BasePoint(HolizonNum, VertiNum)
            Select Case BasePointType
                Case JWW左上
                    Hairetsu.MakeText(I).HolizonPstType = 0
                    Hairetsu.MakeText(I).VertiPstType = 3
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = LeftX
                        Hairetsu.MakeText(I).Axis.ptY = UpY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = LeftX
                        Hairetsu.MakeText(I).Axis.ptY = UpY

                    End If
                Case JWW中心上
                    Hairetsu.MakeText(I).HolizonPstType = 1
                    Hairetsu.MakeText(I).VertiPstType = 3
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = CenX
                        Hairetsu.MakeText(I).Axis.ptY = UpY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = CenX
                        Hairetsu.MakeText(I).Axis.ptY = UpY

                    End If
                Case JWW右上
                    Hairetsu.MakeText(I).HolizonPstType = 2
                    Hairetsu.MakeText(I).VertiPstType = 3
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = RightX
                        Hairetsu.MakeText(I).Axis.ptY = UpY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = RightX
                        Hairetsu.MakeText(I).Axis.ptY = UpY

                    End If
                Case JWW左中央
                    Hairetsu.MakeText(I).HolizonPstType = 0
                    Hairetsu.MakeText(I).VertiPstType = 2
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = LeftX
                        Hairetsu.MakeText(I).Axis.ptY = CenY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = LeftX
                        Hairetsu.MakeText(I).Axis.ptY = CenY

                    End If
                Case JWW中心中央
                    Hairetsu.MakeText(I).HolizonPstType = 1
                    Hairetsu.MakeText(I).VertiPstType = 2
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = CenX
                        Hairetsu.MakeText(I).Axis.ptY = CenY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = CenX
                        Hairetsu.MakeText(I).Axis.ptY = CenY

                    End If
                Case JWW右中央
                    Hairetsu.MakeText(I).HolizonPstType = 2
                    Hairetsu.MakeText(I).VertiPstType = 2
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = RightX
                        Hairetsu.MakeText(I).Axis.ptY = CenY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = RightX
                        Hairetsu.MakeText(I).Axis.ptY = CenY

                    End If
                Case JWW左下
                    Hairetsu.MakeText(I).HolizonPstType = 0
                    Hairetsu.MakeText(I).VertiPstType = 1
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = LeftX
                        Hairetsu.MakeText(I).Axis.ptY = DownY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = LeftX
                        Hairetsu.MakeText(I).Axis.ptY = DownY

                    End If
                Case JWW中心下
                    Hairetsu.MakeText(I).HolizonPstType = 1
                    Hairetsu.MakeText(I).VertiPstType = 1
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = CenX
                        Hairetsu.MakeText(I).Axis.ptY = DownY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = CenX
                        Hairetsu.MakeText(I).Axis.ptY = DownY

                    End If
                Case JWW右下

                    Hairetsu.MakeText(I).HolizonPstType = 2
                    Hairetsu.MakeText(I).VertiPstType = 1
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = RightX
                        Hairetsu.MakeText(I).Axis.ptY = DownY
                    Else

                        Hairetsu.MakeText(I).Axis.ptX = RightX
                        Hairetsu.MakeText(I).Axis.ptY = DownY

                    End If
                ' Fallback for a BasePointType that matches no case: both codes are 0 and the
                ' anchor is the left-bottom candidate.
                Case Else
                    Hairetsu.MakeText(I).HolizonPstType = 0
                    Hairetsu.MakeText(I).VertiPstType = 0
                    If Hairetsu.MakeText(I).VerticalSwitch = False Then
                        Hairetsu.MakeText(I).Axis.ptX = LeftX
                        Hairetsu.MakeText(I).Axis.ptY = DownY
                    Else
                        Hairetsu.MakeText(I).Axis.ptX = LeftX
                        Hairetsu.MakeText(I).Axis.ptY = DownY
                    End If
            End Select
        Next I
        Return RETOK
ErrorHandler:
        MessageBox.Show("Jwwデータ形式への変換が失敗しました。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Return RETERR
    End Function

    ''' <summary>
    ''' The Integer result works as a yes/no test: True converts to -1 and False to 0, so ExcelIn
    ''' keeps a line whenever the result is not 0. Every style that GetJwwLineStyle maps to a
    ''' nonzero code is accepted here, while xlLineStyleNone or any unlisted value gives 0.
    ''' </summary>
    Private Function ChkLineStyle(ByVal LineStyle As Excel.XlLineStyle) As Integer

        Select Case LineStyle
            '実線
            Case Excel.XlLineStyle.xlContinuous
                Return True
                '破線
            Case Excel.XlLineStyle.xlDash
                Return True
                '一点鎖線
            Case Excel.XlLineStyle.xlDashDot
                Return True
                '二点鎖線
            Case Excel.XlLineStyle.xlDashDotDot
                Return True
            Case Excel.XlLineStyle.xlDot
                Return True
            Case Excel.XlLineStyle.xlDouble
                Return True
            Case -13
                Return True
            Case Excel.XlLineStyle.xlSlantDashDot
                Return True

            Case Excel.XlLineStyle.xlLineStyleNone
                Return False
            Case Else
                Return 0
        End Select
    End Function
    'XlLineStyle名 XlLineStyleの値  JWWラインタイプ
    'xlContinuous	   1	実線(ほぼcontinuous)	1
    'xlDash	  -4115	破線(ほぼdotted)	        4
    'xlDashDot	   4	一点鎖線(ほぼchained)	6
    'xlDashDotDot   5	二点鎖線(ほぼOptional)	8
    'xlDot	  -4118	点線(ほぼoptional)	        3
    'xlDouble	  -4119	二重線(ほぼcontinuous）	1
    'xlSlantDashDot	13	一点鎖線（ほぼchained）	6
    'xlLineStyleNone　-4142	値が設定されていない
    Private Function GetJwwLineStyle(ByVal LineStyle As Excel.XlLineStyle) As Integer
        '1	実線(ほぼcontinuous)	1
        '4	破線(ほぼdotted)	        4
        '6	一点鎖線(ほぼchained)	6
        '8	二点鎖線(ほぼOptional)	8
        '3	点線(ほぼoptional)	        3
        '1	二重線(ほぼcontinuous）	1

        Select Case LineStyle
            '実線
            Case Excel.XlLineStyle.xlContinuous
                Return 1
                '破線
            Case Excel.XlLineStyle.xlDash
                Return 4
                '一点鎖線
            Case Excel.XlLineStyle.xlDashDot
                Return 6
                '二点鎖線
            Case Excel.XlLineStyle.xlDashDotDot
                Return 8
            Case Excel.XlLineStyle.xlDot
                Return 3
            Case Excel.XlLineStyle.xlDouble
                Return 1
            Case -13
                Return 1
            Case Excel.XlLineStyle.xlSlantDashDot
                Return 6

            ' ExcelIn passes only styles that ChkLineStyle accepted, and those are all mapped
            ' above, so from there this 0 and the one below are not reached.
            Case Excel.XlLineStyle.xlLineStyleNone
                Return 0
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>XlBorderWeight定数（太さ）から、Jwwデータの太さに変換する。
    ''' </summary>
    ''' <param name="Thickness">太さ定数</param>
    ''' <returns>Jwwデータの太さ</returns>
    ''' <remarks>太さ定数
    ''' xlHairline	1	ごく細(0.5pt)
    ''' xlThin	    2	細い(0.75pt)
    ''' xlMedium	-4138	普通(1.75pt)
    ''' xlThick	    4	太い(2.75pt)
    ''' Jwww太さ
    ''' 1　すご細
    ''' 2　細
    ''' 3　太
    ''' 4　すご太
    ''' </remarks>
    Private Function GetJwwLineThickness(ByVal Thickness As Excel.XlBorderWeight) As Integer
        ' Besides returning the Jww code, medium, thick and hairline also set the shared
        ' Hairetsu.Weightflg. Thin and unlisted weights leave it untouched. After ExcelIn, it
        ' therefore holds the value from the last medium, thick or hairline line in MakeLine
        ' order.
        Select Case Thickness
            Case Excel.XlBorderWeight.xlMedium
                '線の太さ用フラグ JwwWorkを作成する上ではどちらでも良い
                Hairetsu.Weightflg = 3

                Return 3
            Case Excel.XlBorderWeight.xlThick
                Hairetsu.Weightflg = 4

                Return 4
            Case Excel.XlBorderWeight.xlHairline
                Hairetsu.Weightflg = 1
                Return 1
            Case Excel.XlBorderWeight.xlThin
                Return 2
            ' Any unlisted weight is mapped to 1, the same code as hairline, but without setting
            ' Weightflg.
            Case Else
                Return 1
        End Select
    End Function
    ''' <summary>X方向のExcelのセルの配置ポイントに対応するJww文字の座標を返す
    ''' </summary>
    ''' <param name="X">Excelのセルセル文字列の配置ポイント</param>
    ''' <returns>Jww文字の座標 0(左)~2(右)</returns>
    ''' <remarks>Jww文字の座標は開始点の指定
    ''' 一般：＝＝-4108 水平となる：＝1 右へ90°回転：＝2 左に90°回転 ＝3 180°回転：＝4 垂直となるように言語固有
    ''' ExcelであればHolizonPstType
    ''' 左揃え-4131 右揃え-4152 中央-4108
    ''' Jwwの時 左揃え0 中央1 右揃え2
    ''' </remarks>
    Private Function GetExTxtPtX(ByVal X As Integer) As Integer
        ' Returns 0, 2 or 4, which MakeJwwText remaps. Only -4108 (centre) and -4152 (right) give
        ' anything but 0, so every other alignment value, listed or not, is placed from the left.
        Select Case X
            Case -4131
                Return 0
            Case 1
                Return 0
            Case -4108
                '中央
                Return 2
            Case -4152
                Return 4
            Case -4117
                Return 0
            Case -4130
                Return 0
            Case 5
                Return 0
            Case 7
                Return 0
            Case Else
                Return 0
        End Select
    End Function
    ''' <summary>Y方向のExcelのセルの配置ポイントに対応するJww文字の座標を返す
    ''' </summary>
    ''' <param name="Y">Excelのセル文字列の配置ポイント</param>
    ''' <returns>Jww文字の座標 0(上)~2(下)</returns>
    ''' <remarks>Jww文字の座標は開始点の指定
    ''' 一般：＝＝-4108 水平となる：＝1 右へ90°回転：＝2 左に90°回転 ＝3 180°回転：＝4 垂直となるように言語固有
    ''' ExcelであればVertiPstType
    ''' 上揃え-4160 下揃え-4107 中央-4108
    ''' Jwwの時 上揃え0 中央1 下揃え2
    ''' </remarks>
    Private Function GetExTxtPtY(ByVal Y As Integer) As Integer
        ' -4160 and -4130 give 0 (top), -4107 gives 2 (bottom), and -4108, -4117 and any unlisted
        ' value give 1 (middle).
        Select Case Y
            Case -4160
                Return 0
            Case -4108
                Return 1
            Case -4107
                Return 2
            Case -4130
                Return 0
            Case -4117
                Return 1
            Case Else
                Return 1
        End Select
    End Function

#End Region

End Class
