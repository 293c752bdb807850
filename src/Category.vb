''' <summary>
''' Id and name of a category; ToString returns the name so list controls show it.
''' </summary>
Public Class Category
    Inherits DocumentIdentity

    Public Sub New(ByVal Id As Integer, ByVal Name As String)
        MyBase.New(Id, Name)
    End Sub

    ''' <summary>
    ''' Returns True when the name can NOT be a category and sets ErrMsg. Whitespace-only counts as
    ''' empty.
    ''' </summary>
    Shared Function CategoryNotOK(ByVal CategoryName As String, ByRef ErrMsg As String) As Boolean
        If Trim(CategoryName).Length = 0 Then
            ErrMsg = "The name is empty."
            Return True
        End If
        Return False
    End Function

End Class

''' <summary>
''' A core category's name follows the same rule as a category's.
''' </summary>
Public Class CoreCategory

    Shared Function CategoryNotOK(ByVal CoreCategoryName As String, ByRef ErrMsg As String) As Boolean
        Return Category.CategoryNotOK(CoreCategoryName, ErrMsg)
    End Function

End Class
