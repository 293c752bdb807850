' Shows a document's stored details and line and code counts in a text box, and lets the user edit
' its description in a rich text box. Init sets the project path and document id, then LoadDocInfo
' reads both from DB. Edits mark the description dirty, and leaving the box or deactivating the
' form saves it through SaveComments. Closing only hides the form, so one instance is reused.
Imports System.Data.SqlServerCe
Imports System.ComponentModel

Public Class DocumentInfoForm

    Private ProjectPath As String
    Private DocumentId As Integer

    Private CommentsDirty As Boolean = False

    Public Sub Init(ProjectPath As String, DocumentId As Integer)
        Me.ProjectPath = ProjectPath
        Me.DocumentId = DocumentId
        CommentsDirty = False
        LoadDocInfo()
    End Sub

    Public Sub LoadDocInfo()
        ' An empty or unset path, or an id below 1, clears both boxes and disables editing.
        If ProjectPath = "" Or DocumentId < 1 Then
            DocInfoTextBox.Text = ""
            DocInfoRichTextBox.Text = ""
            DocInfoRichTextBox.Enabled = False
            Exit Sub
        End If

        Dim Name As String = ""
        Dim CreatedFromFile As String = ""
        Dim Created As Date
        Dim Comments As String = ""
        Dim NoCoded As Integer
        Dim NoCodes As Integer
        Dim NoLines As Integer
        Dim NoLinesNotBlank As Integer

        ' If loading fails, the fields below still fill with empty text, zero counts and the
        ' default date, and the description stays disabled so the empty text is never saved.
        Dim Loaded As Boolean = False
        Try
            DB.GetDocumentInfo(ProjectPath, DocumentId, Name, CreatedFromFile, Created, Comments)
            ' Runs only if the info call succeeded, so a failure there leaves all counts at zero.
            DB.GetDocumentStat(ProjectPath, DocumentId, NoLines, NoLinesNotBlank, NoCoded, NoCodes)
            Loaded = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Document Information Error")
        End Try

        Text = "Document information - " & Name
        DocInfoTextBox.Text = "Created from file: " & CreatedFromFile & Environment.NewLine
        DocInfoTextBox.Text += "Created: " & Created & Environment.NewLine
        DocInfoTextBox.Text += "Number of lines: " & NoLines & ". Number of lines not blank: " & NoLinesNotBlank & "." & Environment.NewLine
        DocInfoTextBox.Text += "Number of coded lines: " & NoCoded & ". Number of distinct codes used: " & NoCodes & "."
        DocInfoRichTextBox.Text = Comments
        ' Loading the text is no edit.
        CommentsDirty = False

        ' Puts the caret at the start with nothing selected after the text is replaced.
        DocInfoRichTextBox.SelectionStart = 0
        DocInfoRichTextBox.SelectionLength = 0
        DocInfoRichTextBox.Enabled = Loaded
    End Sub

    Private Sub SaveComments()
        Try
            DB.UpdateDocumentComments(ProjectPath, DocumentId, DocInfoRichTextBox.Text)
            DocInfoRichTextBox.Focus()
            ' The flag is cleared only after a successful write, so a failed save is retried on
            ' the next Leave or Deactivate.
            CommentsDirty = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Document Information Error")
        End Try
    End Sub

    Private Sub DocCommentsTextBox_TextChanged(sender As Object, e As System.EventArgs) Handles DocInfoRichTextBox.TextChanged
        ' Also fires when LoadDocInfo assigns the text, which is why loading resets the flag
        ' afterwards.
        CommentsDirty = True
    End Sub

    ''' <summary>
    ''' Cancelling the close keeps the form and its loaded state alive for the next time it is
    ''' shown.
    ''' </summary>
    Protected Overrides Sub OnClosing(e As System.ComponentModel.CancelEventArgs)
        Me.Visible = False
        e.Cancel = True
    End Sub

    Private Sub DocCommentsTextBox_Leave(sender As System.Object, e As System.EventArgs) Handles DocInfoRichTextBox.Leave
        If CommentsDirty Then
            ' After a save clears the flag, a following Deactivate does not write again.
            SaveComments()
        End If
    End Sub

    Private Sub DocumentInfoForm_Deactivate(sender As System.Object, e As System.EventArgs) Handles MyBase.Deactivate
        If CommentsDirty Then
            SaveComments()
        End If
    End Sub

    Private Sub DocInfoRichTextBox_LinkClicked(sender As Object, e As System.Windows.Forms.LinkClickedEventArgs) Handles DocInfoRichTextBox.LinkClicked
        Try
            ' Hands the clicked link text to the shell, which opens it with its default handler.
            System.Diagnostics.Process.Start(e.LinkText)
        Catch ex As Exception
            MessageBox.Show("Cannot open link, error: " & ex.Message, "Cannot open link", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
