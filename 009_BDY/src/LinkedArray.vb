Namespace Generic
    ''' <summary>
    ''' 0부터 세는 배열 목록 (capacity, growth): the list the boundary records keep their points,
    ''' lines and arcs in.
    ''' </summary>
    Public Class LinkedArray(Of T)
        Inherits List(Of T)

        Public Sub New(ByVal capacity As Integer, ByVal growth As Integer)
            MyBase.New(capacity)
        End Sub
    End Class
End Namespace
