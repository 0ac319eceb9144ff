'***** AutoCAD（AutoCAD.AcadApplication）の代用品 *****
'CADシステムそのものは作らない。AcadOutが呼ぶメンバーだけを持ち、図形はModelSpaceに溜め、標準出力に一行ずつ書き出す。
'起動中のAutoCADへのアタッチ（GetObject(, "AutoCAD.Application")）は stubs/GetObject.vb の代用品が受け持つ。
Imports System.Runtime.InteropServices

Namespace AutoCAD

    <ProgId("AutoCAD.Application")>
    Public Class AcadApplication
        Public Property Visible As Boolean
        Public ReadOnly Property ActiveDocument As New AcadDocument
    End Class

    Public Class AcadDocument
        Public Property ActiveLinetype As Object = "ByLayer"
        Public ReadOnly Property Linetypes As New AcadLineTypes
        Public ReadOnly Property Utility As New AcadUtility
        Public ReadOnly Property ModelSpace As New AcadModelSpace(Me)
    End Class

    Public Class AcadLineTypes
        Private ReadOnly Loaded As New Dictionary(Of String, Object)
        'ロードされていない線種はエラー
        Public Function Item(Index As Object) As Object
            Return Loaded(CStr(Index))
        End Function
        ''' <summary>
        ''' FileName is ignored and no file is read, whereas AutoCAD loads the definition from that
        ''' .lin file.
        ''' </summary>
        Public Sub Load(Name As String, FileName As String)
            Loaded(Name) = Name
        End Sub
    End Class

    Public Class AcadUtility
        '点を指示する人がいないため原点を返す
        Public Function GetPoint(Optional Point As Object = Nothing, Optional Prompt As Object = Nothing) As Object
            Return New Double() {0, 0, 0}
        End Function
    End Class

    Public Class AcadModelSpace
        Private ReadOnly Doc As AcadDocument
        Public ReadOnly Property Entities As New List(Of Object)
        Public Sub New(Doc As AcadDocument)
            Me.Doc = Doc
        End Sub
        '点の配列は呼び出し側で使い回されるため、値を写して持つ
        Public Function AddText(TextString As String, InsertionPoint As Object, Height As Double) As Object
            Entities.Add(New Object() {TextString, InsertionPoint.Clone(), Height})
            Console.WriteLine("AddText ""{0}"" ({1}) {2}", TextString, String.Join(", ", CType(InsertionPoint, Double())), Height)
            ' This returns the stored Object array, not an AcadText object as AutoCAD does.
            Return Entities(Entities.Count - 1)
        End Function
        '線はその時点の線種（ActiveLinetype）で描かれる
        Public Function AddLine(StartPoint As Object, EndPoint As Object) As Object
            Entities.Add(New Object() {StartPoint.Clone(), EndPoint.Clone(), Doc.ActiveLinetype})
            Console.WriteLine("AddLine ({0}) ({1}) {2}", String.Join(", ", CType(StartPoint, Double())), String.Join(", ", CType(EndPoint, Double())), Doc.ActiveLinetype)
            Return Entities(Entities.Count - 1)
        End Function
    End Class

End Namespace
