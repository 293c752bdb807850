''' <summary>
''' Plain holder for one memo's id, name and text, all settable. Document.GetDocumentMemos builds
''' one per comment row, and MemoList collects them.
''' </summary>
Public Class Memo


    Sub New(ByVal id As Integer, ByVal name As String, ByVal text As String)
        Me.Id = id
        Me.Name = name
        Me.Text = text
    End Sub

    Private _id As Integer
    Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal value As Integer)
            _id = value
        End Set
    End Property

    Private _name As String
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property


    Private _text As String
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal value As String)
            _text = value
        End Set
    End Property

End Class
