''' <summary>
''' Pairs an id with meaning-unit text shown through ToString. MeaningUnitNotOK returns True and
''' sets ErrMsg when the text is blank or longer than MAXMEANINGUNITLENGTH.
''' </summary>
Public Class MeaningUnit

    Public Const MAXMEANINGUNITLENGTH As Integer = 200

    Public Sub New(ByVal Id As Integer, ByVal MeaningUnitText As String)
        _id = Id
        _text = MeaningUnitText
    End Sub

    Private _id As Integer
    ReadOnly Property Id() As Integer
        Get
            Return _id
        End Get
    End Property

    Private _text
    ReadOnly Property Text() As String
        Get
            Return _text
        End Get
    End Property

    Overrides Function ToString() As String
        Return Text
    End Function


    Shared Function MeaningUnitNotOK(ByVal MeaningUnitText As String, ByRef ErrMsg As String) As Boolean
        ' Whitespace-only text counts as empty. The length limit uses the untrimmed length, so 200
        ' characters pass and 201 fail with "too long (201)".
        If Trim(MeaningUnitText).Length = 0 Then
            ErrMsg = "The Meaning Unit is empty."
            Return True
        ElseIf MeaningUnitText.Length > MAXMEANINGUNITLENGTH Then
            ErrMsg = "The Meaning Unit is too long (" & MeaningUnitText.Length & "), maximum length is " & MAXMEANINGUNITLENGTH & "."
            Return True
        Else
            Return False
        End If

    End Function

End Class
