'***** AutoCAD（AutoCAD.AcadApplication）の代用品 *****
'CADシステムそのものは作らない。AcadOutが呼ぶメンバーだけを持ち、図形はModelSpaceに溜めるだけ。
'ここではGetObject(, "AutoCAD.Application")が常にエラー429（起動中のAutoCADがない）となる。
Imports System.Runtime.InteropServices

Namespace AutoCAD

    <ProgId("AutoCAD.Application")>
    Public Class AcadApplication
        Public Property Visible As Boolean
        Public ReadOnly Property ActiveDocument As New AcadDocument
    End Class

    Public Class AcadDocument
        Public Property ActiveLinetype As Object
        Public ReadOnly Property Linetypes As New AcadLineTypes
        Public ReadOnly Property Utility As New AcadUtility
        Public ReadOnly Property ModelSpace As New AcadModelSpace
    End Class

    Public Class AcadLineTypes
        Private ReadOnly Loaded As New Dictionary(Of String, Object)
        'ロードされていない線種はエラー
        Public Function Item(Index As Object) As Object
            Return Loaded(CStr(Index))
        End Function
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
        Public ReadOnly Property Entities As New List(Of Object)
        Public Function AddText(TextString As String, InsertionPoint As Object, Height As Double) As Object
            Entities.Add(New Object() {TextString, InsertionPoint, Height})
            Return Entities(Entities.Count - 1)
        End Function
        Public Function AddLine(StartPoint As Object, EndPoint As Object) As Object
            Entities.Add(New Object() {StartPoint, EndPoint})
            Return Entities(Entities.Count - 1)
        End Function
    End Class

End Namespace
