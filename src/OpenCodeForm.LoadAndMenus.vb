' Sets up the main form when it loads and sends menu and toolbar commands to shared routines.
' Loading creates an empty project, names the menus from that project's headers, prepares printing
' and help, and sets up the document grid. It then either opens the project file given on the
' command line or shows a blank state with the document-dependent commands disabled. Menu items
' and their toolbar twins call the same routine, so each pair behaves the same. The open dialog
' starts in a per-user folder that it creates first, and the copy dialog reports whether the copy
' succeeded or failed.
Imports System.IO
Imports System.Windows.Forms
Imports System.Environment
Imports System.Drawing.Printing

Partial Public Class OpenCodeForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets this form handle events from these pop-up and management forms through
    ''' Handles clauses elsewhere in the class.
    ''' </summary>
    Private WithEvents MemoPopUpForm As MemoPopUpForm
    Private WithEvents ManageCategoriesForm As ManageCategoriesForm
    Private WithEvents ManageCoreCategories As ManageCoreCategories

    ''' <summary>
    ''' The order of steps matters: CurrentProject must exist before SetUpMenuesAndButton reads its
    ''' headers, and the grid must be placed and initialized before its columns are set up and the
    ''' resize pass runs.
    ''' </summary>
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        CurrentProject = New Project
        SetUpMenuesAndButton()

        PrintDocumentDialog = New PrintDocumentDialog ' PrintDocumentDialog is a module level variable.

        'get help
        HelpProvider1.HelpNamespace = Application.StartupPath & "\OpenCode.chm"

        ' The grid is hosted in its panel before Initialize, so its setup runs on a control that
        ' is already parented.
        DocumentGridPanel.Controls.Add(DocumentDGV)
        DocumentDGV.Initialize() ' setup for font and new rows, which we want to do once.

        DocumentDGV.SetUpColumns() 'setup columns
        ' Mono scales the boxes to its fonts after the first Resize: they are sized again.
        MainForm_Resize(Me, EventArgs.Empty)

        'Setting up the default page settings for the document datagridview printing
        storedPageSettings = New PageSettings()
        ' Margins are in hundredths of an inch: 0.2 inch at the top, 0.48 inch at the sides and
        ' 0.4 inch at the bottom.
        Dim customMargins As New Margins
        customMargins.Top = 20
        customMargins.Left = 48
        customMargins.Right = customMargins.Left
        customMargins.Bottom = 40
        storedPageSettings.Margins = customMargins

        HelpProvider1.HelpNamespace = Application.StartupPath & "\OpenCode.chm"

        ' Element 0 of GetCommandLineArgs is the program's own path, so a length above 1 means a
        ' file was passed, for example when the program is started with a project file. Only index
        ' 1 is opened, and any further arguments are ignored.
        If GetCommandLineArgs.Length > 1 Then
            OpenProject(GetCommandLineArgs(1))
        Else

            ' On this branch the form starts with no project. New Project, Open, printing, help
            ' and exit are not touched here and keep their designer state.
            ShowNoDocument()
            'Disable all of the menus and tools buttons until a document is loaded.
            CopyProjectBackupToolStripMenuItem.Enabled = False
            ImportTextfileToolStripMenuItem.Enabled = False

            RephraseMeaningUnitToolStripMenuItem.Enabled = False
            MeaningUnitAndTextListToolStripMenuItem.Enabled = False
            MeaningUnitAndCodeListToolStripMenuItem.Enabled = False

            RenameCodeToolStripMenuItem.Enabled = False
            CodeListToolStripMenuItem.Enabled = False
            SearchByCodeToolStripMenuItem.Enabled = False
            AssignCodeToolStripMenuItem.Enabled = False

            ManageCategoriesToolStripMenuItem.Enabled = False
            CategoryListToolStripMenuItem.Enabled = False
            SearchByCategoryToolStripMenuItem.Enabled = False

            ManageCoreCategoriesToolStripMenuItem.Enabled = False
            CoreCategoryListToolStripMenuItem.Enabled = False
            CoreCatTreeViewToolStripMenuItem.Enabled = False

            AddCodeToolStripButton.Enabled = False
            RemoveCodeToolStripButton.Enabled = False
            OpenMUToolStripButton.Enabled = False

            CheckMemosMenu()

            ToolStripStatusLabel1.Text = "Ready to Open Project or Create New Project."

        End If

    End Sub

    ''' <summary>
    ''' Captions are built from the project's header names. If MeaningUnitHeader were "Segment", the
    ''' menus would read "Rephrase Segment", "Segment and Text List" and "Segment and Code List",
    ''' with the toolbar label "Segment:". The captions are fixed strings once set, so this has to
    ''' be called again whenever the headers change.
    ''' </summary>
    Private Sub SetUpMenuesAndButton()
        'display the names for what the project is using to represent the meaning unit, categories and core categories.
        MeaningUnitsToolStripMenuItem.Text = CurrentProject.MeaningUnitHeader
        RephraseMeaningUnitToolStripMenuItem.Text = "Rephrase " + CurrentProject.MeaningUnitHeader
        MeaningUnitAndTextListToolStripMenuItem.Text = CurrentProject.MeaningUnitHeader + " and Text List"
        MeaningUnitAndCodeListToolStripMenuItem.Text = CurrentProject.MeaningUnitHeader + " and Code List"

        CategoriesToolStripMenuItem.Text = CurrentProject.CategoryHeader
        ManageCategoriesToolStripMenuItem.Text = "Manage " + CurrentProject.CategoryHeader
        CategoryListToolStripMenuItem.Text = CurrentProject.CategoryHeader + " List"
        SearchByCategoryToolStripMenuItem.Text = "Search by " + CurrentProject.CategoryHeader

        CoreCatToolStripMenuItem.Text = CurrentProject.CoreCategoryHeader
        ManageCoreCategoriesToolStripMenuItem.Text = "Manage " + CurrentProject.CoreCategoryHeader
        CoreCategoryListToolStripMenuItem.Text = CurrentProject.CoreCategoryHeader + " List"
        CoreCatTreeViewToolStripMenuItem.Text = CurrentProject.CoreCategoryHeader + " Tree View"

        MUToolStripLabel.Text = CurrentProject.MeaningUnitHeader + ":"
        OpenMUToolStripButton.Text = "Open " + CurrentProject.MeaningUnitHeader
    End Sub

#Region "Menu Click Event Handler Routines"

    ''' <summary>
    ''' The handlers in this region only delegate, so a command's behaviour is changed in its called
    ''' routine and not here.
    ''' </summary>
    Private Sub NewProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewProjectToolStripMenuItem.Click
        NewProjectFileDialog()
    End Sub

    Private Sub ImportTextfileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportTextfileToolStripMenuItem.Click
        ImportTextFile()
    End Sub

    Private Sub OpenProjectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenProjectToolStripMenuItem.Click
        ShowOpenProjectDialog()
    End Sub

    Private Sub CopyProjectBackupToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyProjectBackupToolStripMenuItem.Click
        ShowCopyProjectDialog()
    End Sub

    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        ShowOpenProjectDialog()
    End Sub
    Private Sub PrintSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSettingsToolStripMenuItem.Click
        ShowPrintSettings()
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripMenuItem.Click
        ShowPrintPreview()

    End Sub
    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        ShowPrintPreview()
    End Sub
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        ShowPrint()
    End Sub

    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        ShowPrint()
    End Sub

    Private Sub DeleteDocumentToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteDocumentToolStripMenuItem.Click
        ShowDeleteDocument()
    End Sub

    ''' <summary>
    ''' This toggles the find panel and focuses the text box when the panel appears, so the user can
    ''' type at once. It then copies the menu item's Checked state onto the toolbar button to keep
    ''' the two indicators in step.
    ''' </summary>
    Private Sub FindInDocumentTextToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindInDocumentTextToolStripMenuItem.Click
        FindPanel.Visible = Not FindPanel.Visible
        If FindPanel.Visible Then FindTextBox.Focus()
        FindInDocumentTextToolStripButton.Checked = FindInDocumentTextToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Application.Exit closes all open forms and ends the application's message loop.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' This mirrors the menu handler above in the other direction, copying the button's Checked
    ''' state onto the menu item.
    ''' </summary>
    Private Sub FindInDocumentTextToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindInDocumentTextToolStripButton.Click
        FindPanel.Visible = Not FindPanel.Visible
        If FindPanel.Visible Then FindTextBox.Focus()
        FindInDocumentTextToolStripMenuItem.Checked = FindInDocumentTextToolStripButton.Checked
    End Sub

    Private Sub RenameCodeMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RenameCodeToolStripMenuItem.Click
        OpenRenameCode()
    End Sub

    Private Sub CodeListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CodeListToolStripMenuItem.Click
        OpenCodeList()
    End Sub

    Private Sub SearchByCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchByCodeToolStripMenuItem.Click
        OpenSearchByCode()
    End Sub

    Private Sub ManageCategoriesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageCategoriesToolStripMenuItem.Click
        OpenManageCategories()
    End Sub

    Private Sub CategoryListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CategoryListToolStripMenuItem.Click
        OpenCategoryList()
    End Sub

    Private Sub SearchByCategoryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchByCategoryToolStripMenuItem.Click
        OpenSearchByCategory()
    End Sub

    Private Sub ManageCoreCategoriesThemesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ManageCoreCategoriesToolStripMenuItem.Click
        OpenManageCoreCategories()
    End Sub

    ''' <summary>
    ''' Both help commands open the .chm path set during load, which is a file named OpenCode.chm in
    ''' the application's startup folder.
    ''' </summary>
    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Private Sub HelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    Private Sub AboutOpenCodeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutOpenCodeToolStripMenuItem.Click
        ShowAbout()
    End Sub

