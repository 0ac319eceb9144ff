'***** GetObject（Visual Basic ランタイム）の代用品 *****
'ここのランタイムはパスを省いたGetObjectに常にエラー429を返す（アタッチする起動中のオブジェクトがない）。
'起動中のアプリケーションにアタッチする代わりに、ProgIdが[Class]のクラスを初回だけCreateObjectで作り、以後は同じオブジェクトを返す。
'グローバル名前空間のモジュールなので、Microsoft.VisualBasicのGetObjectより先に見つかり、呼び出し側はそのまま。
Public Module RunningObject
    Private ReadOnly Running As New Dictionary(Of String, Object)

    ''' <summary>
    ''' PathName is ignored here, whereas the runtime GetObject opens or activates the file it
    ''' names.
    ''' </summary>
    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        If Not Running.ContainsKey([Class]) Then
            Running([Class]) = CreateObject([Class])
        End If
        Return Running([Class])
    End Function
End Module
