''' <summary>
''' ArrayList that hands items back as Memo through its default Item property; reading an element
''' that is not a Memo throws InvalidCastException.
''' </summary>
Public Class MemoList
    Inherits ArrayList

    Public Sub New()
        MyBase.New()

    End Sub

    Default Public Property Item(ByVal Index As Integer) As Memo
        Get
            Return CType(MyBase.Item(Index), Memo)

        End Get
        Set(ByVal value As Memo)
            MyBase.Item(Index) = value
        End Set
    End Property

    Function Add(ByVal Value As Memo) As Integer
        Return MyBase.Add(Value)

    End Function

End Class
