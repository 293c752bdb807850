' Renames one document in a project database. Init must be called first to store the project path
' and document id and to fill the current and new name boxes. The Validating handler rejects an
' unchanged name, an empty name, or a name held by another document before OK can save. NewName
' lets the caller read the entered text after the dialog closes.
Option Explicit On

Public Class RenameDocumentForm
    Dim m_ProjectPath As String
    Dim m_DocumentId As Integer
    Dim m_DocumentName As String

    ''' <summary>
    ''' Returns the text as typed, untrimmed, which is the same value passed to DB.RenameDocument.
    ''' </summary>
    Public ReadOnly Property NewName As String
        Get
            Return NewNameTextBox.Text
        End Get
    End Property

    Public Sub Init(ByVal ProjectPath As String, ByVal DocumentId As Integer, ByVal DocumentName As String)
        m_ProjectPath = ProjectPath
        m_DocumentId = DocumentId
        m_DocumentName = DocumentName
        CurrentNameTextBox.Text = DocumentName
        NewNameTextBox.Text = DocumentName
    End Sub


    ''' <summary>
    ''' Only reached when validation passed. A database error is shown in a message box instead of
    ''' being raised, and the dialog stays open: the OK button has no DialogResult of its own.
    ''' </summary>
    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Try
            DB.RenameDocument(m_ProjectPath, m_DocumentId, NewNameTextBox.Text)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Rename document")
        End Try
    End Sub

    Private Sub NewNameTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles NewNameTextBox.Validating
        ' The checks run in order and the first failure sets the label and cancels. The comparison
        ' is exact, so a change of case or spacing alone passes.
        If NewNameTextBox.Text = CurrentNameTextBox.Text Then
            ErrorMessageLabel.Text = "Rename to the same name?"
            e.Cancel = True
            Exit Sub
        End If

        If NewNameTextBox.Text.Length = 0 Then
            ErrorMessageLabel.Text = "New document name is missing."
            e.Cancel = True
            Exit Sub
        End If

        Dim existingId As Integer = DB.GetDocumentIdByName(m_ProjectPath, NewNameTextBox.Text)

        ' A lookup that returns this document's own id is not a conflict; an id of 0 or less
        ' counts as no match.
        If existingId > 0 AndAlso existingId <> m_DocumentId Then
            ErrorMessageLabel.Text = "The document name does already exists."
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Closes without setting DialogResult and without touching the database.
    ''' </summary>
    Private Sub CancButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancButton.Click
        Me.Close()
    End Sub
End Class
