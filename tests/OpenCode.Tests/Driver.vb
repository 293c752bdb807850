''' <summary>
''' Reaches the program's private handlers and controls the way a user's click would, and answers
''' the dialogs they open.
''' </summary>
Public Module Driver

    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, Members).Invoke(target, args)
    End Function

    ''' <summary>A field or property of any visibility (a WithEvents control is a property).</summary>
    Public Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Dim p As PropertyInfo = target.GetType().GetProperty(name, Members)
        If p IsNot Nothing Then Return p.GetValue(target)
        Dim type As Type = target.GetType()
        While type.GetField(name, Members) Is Nothing
            type = type.BaseType
        End While
        Return type.GetField(name, Members).GetValue(target)
    End Function

    ''' <summary>
    ''' The main window set up as its Load handler does it when no project path is given; Load
    ''' itself would take the test host's arguments for a project path.
    ''' </summary>
    Public Function NewMainForm() As OpenCodeForm
        Dim form As New OpenCodeForm()
        GlobalOpC.CurrentProject = New Project()
        CallPrivate(form, "SetUpMenuesAndButton")
        Dim grid As DocumentDGV = GetPrivate(form, "DocumentDGV")
        CType(GetPrivate(form, "DocumentGridPanel"), Panel).Controls.Add(grid)
        grid.Initialize()
        grid.SetUpColumns()
        ' The grid has its window, as on screen: making it later moves the selection.
        Dim unused As IntPtr = grid.Handle
        form.GetType().GetField("PrintDocumentDialog", Members).SetValue(form, New PrintDocumentDialog())
        Return form
    End Function

    ''' <summary>
    ''' Imports the lines as File > Import Textfile does: from a text file of the given name, chosen in
    ''' the file dialog and kept in the new document dialog; returns the new document's id.
    ''' </summary>
    Public Function ImportDocument(ByVal projectPath As String, ByVal name As String, ParamArray lines() As String) As Integer
        Dim textFile As String = Path.Combine(Path.GetDirectoryName(projectPath), name & ".txt")
        File.WriteAllLines(textFile, lines)
        Dim form As OpenCodeForm = NewMainForm()
        CallPrivate(form, "OpenProject", projectPath)
        WhenShown("DialogForm", Sub(box)
                                    Dim dialog As Object = GetPrivate(box, "owner")
                                    CType(GetPrivate(dialog, "fileNameComboBox"), ComboBox).Text = textFile
                                    CType(GetPrivate(dialog, "openSaveButton"), Button).PerformClick()
                                End Sub)
        WhenShown("NewDocumentForm", Sub(dialog) ClickButton(dialog, "OKButton"))
        CallPrivate(form, "ImportTextFile")
        Return DB.GetDocumentIdByName(projectPath, name)
    End Function

    ''' <summary>
    ''' Runs the action on the next form of the given type to be shown, as soon as it is up, the
    ''' way a user answers a dialog.
    ''' </summary>
    Public Sub WhenShown(ByVal typeName As String, ByVal act As Action(Of Form))
        Dim handler As EventHandler = Nothing
        handler = Sub()
                      Dim shown As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = typeName AndAlso f.Visible)
                      If shown IsNot Nothing Then
                          RemoveHandler Application.Idle, handler
                          act(shown)
                      End If
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

    ''' <summary>Clicks the window's button of that name.</summary>
    Public Sub ClickButton(ByVal form As Form, ByVal name As String)
        CType(GetPrivate(form, name), Button).PerformClick()
    End Sub

    ''' <summary>Gives the next message box the answer a user would click.</summary>
    Public Sub AnswerNextMessageBox(ByVal answer As DialogResult)
        WhenShown("MessageBoxForm", Sub(box) box.DialogResult = answer)
    End Sub

    ''' <summary>Makes the code, in the category Quality, in the core category Experience.</summary>
    Public Sub CodeInQualityAndExperience(ByVal projectPath As String, ByVal code As String)
        DB.NewCode(projectPath, code)
        DB.NewCategory(projectPath, "Quality")
        DB.NewCoreCategory(projectPath, "Experience")
        Dim category As Integer = DB.GetCategoryIdByName(projectPath, "Quality")
        DB.AddCodeToCategory(projectPath, DB.GetCodeIdByName(projectPath, code), category)
        DB.AddCategoryToCoreCategory(projectPath, category, DB.GetCoreCategoryIdByName(projectPath, "Experience"))
    End Sub

    ''' <summary>Opens the project in the main window and shows its first document.</summary>
    Public Sub ShowFirstDocument(ByVal form As OpenCodeForm, ByVal projectPath As String)
        CallPrivate(form, "OpenProject", projectPath)
        CType(GetPrivate(form, "DocumentToolStripComboBox"), ToolStripComboBox).ComboBox.SelectedIndex = 1
    End Sub

    ''' <summary>Selects the grid rows of the given 0-based indexes, as clicks with Ctrl do.</summary>
    Public Sub SelectRows(ByVal form As OpenCodeForm, ParamArray rows() As Integer)
        Dim grid As DataGridView = GetPrivate(form, "DocumentDGV")
        grid.ClearSelection()
        For Each row As Integer In rows
            grid.Rows(row).Selected = True
        Next
    End Sub

    ''' <summary>
    ''' Right-clicks the grid cell as the mouse does and opens the grid's menu; returns the menu
    ''' entry reached through the given item texts.
    ''' </summary>
    Public Function RightClick(ByVal form As OpenCodeForm, ByVal row As Integer, ByVal column As Integer, ParamArray path() As String) As ToolStripMenuItem
        Dim grid As DocumentDGV = GetPrivate(form, "DocumentDGV")
        Dim cell As Rectangle = grid.GetCellDisplayRectangle(column, row, False)
        CallPrivate(grid, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, cell.X + 2, cell.Y + 2, 0))
        CallPrivate(form, "DocumentContextMenuStrip_Opening", Nothing, New CancelEventArgs())
        Dim items As ToolStripItemCollection = CType(GetPrivate(form, "DocumentContextMenuStrip"), ContextMenuStrip).Items
        Dim item As ToolStripMenuItem = Nothing
        For Each text As String In path
            item = items.OfType(Of ToolStripMenuItem).Single(Function(i) i.Text = text)
            items = item.DropDownItems
        Next
        Return item
    End Function

    ''' <summary>Types the code in the Assign Code box and clicks Add.</summary>
    Public Sub AssignCode(ByVal form As OpenCodeForm, ByVal code As String)
        CType(GetPrivate(form, "CodeToolStripComboBox"), ToolStripComboBox).Text = code
        CallPrivate(form, "AddCodeToolStripButton_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>Types the text in the Text 2 box and clicks its Add.</summary>
    Public Sub AssignMeaningUnit(ByVal form As OpenCodeForm, ByVal text As String)
        CType(GetPrivate(form, "MUToolStripComboBox"), ToolStripComboBox).Text = text
        CallPrivate(form, "AddMUToolStripButton_Click", Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>One column of the document's lines as the main window holds them.</summary>
    Public Function Column(ByVal form As OpenCodeForm, ByVal name As String) As String()
        Return GlobalOpC.CurrentProject.CurrentDocument.Lines.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(name))).ToArray()
    End Function

    ''' <summary>The values of one column of a grid.</summary>
    Public Function GridColumn(ByVal grid As DataGridView, ByVal name As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToArray()
    End Function

    ''' <summary>The document's lines as Project.SetCurrentDocument loads them.</summary>
    Public Function LoadLines(ByVal projectPath As String, ByVal id As Integer) As DataTable
        Dim project As New Project()
        project.Open(projectPath)
        project.SetCurrentDocument(id, "")
        Return project.CurrentDocument.Lines
    End Function

End Module
