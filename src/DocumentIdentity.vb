''' <summary>
''' Immutable id and name pair whose ToString returns the name, so rendering it as text shows only
''' the name.
''' </summary>
Public Class DocumentIdentity

    Public Sub New(ByVal Id As Integer, ByVal Name As String)
        _id = Id
        _name = Name
    End Sub

    Private _id As Integer
    ReadOnly Property Id() As Integer
        Get
            Return _id
        End Get
    End Property

    Private _name As String
    ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property


    Overrides Function ToString() As String
        Return Name
    End Function

End Class
