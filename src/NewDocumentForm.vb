''' <summary>
''' Dialog for naming and describing a new document in the project whose path the constructor
''' receives. The caller may preset DocumentName and reads both properties afterwards. Validation
''' keeps focus in the name box while the name is empty, longer than 50 characters or already used
''' by a document.
''' </summary>
Public Class NewDocumentForm
    Private ProjectPath As String

    Public Sub New(ByVal ProjectPath As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.ProjectPath = ProjectPath

    End Sub
    Public Property DocumentName() As String
        Get
            Return Me.DocumentNameTextBox.Text
        End Get
        Set(ByVal Value As String)
            Me.DocumentNameTextBox.Text = Value
            ' Puts the caret after the text with nothing selected. For a preset "Report",
            ' SelectionStart becomes 6, so typing appends.
            Me.DocumentNameTextBox.SelectionStart = Len(Me.DocumentNameTextBox.Text)
            Me.DocumentNameTextBox.SelectionLength = 0
        End Set
    End Property

    Public ReadOnly Property DocumentDescription() As String
        Get
            Return Me.DescriptionRichTextBox.Text
        End Get
    End Property

    Private Sub DocumentNameTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DocumentNameTextBox.Validating

        If Me.DocumentNameTextBox.Text.Length = 0 Then
            Me.ErrorMessageLabel.Text = "You must provide a name for the new document."
            e.Cancel = True
        ElseIf Me.DocumentNameTextBox.Text.Length > 50 Then
            Me.ErrorMessageLabel.Text = "The name is to long (" & Me.DocumentNameTextBox.Text.Length & ") maximum length is 50."
            e.Cancel = True
            Return
        Else
            ' Uses the untrimmed text, and any id above 0 counts as taken.
            Dim ExistingId As Integer = DB.GetDocumentIdByName(ProjectPath, Me.DocumentNameTextBox.Text)
            If ExistingId > 0 Then
                Me.ErrorMessageLabel.Text = "The document name already exists."
                e.Cancel = True
            Else
                ' Clears a message left by an earlier rejected name.
                Me.ErrorMessageLabel.Text = ""
            End If
        End If
    End Sub
End Class
