'***** Excel（Microsoft.Office.Interop.Excel）の代用品 *****
'Excelはここでは動かず、相互運用アセンブリもどのレジストリにもないため、
'ExcelWorkが呼ぶメンバーだけをExcelと同じ名前・形・定数値で持つ。
'.xlsxファイルはClosedXMLで読み、値はExcelが返すとおりに求める。
Imports System.Runtime.InteropServices
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlLineStyle
        xlContinuous = 1
        xlDash = -4115
        xlDashDot = 4
        xlDashDotDot = 5
        xlDot = -4118
        xlDouble = -4119
        xlSlantDashDot = 13
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlBorderWeight
        xlHairline = 1
        xlThin = 2
        xlMedium = -4138
        xlThick = 4
    End Enum

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
    End Enum

    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks
        ''' <summary>
        ''' This does nothing here, whereas Excel's Quit shuts down the Excel application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(Filename As String) As Workbook
            Return New Workbook(New XLWorkbook(Filename))
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Book As XLWorkbook
        Friend Sub New(Book As XLWorkbook)
            Me.Book = Book
        End Sub
        '存在しないシート名では例外となる
        Public ReadOnly Property Worksheets(Index As String) As Worksheet
            Get
                ' Only a sheet name is accepted here, whereas Excel's Worksheets also takes a
                ' 1-based sheet number.
                Return New Worksheet(Book.Worksheet(Index))
            End Get
        End Property
        Public Sub Close(Optional SaveChanges As Object = Nothing)
            ' SaveChanges is ignored and nothing is saved, whereas Excel saves or prompts
            ' according to that argument.
            Book.Dispose()
        End Sub
    End Class

    Public Class Worksheet
        Private ReadOnly Sheet As IXLWorksheet
        Friend Sub New(Sheet As IXLWorksheet)
            Me.Sheet = Sheet
        End Sub
        Public ReadOnly Property Cells(RowIndex As Integer, ColumnIndex As Integer) As Range
            Get
                Return New Range(Sheet, RowIndex, ColumnIndex, RowIndex, ColumnIndex)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' 左上セルから右下セルまでの範囲。書式は左上セルのもの、位置と大きさはポイント。
    ''' </summary>
    Public Class Range
        Private ReadOnly Sheet As IXLWorksheet
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Private ReadOnly LastRow As Integer
        Private ReadOnly LastColumn As Integer

        Friend Sub New(Sheet As IXLWorksheet, Row As Integer, Column As Integer, LastRow As Integer, LastColumn As Integer)
            Me.Sheet = Sheet
            Me.Row = Row
            Me.Column = Column
            Me.LastRow = LastRow
            Me.LastColumn = LastColumn
        End Sub

        Private ReadOnly Property Cell As IXLCell
            Get
                Return Sheet.Cell(Row, Column)
            End Get
        End Property

        '列幅（文字数）をポイントに：１文字７ピクセル＋余白５ピクセル、１ピクセル0.75ポイント
        Private Function ColumnsWidth(FirstColumn As Integer, EndColumn As Integer) As Double
            Dim c As Integer
            Dim w As Double = 0
            For c = FirstColumn To EndColumn
                ' This assumes a 7-pixel character, as for Excel's default Calibri 11, and counts
                ' hidden columns at full width. Excel measures with the workbook's default font
                ' and gives hidden columns zero width.
                w += (Math.Truncate(Sheet.Column(c).Width * 7 + 0.5) + 5) * 0.75
            Next
            Return w
        End Function

        Private Function RowsHeight(FirstRow As Integer, EndRow As Integer) As Double
            Dim r As Integer
            Dim h As Double = 0
            For r = FirstRow To EndRow
                ' Hidden rows are counted at their set height, whereas Excel's Top and Height
                ' count them as zero.
                h += Sheet.Row(r).Height
            Next
            Return h
        End Function

        Public ReadOnly Property Text As String
            Get
                Return Cell.GetFormattedString()
            End Get
        End Property

        Public ReadOnly Property Left As Double
            Get
                Return ColumnsWidth(1, Column - 1)
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Return RowsHeight(1, Row - 1)
            End Get
        End Property

        Public ReadOnly Property Width As Double
            Get
                Return ColumnsWidth(Column, LastColumn)
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return RowsHeight(Row, LastRow)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                ' Only Size and Italic exist here, whereas Excel's Font has many more members,
                ' such as Bold and Name.
                Return New Font With {.Size = Cell.Style.Font.FontSize, .Italic = Cell.Style.Font.Italic}
            End Get
        End Property

        'xlGeneral=1 xlLeft=-4131 xlCenter=-4108 xlRight=-4152 xlFill=5 xlJustify=-4130 xlCenterAcrossSelection=7 xlDistributed=-4117
        Public ReadOnly Property HorizontalAlignment As Object
            Get
                Select Case Cell.Style.Alignment.Horizontal
                    Case XLAlignmentHorizontalValues.Left : Return -4131
                    Case XLAlignmentHorizontalValues.Center : Return -4108
                    Case XLAlignmentHorizontalValues.Right : Return -4152
                    Case XLAlignmentHorizontalValues.Fill : Return 5
                    Case XLAlignmentHorizontalValues.Justify : Return -4130
                    Case XLAlignmentHorizontalValues.CenterContinuous : Return 7
                    Case XLAlignmentHorizontalValues.Distributed : Return -4117
                    Case Else : Return 1
                End Select
            End Get
        End Property

        'xlTop=-4160 xlCenter=-4108 xlBottom=-4107 xlJustify=-4130 xlDistributed=-4117
        Public ReadOnly Property VerticalAlignment As Object
            Get
                Select Case Cell.Style.Alignment.Vertical
                    Case XLAlignmentVerticalValues.Top : Return -4160
                    Case XLAlignmentVerticalValues.Center : Return -4108
                    Case XLAlignmentVerticalValues.Justify : Return -4130
                    Case XLAlignmentVerticalValues.Distributed : Return -4117
                    Case Else : Return -4107
                End Select
            End Get
        End Property

        Public ReadOnly Property IndentLevel As Object
            Get
                Return Cell.Style.Alignment.Indent
            End Get
        End Property

        '縦書き(255)はxlVertical=-4166、横書き(0)はxlHorizontal=-4128、ほかは角度（91～180は下向き）
        Public ReadOnly Property Orientation As Object
            Get
                Dim r As Integer = Cell.Style.Alignment.TextRotation
                If r = 255 Then Return -4166
                If r = 0 Then Return -4128
                Return If(r > 90, 90 - r, r)
            End Get
        End Property

        '辺の罫線は隣のセルの向かいの辺からも取る（上のセルの下罫線はこのセルの上罫線）
        Public ReadOnly Property Borders(Index As XlBordersIndex) As Border
            Get
                Dim b As IXLBorder = Cell.Style.Border
                Select Case Index
                    Case XlBordersIndex.xlEdgeTop
                        Return New Border(b.TopBorder, If(Row > 1, Sheet.Cell(Row - 1, Column).Style.Border.BottomBorder, XLBorderStyleValues.None))
                    Case XlBordersIndex.xlEdgeLeft
                        Return New Border(b.LeftBorder, If(Column > 1, Sheet.Cell(Row, Column - 1).Style.Border.RightBorder, XLBorderStyleValues.None))
                    Case XlBordersIndex.xlDiagonalDown
                        Return New Border(If(b.DiagonalDown, b.DiagonalBorder, XLBorderStyleValues.None), XLBorderStyleValues.None)
                    Case Else
                        ' Any other index, such as a cast-in xlEdgeBottom or xlEdgeRight, is
                        ' answered as the up diagonal here. Excel returns that edge's border
                        ' instead.
                        Return New Border(If(b.DiagonalUp, b.DiagonalBorder, XLBorderStyleValues.None), XLBorderStyleValues.None)
                End Select
            End Get
        End Property

        Public ReadOnly Property MergeCells As Object
            Get
                ' Only the top-left cell is checked, whereas Excel returns Null for a range that
                ' is only partly merged.
                Return Cell.IsMerged()
            End Get
        End Property

        '結合されていないセルではそのセル自身
        Public ReadOnly Property MergeArea As Range
            Get
                If Not Cell.IsMerged() Then Return Me
                With Cell.MergedRange().RangeAddress
                    Return New Range(Sheet, .FirstAddress.RowNumber, .FirstAddress.ColumnNumber, .LastAddress.RowNumber, .LastAddress.ColumnNumber)
                End With
            End Get
        End Property
    End Class

    Public Class Font
        Public Property Size As Object
        Public Property Italic As Object
    End Class

    ''' <summary>
    ''' 罫線。xlsxの線種を、Excelが返す線の種類と太さの組に直す。
    ''' </summary>
    Public Class Border
        Public ReadOnly Property LineStyle As Object = XlLineStyle.xlContinuous
        Public ReadOnly Property Weight As Object = XlBorderWeight.xlThin

        Friend Sub New(Own As XLBorderStyleValues, Beside As XLBorderStyleValues)
            Select Case If(Own = XLBorderStyleValues.None, Beside, Own)
                Case XLBorderStyleValues.None : LineStyle = XlLineStyle.xlLineStyleNone
                Case XLBorderStyleValues.Hair : Weight = XlBorderWeight.xlHairline
                Case XLBorderStyleValues.Medium : Weight = XlBorderWeight.xlMedium
                Case XLBorderStyleValues.Thick : Weight = XlBorderWeight.xlThick
                Case XLBorderStyleValues.Double : LineStyle = XlLineStyle.xlDouble : Weight = XlBorderWeight.xlThick
                Case XLBorderStyleValues.Dotted : LineStyle = XlLineStyle.xlDot
                Case XLBorderStyleValues.Dashed : LineStyle = XlLineStyle.xlDash
                Case XLBorderStyleValues.MediumDashed : LineStyle = XlLineStyle.xlDash : Weight = XlBorderWeight.xlMedium
                Case XLBorderStyleValues.DashDot : LineStyle = XlLineStyle.xlDashDot
                Case XLBorderStyleValues.MediumDashDot : LineStyle = XlLineStyle.xlDashDot : Weight = XlBorderWeight.xlMedium
                Case XLBorderStyleValues.DashDotDot : LineStyle = XlLineStyle.xlDashDotDot
                Case XLBorderStyleValues.MediumDashDotDot : LineStyle = XlLineStyle.xlDashDotDot : Weight = XlBorderWeight.xlMedium
                Case XLBorderStyleValues.SlantDashDot : LineStyle = XlLineStyle.xlSlantDashDot : Weight = XlBorderWeight.xlMedium
            End Select
        End Sub
    End Class

End Namespace
