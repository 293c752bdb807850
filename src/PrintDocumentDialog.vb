''' <summary>
''' Collects the settings for printing a document: one of three outputs (document columns, memos or
''' description), the columns to include and the line spacing. The captions of the meaning unit,
''' category and core category checkboxes come from the current project's headers when the form
''' loads, and OK reuses those headers as the column titles. With Document chosen, OK rebuilds the
''' PrintColumns list from the checkboxes. The caller then reads the list through GetPrintColumns
''' and the spacing through LineSpacing. Choosing a radio button enables the column and spacing
''' controls only for document output.
''' </summary>
Public Class PrintDocumentDialog

    ''' <summary>
    ''' Filled only when OK is pressed with Document checked. Otherwise it keeps whatever an earlier
    ''' OK left in it.
    ''' </summary>
    Private PrintColumns As New PrintColumns
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitLinespacing()
    End Sub
    ''' <summary>
    ''' Selecting index 0 makes Single the default. It also means SelectedItem is set before the
    ''' LineSpacing property reads it.
    ''' </summary>
    Private Sub InitLinespacing()
        LineSpacingComboBox.Items.Add(New LineSpacing(1, "Single"))
        LineSpacingComboBox.Items.Add(New LineSpacing(1.5, "1.5"))
        LineSpacingComboBox.Items.Add(New LineSpacing(2, "Double"))
        LineSpacingComboBox.SelectedIndex = 0
    End Sub
    Private Sub PrintDocumentDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MUCheckBox.Text = GlobalOpC.CurrentProject.MeaningUnitHeader
        CategoriesCheckBox.Text = GlobalOpC.CurrentProject.CategoryHeader
        CoreCategoryCheckBox.Text = GlobalOpC.CurrentProject.CoreCategoryHeader
    End Sub
    ''' <summary>
    ''' Returns the multiplier of the chosen entry: 1, 1.5 or 2. The DirectCast needs a LineSpacing
    ''' item to be selected.
    ''' </summary>
    Public ReadOnly Property LineSpacing() As Single
        Get
            Return DirectCast(LineSpacingComboBox.SelectedItem, LineSpacing).LineSpacing
        End Get
    End Property

    Public Function GetPrintColumns() As PrintColumns
        Return Me.PrintColumns
    End Function
    ''' <summary>
    ''' Columns are added in a fixed order no matter which order the boxes were ticked in. For
    ''' example, ticking Codes and Line gives Line, then Codes.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Shows the user the three output choices when none of them is checked.
        If Not DocumentRadioButton.Checked And Not MemosRadioButton.Checked And Not DescriptionRadioButton.Checked Then
            Dim Message As String = "You have to select one of" & Environment.NewLine & _
                              "Document: To print document columns"
            Message &= Environment.NewLine & "Memos:  To print the memos of the document"
            Message &= Environment.NewLine & "Description:  To print the description of the document"
            MessageBox.Show(Message, "Print Document", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
        If DocumentRadioButton.Checked Then
            ' Clearing first stops columns from an earlier attempt, such as one ended by the
            ' empty-selection check below, from building up in the list.
            Me.PrintColumns.Clear()
            If LineNoCheckBox.Checked Then
                ' The line number column is the only one given right alignment.
                Dim LineNo As New PrintColumn("LineNo", "Line", PrintColumn.Alignment.Right)
                Me.PrintColumns.Add(LineNo)
            End If
            If TextCheckBox.Checked Then
                Me.PrintColumns.Add(New PrintColumn("Text"))
            End If
            If MUCheckBox.Checked Then
                Me.PrintColumns.Add(New PrintColumn("MeaningUnit", GlobalOpC.CurrentProject.MeaningUnitHeader))
            End If
            If CodesCheckBox.Checked Then
                Me.PrintColumns.Add(New PrintColumn("Codes", "Code"))
            End If
            If CategoriesCheckBox.Checked Then
                Me.PrintColumns.Add(New PrintColumn("Categories", GlobalOpC.CurrentProject.CategoryHeader))
            End If
            If CoreCategoryCheckBox.Checked Then
                Me.PrintColumns.Add(New PrintColumn("CoreCategories", GlobalOpC.CurrentProject.CoreCategoryHeader))
            End If
            If CommentIdCheckBox.Checked Then
                Me.PrintColumns.Add(New PrintColumn("Comments", "Memo"))
            End If
            ' With Document chosen but no boxes ticked, the return skips Close, so the dialog
            ' stays open for another try.
            If Me.PrintColumns.Count = 0 Then
                Dim Message As String = "Please select which columns to print."
                MessageBox.Show(Message, "Print Document", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.DialogResult = Windows.Forms.DialogResult.None
                Return
            End If
        End If
        ' Memos and Description reach this point without touching PrintColumns.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when the button is checked and when it is unchecked. This handler
    ''' disables the same controls either way.
    ''' </summary>
    Private Sub MemosRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemosRadioButton.CheckedChanged
        Me.LineNoCheckBox.Enabled = False
        Me.TextCheckBox.Enabled = False
        Me.CommentIdCheckBox.Enabled = False
        Me.CodesCheckBox.Enabled = False
        Me.CategoriesCheckBox.Enabled = False
        Me.MUCheckBox.Enabled = False
        Me.CoreCategoryCheckBox.Enabled = False
        Me.LineSpacingComboBox.Enabled = False
    End Sub

    ''' <summary>
    ''' Does the same as the Memos handler, because description output uses neither columns nor line
    ''' spacing.
    ''' </summary>
    Private Sub DescriptionRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DescriptionRadioButton.CheckedChanged
        Me.LineNoCheckBox.Enabled = False
        Me.TextCheckBox.Enabled = False
        Me.CommentIdCheckBox.Enabled = False
        Me.CodesCheckBox.Enabled = False
        Me.CategoriesCheckBox.Enabled = False
        Me.MUCheckBox.Enabled = False
        Me.CoreCategoryCheckBox.Enabled = False
        Me.LineSpacingComboBox.Enabled = False
    End Sub

    ''' <summary>
    ''' Enables the controls again on both check and uncheck. This restores the column and spacing
    ''' controls that the other two handlers turned off.
    ''' </summary>
    Private Sub DocumentRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DocumentRadioButton.CheckedChanged
        Me.LineNoCheckBox.Enabled = True
        Me.TextCheckBox.Enabled = True
        Me.CommentIdCheckBox.Enabled = True
        Me.CodesCheckBox.Enabled = True
        Me.CategoriesCheckBox.Enabled = True
        Me.MUCheckBox.Enabled = True
        Me.CoreCategoryCheckBox.Enabled = True
        Me.LineSpacingComboBox.Enabled = True
    End Sub


End Class