#End Region

    ''' <summary>
    ''' The default folder is the user's Personal special folder with OPENCODEFOLDER appended by
    ''' plain string concatenation, so any path separator has to come from that constant.
    ''' </summary>
    Private Sub ShowOpenProjectDialog()

        Dim DefaultOpenCodePath As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal) & OPENCODEFOLDER
        ' The folder is created before it is used as InitialDirectory, so on first use the dialog
        ' opens in an existing folder.
        CreateFolderIfNotExist(DefaultOpenCodePath)
        OpenFileDialog1.Title = "Open Project"
        OpenFileDialog1.Filter = "OpenCode (*.opcx)|*.opcx|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.InitialDirectory = DefaultOpenCodePath
        ' RestoreDirectory puts the process's current directory back after the dialog closes, so
        ' browsing elsewhere does not change how relative paths resolve.
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' DoEvents lets the form repaint the area under the closed dialog before OpenProject
            ' starts its work.
            Application.DoEvents()

            OpenProject(OpenFileDialog1.FileName)

        End If

    End Sub

    ''' <summary>
    ''' The dialog suggests the current project's name as the file name. A failed copy shows its
    ''' message and returns, so the success box appears only when CopyCurrentProject returns without
    ''' throwing.
    ''' </summary>
    Private Sub ShowCopyProjectDialog()

        SaveFileDialog2.InitialDirectory = "::{20D04FE0-3AEA-1069-A2D8-08002B30309D}" ' My Computer
        ' The name is read from GlobalOpC.CurrentProject, not from the form's own CurrentProject
        ' member.
        SaveFileDialog2.FileName = GlobalOpC.CurrentProject.ProjectName
        SaveFileDialog2.Title = "Copy Project"
        SaveFileDialog2.Filter = "OpenCode (*.opcx)|*.opcx|All files (*.*)|*.*"
        SaveFileDialog2.FilterIndex = 1
        ' Call the ShowDialog method to show the dialog box.
        If SaveFileDialog2.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' DoEvents repaints the form after the dialog closes and before the copy starts.
            Application.DoEvents()
            Try
                CopyCurrentProject(SaveFileDialog2.FileName)
            Catch ex As Exception
                MessageBox.Show("Error copying file: " & ex.Message, _
                       "Cannot copy file", MessageBoxButtons.OK, _
                       MessageBoxIcon.Stop)
                Exit Sub
            End Try
            ' The doubled quotes inside the string literal put quotation marks around the project
            ' name in the message.
            MessageBox.Show("Project """ & GlobalOpC.CurrentProject.ProjectName & """ copied to: " & SaveFileDialog2.FileName, _
                   "Project copied", MessageBoxButtons.OK, _
                   MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' This method is public, so code outside this form can also use it to make sure a folder
    ''' exists before writing to it.
    ''' </summary>
    Public Sub CreateFolderIfNotExist(FolderPath As String)

        'create the OpenCode folder if it does not exist.
        Dim OCDirInfo As New DirectoryInfo(FolderPath)
        ' DirectoryInfo.Create also makes any missing parent folders. The Exists check skips the
        ' call when the folder is already there.
        If Not OCDirInfo.Exists Then OCDirInfo.Create()

    End Sub

End Class
