''' <summary>
''' Id and name of a code; ToString returns the name so list controls show it.
''' </summary>
Public Class Code
    Inherits DocumentIdentity

    Public Sub New(ByVal Id As Integer, ByVal Name As String)
        MyBase.New(Id, Name)
    End Sub

    ''' <summary>
    ''' Returns True when the name can NOT be a code and sets ErrMsg. Whitespace-only counts as
    ''' empty.
    ''' </summary>
    Shared Function CodeNotOK(ByVal CodeName As String, ByRef ErrMsg As String) As Boolean
        If Trim(CodeName).Length = 0 Then
            ErrMsg = "The code is empty."
            Return True
        End If
        Return False
    End Function

End Class
