' A reusable pop-up for creating or editing a named memo stored through DB for one project,
' attached either to a single document line or to every id range of a selection. LoadComment or
' one of the two NewComment overloads must run first to set the project path, the target and the
' comment id, and to reset the dirty flags. Typing only marks a box dirty. Saving happens when a
' box loses focus or the form deactivates, through SaveCommentName and SaveCommentText. The first
' successful name save inserts and links the memo and reads back its id, after which text saves
' become updates and renames.
Imports System.ComponentModel

Public Class MemoPopUpForm

    Dim currentProjectPath As String
    ''' <summary>
    ''' Zero means the memo is not yet in the database, and every save path branches on this.
    ''' </summary>
    Dim currentCommentId As Integer
    Dim nameDirty As Boolean
    Dim oldName As String
    Dim textDirty As Boolean = False
    ''' <summary>
    ''' Set when a save or validation fails, and cleared by any edit or by a reset of the form.
    ''' </summary>
    Dim errorOnLastAction As Boolean
    ''' <summary>
    ''' Minus one means the memo targets currentSelection rather than one document line.
    ''' </summary>
    Dim currentDocLineId As Integer
    Dim currentLineNo As Integer
    Dim currentSelection As Selection

    Public Sub LoadComment(ByVal ProjectPath As String, ByVal LineNo As Integer, _
                           ByVal DocLineID As Integer, ByVal CommentId As Integer)
        Me.Icon = Nothing
        Me.currentProjectPath = ProjectPath
        Me.currentLineNo = LineNo
        Me.currentDocLineId = DocLineID
        Me.currentCommentId = CommentId

        DB.GetComment(ProjectPath, CommentId, CommentNameTextBox.Text, CommentRichTextBox.Text)
        ' Kept so rename error messages can quote the name the memo had when loaded.
        Me.oldName = CommentNameTextBox.Text
        ' Reset after the boxes are filled, because filling them fires the TextChanged handlers
        ' that mark them dirty.
        Me.nameDirty = False
        Me.textDirty = False
        Me.Text = "Memo " + Me.CommentNameTextBox.Text
        ClearNameError()
        ClearCommentError()
        Me.errorOnLastAction = False
    End Sub

    Public Sub NewComment(ByVal ProjectPath As String, ByVal LineNo As Integer, ByVal DocLineID As Integer)
        Me.Icon = Nothing
        Me.currentProjectPath = ProjectPath
        Me.currentLineNo = LineNo
        Me.currentDocLineId = DocLineID
        ' An id of zero makes the first name save insert the memo instead of renaming it.
        Me.currentCommentId = 0
        Me.oldName = ""
        Me.CommentNameTextBox.Text = ""
        Me.CommentRichTextBox.Text = ""
        ' Cleared after the boxes are emptied, since emptying them also fires TextChanged.
        Me.nameDirty = False
        Me.textDirty = False
        Me.Text = "New Comment Line to " + CStr(LineNo)
        ClearNameError()
        ClearCommentError()
        Me.CommentNameTextBox.Focus()
        Me.errorOnLastAction = False
    End Sub

    Public Sub NewComment(ByVal ProjectPath As String, ByVal Sel As Selection)
        Me.currentProjectPath = ProjectPath
        ' Both ids at minus one send SaveCommentName down the selection branch when linking.
        Me.currentLineNo = -1
        Me.currentDocLineId = -1
        ' Stores what Sel.CopySelection returns rather than Sel itself.
        Me.currentSelection = Sel.CopySelection
        Me.currentCommentId = 0
        Me.oldName = ""
        Me.CommentNameTextBox.Text = ""
        Me.CommentRichTextBox.Text = ""
        Me.nameDirty = False
        Me.textDirty = False
        Me.Text = "New Memo to " + Me.currentSelection.ToString
        ClearNameError()
        ClearCommentError()
        Me.CommentNameTextBox.Focus()
        Me.errorOnLastAction = False
    End Sub

    Private Sub ShowNameError(ByVal Message As String)
        Me.NameErrorLabel.Text = Message
        Me.NameErrorLabel.Visible = True
        Me.CommentNameTextBox.Focus()
    End Sub

    Private Sub ClearNameError()
        Me.NameErrorLabel.Visible = False
    End Sub

    Private Sub ShowCommentError(ByVal Message As String)
        Me.CommentErrorLabel.Text = Message
        Me.CommentErrorLabel.Visible = True
        Me.CommentRichTextBox.Focus()
    End Sub

    Private Sub ClearCommentError()
        Me.CommentErrorLabel.Visible = False
    End Sub

    ''' <summary>
    ''' Closing is cancelled and the window only hidden, so the same instance and its state serve
    ''' later Load or New calls.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        Me.Visible = False
        e.Cancel = True
    End Sub

    Private Sub CommentNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommentNameTextBox.TextChanged
        Me.nameDirty = True
        Me.ClearNameError()
        Me.errorOnLastAction = False
    End Sub

    Private Sub CommentRichTextBox_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles CommentRichTextBox.LinkClicked
        Try
            ' The link text is handed to the shell, and any failure is reported in a message box
            ' instead of escaping the handler.
            System.Diagnostics.Process.Start(e.LinkText)
        Catch ex As Exception
            MessageBox.Show("Cannot open link, error: " + ex.Message, "Cannot open link", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CommentTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommentRichTextBox.TextChanged
        Me.textDirty = True
        Me.ClearCommentError()
        Me.errorOnLastAction = False
    End Sub

    Private Sub CommentNameTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentNameTextBox.Leave
        SaveCommentName()
    End Sub

    Private Sub SaveCommentName()
        ' An existing memo is only renamed when its name was edited, so leaving an unchanged box
        ' costs no database call.
        If (Me.currentCommentId <> 0) Then
            If (Me.nameDirty) Then
                ' The name stays required, as for a new memo.
                If (Me.CommentNameTextBox.Text.Length = 0) Then
                    Me.ShowNameError("You have to give a comment name.")
                    Me.errorOnLastAction = True
                    Exit Sub
                End If
                Try
                    Dim id As Integer = DB.GetCommentIDByName(Me.currentProjectPath, Me.CommentNameTextBox.Text)
                    ' Zero means the name is free, and the memo's own id means the name still
                    ' belongs to it, so both cases continue to the update.
                    If id <> 0 AndAlso id <> currentCommentId Then
                        Dim m As String
                        m = "Could not change comment name " + Me.oldName + " to " + Me.CommentNameTextBox.Text + "."
                        m = m + System.Environment.NewLine + System.Environment.NewLine + "The name does already exist."
                        Me.ShowNameError(m)
                        Me.errorOnLastAction = True
                        Exit Sub
                    End If
                    DB.UpdateCommentName(Me.currentProjectPath, Me.currentCommentId, Me.CommentNameTextBox.Text)
                    Me.nameDirty = False
                    Me.Text = "Memo " + Me.CommentNameTextBox.Text
                    ' Listeners learn of the rename only after the database update succeeded.
                    RaiseEvent CommentNameChange()
                Catch ex As Exception
                    Dim msg As String
                    msg = "Could not change comment name " + Me.oldName + " to " + Me.CommentNameTextBox.Text + "."
                    msg = msg + System.Environment.NewLine + System.Environment.NewLine + ex.Message
                    Me.ShowNameError(msg)
                    Me.errorOnLastAction = True
                End Try
            End If
        Else 'New comment
            ' A new memo cannot be created without a name, because the name is the key used to
            ' find its id afterwards.
            If (Me.CommentNameTextBox.Text.Length = 0) Then
                Dim m As String
                m = "You have to give a comment name." + System.Environment.NewLine + System.Environment.NewLine
                m = m + "It is a unique identifier that will be displayed in the grid."
                Me.ShowNameError(m)
                Me.errorOnLastAction = True
                Exit Sub
            End If
            Try
                Dim id As Integer = DB.GetCommentIDByName(Me.currentProjectPath, Me.CommentNameTextBox.Text)
                If id <> 0 Then
                    Dim m As String
                    m = "Could not insert comment name " + Me.CommentNameTextBox.Text
                    m = m + System.Environment.NewLine + System.Environment.NewLine + "The name does already exist."
                    Me.ShowNameError(m)
                    Me.errorOnLastAction = True
                    Exit Sub
                End If
                DB.NewComment(Me.currentProjectPath, Me.CommentNameTextBox.Text, Me.CommentRichTextBox.Text)
                ' The new id is read back by name, which finds the right row because the lookup
                ' above has just shown the name was unused.
                currentCommentId = DB.GetCommentIDByName(Me.currentProjectPath, Me.CommentNameTextBox.Text)
                Me.Text = "Memo " + Me.CommentNameTextBox.Text
                ' A single target line was set by the line-based NewComment; otherwise the
                ' selection is linked.
                If currentDocLineId <> -1 Then
                    DB.AddCommentToDocLine(Me.currentProjectPath, Me.currentDocLineId, currentCommentId)
                    RaiseEvent CommentNameChange()
                Else
                    Dim i As Integer
                    For i = 0 To currentSelection.Count - 1
                        Dim j As Integer
                        For j = Me.currentSelection(i).StartId To currentSelection(i).EndId
                            DB.AddCommentToDocLine(Me.currentProjectPath, j, currentCommentId)
                        Next
                    Next
                    RaiseEvent CommentNameChange()
                End If
                ' Reached only when the insert and all links succeeded, so a failure leaves the
                ' name marked for another try on the next Leave or Deactivate.
                Me.nameDirty = False
            Catch ex As Exception
                Dim msg As String
                msg = "Could not create new message " + Me.CommentNameTextBox.Text
                msg = msg + System.Environment.NewLine + System.Environment.NewLine + ex.Message
                Me.ShowNameError(msg)
                Me.errorOnLastAction = True
            End Try
        End If
    End Sub

    Private Sub CommentTextBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommentRichTextBox.Leave
        SaveCommentText()
    End Sub

    Private Sub SaveCommentText()
        ' Text typed before a memo exists is not written here; it goes into the database with the
        ' insert in SaveCommentName.
        If (Me.currentCommentId <> 0) Then
            If (Me.textDirty) Then
                Try
                    DB.UpdateComment(Me.currentProjectPath, Me.currentCommentId, Me.CommentRichTextBox.Text)
                    Me.textDirty = False
                    Me.errorOnLastAction = False
                Catch ex As Exception
                    Dim m As String
                    m = "Could not update " + Me.CommentNameTextBox.Text
                    m = m + System.Environment.NewLine + System.Environment.NewLine + ex.Message
                    Me.ShowCommentError(m)
                    Me.errorOnLastAction = True
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switching away from the form can skip the Leave events, so pending edits are flushed here,
    ''' name first so a new memo exists before its text is saved.
    ''' </summary>
    Private Sub MemoPopUpForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        If Me.nameDirty Then
            SaveCommentName()
        End If
        If Me.textDirty Then
            SaveCommentText()
        End If
    End Sub

    Private Sub MemoPopUpForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' An existing memo opens on its text and a new one on its name, the field that must be
        ' filled first.
        If Me.currentCommentId <> 0 Then
            Me.CommentRichTextBox.Focus()
            ' Without this the whole text may come up selected when the box takes focus, and one
            ' keystroke would replace it.
            Me.CommentRichTextBox.SelectionLength = 0
        Else
            Me.CommentNameTextBox.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Raised after each successful rename or insert so owners can refresh the memo names they
    ''' show.
    ''' </summary>
    Public Event CommentNameChange()
End Class
