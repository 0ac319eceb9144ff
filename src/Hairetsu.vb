' Defines the constants, enums, structures and module-level state that the program's forms and
' routines share. Alignment codes, point, line and text records, and the settings-file paths with
' their line arrays all live here, so every caller reads and writes the same values. Callers such
' as Form9 fill the arrays, for example sArrayD from sFilePathD.
Imports Microsoft.Office.Interop.Excel
Public Module Hairetsu

    Public Const MAXCELL As Integer = 100000

    Public Const RETERR As Integer = -1
    Public Const RETOK As Integer = 1

    Public Const POINT_MM As Double = 0.35

    Public ErrFlg As Integer = 0

    Public Const BASETYPE_X As Integer = 2 '基点のタイプ X
    Public Const BASETYPE_Y As Integer = 2 '基点のタイプ Y

    '***列挙型宣言
    '***EとKXとYは必須（ヒンガナみ）
    '***KXは横方向の基点 KYは縦方向の基点  
    '***影響があるの水平と水平２のみ中央ボタクリック時にフィットするデフォルトは左上寄せ

    Public Enum ExcBasePointX
        ''' <summary>
        ''' Members take implicit values from 0 in this order, so EKXStandardStr is 0 and EKXEven is
        ''' 8. Inserting or reordering members shifts every later value.
        ''' </summary>
        EKXStandardStr  '基点（《標準》文字列なら左寄せ）
        EKXStandardVal  '基点（《標準》文字列なら右寄せ）
        EKXMiddle       '基点（中央寄せ）
        EKXLeft         '基点（左寄せ）
        EKXRight        '基点（右寄せ）
        EKXRepeat       '基点（繰り返して表示）
        EKXBothEdge     '基点（均等割り付け）
        EKXArea         '基点（選択範囲内で中央）
        EKXEven         '基点（理想範囲合わせ）
    End Enum

    '***基点（上詰め） = 0
    '***基点（中央） = 1
    '***基点（下詰め） = 2
    '***基点（上下に均等割り付け）= 3
    '***基点（理想範囲合わせ）= 4

    Public Enum ExcBasePointY
        ''' <summary>
        ''' Implicit values 0 to 4 in this order match the numbered list above, so EKYBothEdge is 3.
        ''' </summary>
        EKYTop
        EKYCentor
        EKYBottom
        EKYBothEdge
        EKYEven
    End Enum

    '***水平->propotion
    Public Const JWW左寄せ As Integer = 0
    Public Const JWW中心 As Integer = 1
    Public Const JWW右寄せ As Integer = 2
    Public Const JWW両端揃え As Integer = 3
    Public Const JWW中央M As Integer = 4
    Public Const JWWフィット As Integer = 5
    ''' <summary>
    ''' Members LEFT to FITT take 0 to 5 in the same order as the JWW horizontal constants above, so
    ''' a constant and its member compare equal as integers.
    ''' </summary>
    Public Enum HORIZON
        LEFT
        MIDOLE
        RIGHT
        BOTH
        CENTER
        FITT
    End Enum

    '***垂直->Rotation
    Public Const JWW左上 As Integer = 6
    Public Const JWW中心上 As Integer = 7
    Public Const JWW右上 As Integer = 8
    Public Const JWW左中央 As Integer = 9
    Public Const JWW中心中央 As Integer = 10
    Public Const JWW右中央 As Integer = 11
    Public Const JWW左下 As Integer = 12
    Public Const JWW中心下 As Integer = 13
    Public Const JWW右下 As Integer = 14
    ''' <summary>
    ''' Numbering restarts at 0 here (REFFER is 0, TOP is 3) and does not follow the JWW vertical
    ''' constants 6 to 14.
    ''' </summary>
    Public Enum VERTI
        REFFER
        BOTTOM
        MIDDOLE
        TOP
    End Enum


    ''' <summary>
    ''' NG takes RETERR (-1), but OK is 0 rather than RETOK (1), so a RESULT value and a
    ''' RETERR/RETOK value agree only on failure.
    ''' </summary>
    Public Enum RESULT
        NG = RETERR
        OK = 0
    End Enum

    Public Structure CMBCELL

        Public Cmb As System.Windows.Forms.Control
        Public Cell As Range

    End Structure

    Public Structure EXT_AREA

        Public LeftBottom As POINT
        Public RoghtTop As POINT
        Public Center As POINT
        Public Height As Double
        Public Width As Double

    End Structure

    Public Structure GET_LINE

        Public TopLine As DATA_LINE
        Public LeftLine As DATA_LINE

    End Structure

    Public Structure GET_LINE_TS


        Public RigjtUpperLine As DATA_LINE
        Public LeftUpperLine As DATA_LINE
        Public MergeCell As Boolean
        Public CellAddress As String
        Public Ready As Boolean

    End Structure

    '*****2017/04/09追加'*****
    Public Structure GETCELL_FONT
        Public Contains As String '文字列 
        Public ChkStr As Boolean
        Public Size As Double
        Public Thickness As Boolean '太字
        Public Italian As Boolean '斜体
        Public Collor As Integer '色
        Public WidthPst As Integer '水平位置
        Public HeightPst As Integer '垂直位置 
        Public LeftPoint As POINT '基点のxy座標
        Public Propotion As POINT '縮尺
        Public Indent As Long
        Public Angle As Object  '入力角度
    End Structure


    'テキストデータで保持するもの
    '*****2017/04/09追加'*****
    Public Structure JWW_TEXT
        Public Contains As String
        Public Axis As POINT '基準点
        Public StrPst As POINT  '挿入位置（文字列の左上端）
        Public HolizonPstType As Integer '水平位置
        Public VertiPstType As Integer '垂直位置
        Public Rotation As Double '回転角度
        Public Height As Double '縦幅
        Public Propotion As Double '縮尺
        Public Italian As Boolean '斜体
        Public VerticalSwitch As Boolean '垂直文字
    End Structure

    Public Structure JWW_LINE
        Public StPoint As POINT
        Public EnPoint As POINT
        Public LineStyle As String
        Public Thickness As Integer
    End Structure

    Public Structure DXF_LINE
        Public StPoint As POINT
        Public EnPoint As POINT
        Public Collor As Integer
        Public layer As String
        Public LineStyle As String
        Public Thickness As Integer
    End Structure

    Public Structure DATA_LINE
        Public StPoint As POINT
        Public EnPoint As POINT
        ''' <summary>
        ''' JWW_LINE and DXF_LINE keep style as a String and thickness as an Integer, but this
        ''' structure keeps the Excel border enums. Values must be converted when moving between
        ''' them.
        ''' </summary>
        Public LineStyle As XlLineStyle
        Public Thickness As XlBorderWeight
        Public Collor As Integer
    End Structure

    ''' <summary>
    ''' This is a value type, so assigning a POINT, or a structure that holds one, copies the
    ''' coordinates.
    ''' </summary>
    Public Structure POINT
        Public ptX As Double
        Public ptY As Double
    End Structure

    ''' <summary>
    ''' These are evaluated once, when the module initializes, from the current directory. Changing
    ''' the working directory afterwards does not update them.
    ''' </summary>
    Public sFilePathJ As String = System.IO.Directory.GetCurrentDirectory() & "\" & "jwc_temp" & ".txt"
    Public sFilePathD As String = System.IO.Directory.GetCurrentDirectory() & "\" & "DATA" & ".ini"
    Public sFilePathD2 As String = System.IO.Directory.GetCurrentDirectory() & "\" & "DATA2" & ".ini"
    Public sFilePathD3 As String = System.IO.Directory.GetCurrentDirectory() & "\" & "DATA3" & ".ini"
    Public sFilePathD4 As String = System.IO.Directory.GetCurrentDirectory() & "\" & "DATA4" & ".ini"
    Public sFilePathI As String = System.IO.Directory.GetCurrentDirectory() & "\" & "Initialize" & ".ini"
    Public sFilePathF As String = System.IO.Directory.GetCurrentDirectory() & "\" & "Frequency" & ".ini"
    Public sFilePathL As String = System.IO.Directory.GetCurrentDirectory() & "\" & "LicenseKey" & ".ini"

    ''' <summary>
    ''' Each array is Nothing until a caller loads it, as Form9 does by filling sArrayD with the
    ''' lines of sFilePathD.
    ''' </summary>
    Public sArrayJ() As String
    Public sArrayD() As String
    Public sArrayD2() As String
    Public sArrayD3() As String
    Public sArrayD4() As String
    Public sArrayL() As String
    Public sArrayF() As String
    Public sArrayI() As String

    'Excelセルのグループ化の処理（罫線の太さ+）をするか制御フラグ
    Public Weightflg As Integer = 0

    'JW HCADの処理'
    Public MakeLine() As JWW_LINE
    Public MakeText() As JWW_TEXT

    Public dScale As Double
    Public dhcw As Double '横
    Public dhch As Double '高さ
    Public dhcd As Double '横+高さ
    Public ihcc As Integer '材料幅による区分コード 0:-800 1:801-1200 2:1201-1800 3:1801-

    ''' <summary>
    ''' The upper bound is 3, so there are four elements, indexes 0 to 3.
    ''' </summary>
    Public WgtCng(3) As Integer

    '*****2017/04/09追加'*****
    Public FileName As String
    Public SheetName As String
    Public StartCellName As String
    Public EndCellName As String
    Public BscWght As Integer
    Public StrClrSet As Integer
    Public StrPrptn As Single
    Public AcadScl As Double

End Module
