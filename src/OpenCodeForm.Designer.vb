Partial Class OpenCodeForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents DocumentTitleContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DocumentContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents FindInDocumentTextToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DocumentToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenMUToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CodeToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents AddCodeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SelectedCodesToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents RemoveCodeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenProjectToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyProjectBackupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportTextfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteDocumentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintSettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DocumentInformationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindInDocumentTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DocumentDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeaningUnitsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RephraseMeaningUnitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeaningUnitAndTextListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MeaningUnitAndCodeListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CodesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CodeListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchByCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AssignCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CategoriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageCategoriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CategoryListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SearchByCategoryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoreCatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManageCoreCategoriesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoreCategoryListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CoreCatTreeViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MemosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowEditMemoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewMemoToSelectedLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteMemoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutOpenCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents HelpProvider1 As HelpProvider
    Friend WithEvents PrintDialog1 As PrintDialog
    Friend WithEvents PrintPreviewDialog1 As PrintPreviewDialog
    Friend WithEvents SaveFileDialog1 As SaveFileDialog
    Friend WithEvents SaveFileDialog2 As SaveFileDialog
    Friend WithEvents ToolStrip3 As ToolStrip
    Friend WithEvents MUToolStripLabel As ToolStripLabel
    Friend WithEvents MUToolStripComboBox As ToolStripComboBox
    Friend WithEvents AddMUToolStripButton As ToolStripButton
    Friend WithEvents DocumentViewPanel As Panel
    Friend WithEvents DocumentGridPanel As Panel
    Friend WithEvents FindPanel As Panel
    Friend WithEvents FindMessageLabel As Label
    Friend WithEvents FindAllButton As Button
    Friend WithEvents FindTextBox As TextBox
    Friend WithEvents FindButton As Button
    Friend WithEvents DocumentTitlePanel As Panel
    Friend WithEvents DocumentTitleLabel As Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OpenCodeForm))
        Me.DocumentTitleContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DocumentContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.FindInDocumentTextToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.DocumentToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenMUToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.CodeToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.AddCodeToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.SelectedCodesToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.RemoveCodeToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenProjectToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyProjectBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportTextfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteDocumentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DocumentInformationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindInDocumentTextToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DocumentDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeaningUnitsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RephraseMeaningUnitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeaningUnitAndTextListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MeaningUnitAndCodeListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CodesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RenameCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CodeListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchByCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AssignCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CategoriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageCategoriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CategoryListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SearchByCategoryToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoreCatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManageCoreCategoriesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoreCategoryListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CoreCatTreeViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MemosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowEditMemoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewMemoToSelectedLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteMemoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutOpenCodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.MUToolStripLabel = New System.Windows.Forms.ToolStripLabel()
        Me.MUToolStripComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.AddMUToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DocumentViewPanel = New System.Windows.Forms.Panel()
        Me.DocumentGridPanel = New System.Windows.Forms.Panel()
        Me.FindPanel = New System.Windows.Forms.Panel()
        Me.FindMessageLabel = New System.Windows.Forms.Label()
        Me.FindAllButton = New System.Windows.Forms.Button()
        Me.FindTextBox = New System.Windows.Forms.TextBox()
        Me.FindButton = New System.Windows.Forms.Button()
        Me.DocumentTitlePanel = New System.Windows.Forms.Panel()
        Me.DocumentTitleLabel = New System.Windows.Forms.Label()
        Me.DocumentContextMenuStrip.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.DocumentViewPanel.SuspendLayout()
        Me.FindPanel.SuspendLayout()
        Me.DocumentTitlePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'DocumentTitleContextMenuStrip
        '
        Me.DocumentTitleContextMenuStrip.Name = "DocumentTitleContextMenuStrip"
        Me.DocumentTitleContextMenuStrip.Size = New System.Drawing.Size(61, 4)
        '
        'DocumentContextMenuStrip
        '
        Me.DocumentContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.DocumentContextMenuStrip.Name = "DocumentContextMenuStrip"
        Me.DocumentContextMenuStrip.Size = New System.Drawing.Size(184, 26)
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(183, 22)
        Me.ToolStripMenuItem1.Text = "ToolStripMenuItem1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenToolStripButton, Me.PrintToolStripButton, Me.PrintPreviewToolStripButton, Me.FindInDocumentTextToolStripButton, Me.HelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1005, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = My.Resources.openHS
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "Open project"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = My.Resources.PrintHS
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "Print"
        Me.PrintToolStripButton.ToolTipText = "Print current document"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = My.Resources.PrintPreviewHS
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "Print Preview"
        '
        'FindInDocumentTextToolStripButton
        '
        Me.FindInDocumentTextToolStripButton.CheckOnClick = True
        Me.FindInDocumentTextToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FindInDocumentTextToolStripButton.Image = My.Resources.FindHS
        Me.FindInDocumentTextToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FindInDocumentTextToolStripButton.Name = "FindInDocumentTextToolStripButton"
        Me.FindInDocumentTextToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.FindInDocumentTextToolStripButton.Text = "Find"
        Me.FindInDocumentTextToolStripButton.ToolTipText = "Find in current document"
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = My.Resources.Help
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "Help"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.DocumentToolStripComboBox, Me.ToolStripSeparator2, Me.OpenMUToolStripButton, Me.ToolStripSeparator1, Me.ToolStripLabel2, Me.CodeToolStripComboBox, Me.AddCodeToolStripButton, Me.ToolStripSeparator3, Me.ToolStripLabel3, Me.SelectedCodesToolStripComboBox, Me.RemoveCodeToolStripButton})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 49)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1005, 25)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripLabel1.Size = New System.Drawing.Size(66, 22)
        Me.ToolStripLabel1.Text = "Document:"
        '
        'DocumentToolStripComboBox
        '
        Me.DocumentToolStripComboBox.BackColor = System.Drawing.SystemColors.Window
        Me.DocumentToolStripComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DocumentToolStripComboBox.DropDownWidth = 160
        Me.DocumentToolStripComboBox.MaxDropDownItems = 10
        Me.DocumentToolStripComboBox.Name = "DocumentToolStripComboBox"
        Me.DocumentToolStripComboBox.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.DocumentToolStripComboBox.Size = New System.Drawing.Size(220, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'OpenMUToolStripButton
        '
        Me.OpenMUToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.OpenMUToolStripButton.Image = CType(resources.GetObject("OpenMUToolStripButton.Image"), System.Drawing.Image)
        Me.OpenMUToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenMUToolStripButton.Name = "OpenMUToolStripButton"
        Me.OpenMUToolStripButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.OpenMUToolStripButton.Size = New System.Drawing.Size(83, 22)
        Me.OpenMUToolStripButton.Text = "Meaning Unit"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripLabel2.Size = New System.Drawing.Size(76, 22)
        Me.ToolStripLabel2.Text = "Assign Code:"
        '
        'CodeToolStripComboBox
        '
        Me.CodeToolStripComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CodeToolStripComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CodeToolStripComboBox.CausesValidation = False
        Me.CodeToolStripComboBox.Name = "CodeToolStripComboBox"
        Me.CodeToolStripComboBox.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.CodeToolStripComboBox.Size = New System.Drawing.Size(160, 25)
        Me.CodeToolStripComboBox.ToolTipText = "Type a new code or select an existing"
        '
        'AddCodeToolStripButton
        '
        Me.AddCodeToolStripButton.BackColor = System.Drawing.SystemColors.Control
        Me.AddCodeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AddCodeToolStripButton.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.AddCodeToolStripButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AddCodeToolStripButton.Image = CType(resources.GetObject("AddCodeToolStripButton.Image"), System.Drawing.Image)
        Me.AddCodeToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddCodeToolStripButton.Name = "AddCodeToolStripButton"
        Me.AddCodeToolStripButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.AddCodeToolStripButton.Size = New System.Drawing.Size(30, 22)
        Me.AddCodeToolStripButton.Text = "Add"
        Me.AddCodeToolStripButton.ToolTipText = "Add code to selected lines"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripLabel3.Size = New System.Drawing.Size(92, 22)
        Me.ToolStripLabel3.Text = "Assigned codes:"
        '
        'SelectedCodesToolStripComboBox
        '
        Me.SelectedCodesToolStripComboBox.AutoSize = False
        Me.SelectedCodesToolStripComboBox.Name = "SelectedCodesToolStripComboBox"
        Me.SelectedCodesToolStripComboBox.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.SelectedCodesToolStripComboBox.Size = New System.Drawing.Size(160, 23)
        '
        'RemoveCodeToolStripButton
        '
        Me.RemoveCodeToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RemoveCodeToolStripButton.Image = CType(resources.GetObject("RemoveCodeToolStripButton.Image"), System.Drawing.Image)
        Me.RemoveCodeToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RemoveCodeToolStripButton.Name = "RemoveCodeToolStripButton"
        Me.RemoveCodeToolStripButton.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.RemoveCodeToolStripButton.Size = New System.Drawing.Size(54, 22)
        Me.RemoveCodeToolStripButton.Text = "Remove"
        Me.RemoveCodeToolStripButton.ToolTipText = "Remove code from selected lines"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 590)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1005, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(121, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Visible = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.MeaningUnitsToolStripMenuItem, Me.CodesToolStripMenuItem, Me.CategoriesToolStripMenuItem, Me.CoreCatToolStripMenuItem, Me.MemosToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1005, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProjectToolStripMenuItem, Me.OpenProjectToolStripMenuItem, Me.CopyProjectBackupToolStripMenuItem, Me.ToolStripMenuItem7, Me.ImportTextfileToolStripMenuItem, Me.RenameDocumentToolStripMenuItem, Me.DeleteDocumentToolStripMenuItem, Me.ToolStripMenuItem3, Me.PrintSettingsToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripMenuItem4, Me.DocumentInformationToolStripMenuItem, Me.FindInDocumentTextToolStripMenuItem, Me.DocumentDisplayToolStripMenuItem, Me.ToolStripMenuItem5, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewProjectToolStripMenuItem
        '
        Me.NewProjectToolStripMenuItem.Name = "NewProjectToolStripMenuItem"
        Me.NewProjectToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N
        Me.NewProjectToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.NewProjectToolStripMenuItem.Text = "&New Project..."
        '
        'OpenProjectToolStripMenuItem
        '
        Me.OpenProjectToolStripMenuItem.Image = My.Resources.openHS
        Me.OpenProjectToolStripMenuItem.Name = "OpenProjectToolStripMenuItem"
        Me.OpenProjectToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O
        Me.OpenProjectToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.OpenProjectToolStripMenuItem.Text = "&Open Project..."
        '
        'CopyProjectBackupToolStripMenuItem
        '
        Me.CopyProjectBackupToolStripMenuItem.Name = "CopyProjectBackupToolStripMenuItem"
        Me.CopyProjectBackupToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.CopyProjectBackupToolStripMenuItem.Text = "Copy Project (Backup)"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(245, 6)
        '
        'ImportTextfileToolStripMenuItem
        '
        Me.ImportTextfileToolStripMenuItem.Name = "ImportTextfileToolStripMenuItem"
        Me.ImportTextfileToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ImportTextfileToolStripMenuItem.Text = "&Import Document from Textfile..."
        '
        'RenameDocumentToolStripMenuItem
        '
        Me.RenameDocumentToolStripMenuItem.Name = "RenameDocumentToolStripMenuItem"
        Me.RenameDocumentToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.RenameDocumentToolStripMenuItem.Text = "Rename Document"
        '
        'DeleteDocumentToolStripMenuItem
        '
        Me.DeleteDocumentToolStripMenuItem.Image = My.Resources.DeleteHS
        Me.DeleteDocumentToolStripMenuItem.Name = "DeleteDocumentToolStripMenuItem"
        Me.DeleteDocumentToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.DeleteDocumentToolStripMenuItem.Text = "Delete Document"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(245, 6)
        '
        'PrintSettingsToolStripMenuItem
        '
        Me.PrintSettingsToolStripMenuItem.Image = My.Resources.PrintSetupHS1
        Me.PrintSettingsToolStripMenuItem.Name = "PrintSettingsToolStripMenuItem"
        Me.PrintSettingsToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.PrintSettingsToolStripMenuItem.Text = "Print &Settings..."
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Image = My.Resources.PrintPreviewHS
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = My.Resources.PrintHS
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.PrintToolStripMenuItem.Text = "&Print..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(245, 6)
        '
        'DocumentInformationToolStripMenuItem
        '
        Me.DocumentInformationToolStripMenuItem.Name = "DocumentInformationToolStripMenuItem"
        Me.DocumentInformationToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.DocumentInformationToolStripMenuItem.Text = "Document Information"
        '
        'FindInDocumentTextToolStripMenuItem
        '
        Me.FindInDocumentTextToolStripMenuItem.CheckOnClick = True
        Me.FindInDocumentTextToolStripMenuItem.Image = My.Resources.FindHS
        Me.FindInDocumentTextToolStripMenuItem.Name = "FindInDocumentTextToolStripMenuItem"
        Me.FindInDocumentTextToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F
        Me.FindInDocumentTextToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.FindInDocumentTextToolStripMenuItem.Text = "Find in Document Text"
        '
        'DocumentDisplayToolStripMenuItem
        '
        Me.DocumentDisplayToolStripMenuItem.Name = "DocumentDisplayToolStripMenuItem"
        Me.DocumentDisplayToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.DocumentDisplayToolStripMenuItem.Text = "Document Display Font..."
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(245, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(248, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'MeaningUnitsToolStripMenuItem
        '
        Me.MeaningUnitsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RephraseMeaningUnitToolStripMenuItem, Me.MeaningUnitAndTextListToolStripMenuItem, Me.MeaningUnitAndCodeListToolStripMenuItem})
        Me.MeaningUnitsToolStripMenuItem.Name = "MeaningUnitsToolStripMenuItem"
        Me.MeaningUnitsToolStripMenuItem.Size = New System.Drawing.Size(96, 20)
        Me.MeaningUnitsToolStripMenuItem.Text = "Meaning Units"
        '
        'RephraseMeaningUnitToolStripMenuItem
        '
        Me.RephraseMeaningUnitToolStripMenuItem.Name = "RephraseMeaningUnitToolStripMenuItem"
        Me.RephraseMeaningUnitToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.RephraseMeaningUnitToolStripMenuItem.Text = "Rephrase Meaning Unit"
        '
        'MeaningUnitAndTextListToolStripMenuItem
        '
        Me.MeaningUnitAndTextListToolStripMenuItem.Name = "MeaningUnitAndTextListToolStripMenuItem"
        Me.MeaningUnitAndTextListToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.MeaningUnitAndTextListToolStripMenuItem.Text = "Meaning Unit and Text List"
        '
        'MeaningUnitAndCodeListToolStripMenuItem
        '
        Me.MeaningUnitAndCodeListToolStripMenuItem.Name = "MeaningUnitAndCodeListToolStripMenuItem"
        Me.MeaningUnitAndCodeListToolStripMenuItem.Size = New System.Drawing.Size(221, 22)
        Me.MeaningUnitAndCodeListToolStripMenuItem.Text = "Meaning Unit and Code List"
        '
        'CodesToolStripMenuItem
        '
        Me.CodesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RenameCodeToolStripMenuItem, Me.ToolStripMenuItem2, Me.CodeListToolStripMenuItem, Me.SearchByCodeToolStripMenuItem, Me.AssignCodeToolStripMenuItem})
        Me.CodesToolStripMenuItem.Name = "CodesToolStripMenuItem"
        Me.CodesToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.CodesToolStripMenuItem.Text = "&Code"
        '
        'RenameCodeToolStripMenuItem
        '
        Me.RenameCodeToolStripMenuItem.Name = "RenameCodeToolStripMenuItem"
        Me.RenameCodeToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.RenameCodeToolStripMenuItem.Text = "&Rename Code"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(180, 6)
        '
        'CodeListToolStripMenuItem
        '
        Me.CodeListToolStripMenuItem.Name = "CodeListToolStripMenuItem"
        Me.CodeListToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.CodeListToolStripMenuItem.Text = "Code &List"
        '
        'SearchByCodeToolStripMenuItem
        '
        Me.SearchByCodeToolStripMenuItem.Name = "SearchByCodeToolStripMenuItem"
        Me.SearchByCodeToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.SearchByCodeToolStripMenuItem.Text = "&Search By Code"
        '
        'AssignCodeToolStripMenuItem
        '
        Me.AssignCodeToolStripMenuItem.Name = "AssignCodeToolStripMenuItem"
        Me.AssignCodeToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q
        Me.AssignCodeToolStripMenuItem.Size = New System.Drawing.Size(183, 22)
        Me.AssignCodeToolStripMenuItem.Text = "&Assign Code"
        '
        'CategoriesToolStripMenuItem
        '
        Me.CategoriesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManageCategoriesToolStripMenuItem, Me.ToolStripMenuItem6, Me.CategoryListToolStripMenuItem, Me.SearchByCategoryToolStripMenuItem})
        Me.CategoriesToolStripMenuItem.Name = "CategoriesToolStripMenuItem"
        Me.CategoriesToolStripMenuItem.Size = New System.Drawing.Size(75, 20)
        Me.CategoriesToolStripMenuItem.Text = "C&ategories"
        '
        'ManageCategoriesToolStripMenuItem
        '
        Me.ManageCategoriesToolStripMenuItem.Name = "ManageCategoriesToolStripMenuItem"
        Me.ManageCategoriesToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ManageCategoriesToolStripMenuItem.Text = "&Manage Categories"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(173, 6)
        '
        'CategoryListToolStripMenuItem
        '
        Me.CategoryListToolStripMenuItem.Name = "CategoryListToolStripMenuItem"
        Me.CategoryListToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.CategoryListToolStripMenuItem.Text = "Category &List"
        '
        'SearchByCategoryToolStripMenuItem
        '
        Me.SearchByCategoryToolStripMenuItem.Name = "SearchByCategoryToolStripMenuItem"
        Me.SearchByCategoryToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.SearchByCategoryToolStripMenuItem.Text = "&Search By Category"
        '
        'CoreCatToolStripMenuItem
        '
        Me.CoreCatToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManageCoreCategoriesToolStripMenuItem, Me.CoreCategoryListToolStripMenuItem, Me.CoreCatTreeViewToolStripMenuItem})
        Me.CoreCatToolStripMenuItem.Name = "CoreCatToolStripMenuItem"
        Me.CoreCatToolStripMenuItem.Size = New System.Drawing.Size(150, 20)
        Me.CoreCatToolStripMenuItem.Text = "Core Categories/Themes"
        '
        'ManageCoreCategoriesToolStripMenuItem
        '
        Me.ManageCoreCategoriesToolStripMenuItem.Name = "ManageCoreCategoriesToolStripMenuItem"
        Me.ManageCoreCategoriesToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.ManageCoreCategoriesToolStripMenuItem.Text = "Manage Core Categories/Themes"
        '
        'CoreCategoryListToolStripMenuItem
        '
        Me.CoreCategoryListToolStripMenuItem.Name = "CoreCategoryListToolStripMenuItem"
        Me.CoreCategoryListToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.CoreCategoryListToolStripMenuItem.Text = "Core Category List"
        '
        'CoreCatTreeViewToolStripMenuItem
        '
        Me.CoreCatTreeViewToolStripMenuItem.Name = "CoreCatTreeViewToolStripMenuItem"
        Me.CoreCatTreeViewToolStripMenuItem.Size = New System.Drawing.Size(251, 22)
        Me.CoreCatTreeViewToolStripMenuItem.Text = "Core Category Tree"
        '
        'MemosToolStripMenuItem
        '
        Me.MemosToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowEditMemoToolStripMenuItem, Me.NewMemoToSelectedLinesToolStripMenuItem, Me.DeleteMemoToolStripMenuItem})
        Me.MemosToolStripMenuItem.Name = "MemosToolStripMenuItem"
        Me.MemosToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.MemosToolStripMenuItem.Text = "Memo"
        '
        'ShowEditMemoToolStripMenuItem
        '
        Me.ShowEditMemoToolStripMenuItem.Image = My.Resources.NoteHS
        Me.ShowEditMemoToolStripMenuItem.Name = "ShowEditMemoToolStripMenuItem"
        Me.ShowEditMemoToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.ShowEditMemoToolStripMenuItem.Text = "Show (Edit) Memo"
        '
        'NewMemoToSelectedLinesToolStripMenuItem
        '
        Me.NewMemoToSelectedLinesToolStripMenuItem.Name = "NewMemoToSelectedLinesToolStripMenuItem"
        Me.NewMemoToSelectedLinesToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.NewMemoToSelectedLinesToolStripMenuItem.Text = "New Memo to selected lines"
        '
        'DeleteMemoToolStripMenuItem
        '
        Me.DeleteMemoToolStripMenuItem.Name = "DeleteMemoToolStripMenuItem"
        Me.DeleteMemoToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.DeleteMemoToolStripMenuItem.Text = "Delete Memo"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ContentsToolStripMenuItem, Me.AboutOpenCodeToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'ContentsToolStripMenuItem
        '
        Me.ContentsToolStripMenuItem.Image = My.Resources.Help
        Me.ContentsToolStripMenuItem.Name = "ContentsToolStripMenuItem"
        Me.ContentsToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.ContentsToolStripMenuItem.Text = "&Contents"
        '
        'AboutOpenCodeToolStripMenuItem
        '
        Me.AboutOpenCodeToolStripMenuItem.Name = "AboutOpenCodeToolStripMenuItem"
        Me.AboutOpenCodeToolStripMenuItem.Size = New System.Drawing.Size(167, 22)
        Me.AboutOpenCodeToolStripMenuItem.Text = "&About OpenCode"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MUToolStripLabel, Me.MUToolStripComboBox, Me.AddMUToolStripButton})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 74)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(1005, 25)
        Me.ToolStrip3.TabIndex = 5
        Me.ToolStrip3.Text = "ToolStrip3"
        Me.ToolStrip3.Visible = False
        '
        'MUToolStripLabel
        '
        Me.MUToolStripLabel.Name = "MUToolStripLabel"
        Me.MUToolStripLabel.Size = New System.Drawing.Size(82, 22)
        Me.MUToolStripLabel.Text = "Meaning Unit:"
        '
        'MUToolStripComboBox
        '
        Me.MUToolStripComboBox.Name = "MUToolStripComboBox"
        Me.MUToolStripComboBox.Size = New System.Drawing.Size(350, 25)
        '
        'AddMUToolStripButton
        '
        Me.AddMUToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.AddMUToolStripButton.Image = CType(resources.GetObject("AddMUToolStripButton.Image"), System.Drawing.Image)
        Me.AddMUToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddMUToolStripButton.Name = "AddMUToolStripButton"
        Me.AddMUToolStripButton.Size = New System.Drawing.Size(33, 22)
        Me.AddMUToolStripButton.Text = "Add"
        '
        'DocumentViewPanel
        '
        Me.DocumentViewPanel.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.DocumentViewPanel.Controls.Add(Me.DocumentGridPanel)
        Me.DocumentViewPanel.Controls.Add(Me.FindPanel)
        Me.DocumentViewPanel.Controls.Add(Me.DocumentTitlePanel)
        Me.DocumentViewPanel.Location = New System.Drawing.Point(12, 84)
        Me.DocumentViewPanel.Name = "DocumentViewPanel"
        Me.DocumentViewPanel.Size = New System.Drawing.Size(981, 500)
        Me.DocumentViewPanel.TabIndex = 6
        '
        'DocumentGridPanel
        '
        Me.DocumentGridPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DocumentGridPanel.Location = New System.Drawing.Point(0, 57)
        Me.DocumentGridPanel.Name = "DocumentGridPanel"
        Me.DocumentGridPanel.Size = New System.Drawing.Size(981, 443)
        Me.DocumentGridPanel.TabIndex = 11
        '
        'FindPanel
        '
        Me.FindPanel.BackColor = System.Drawing.Color.Moccasin
        Me.FindPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FindPanel.Controls.Add(Me.FindMessageLabel)
        Me.FindPanel.Controls.Add(Me.FindAllButton)
        Me.FindPanel.Controls.Add(Me.FindTextBox)
        Me.FindPanel.Controls.Add(Me.FindButton)
        Me.FindPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.FindPanel.Location = New System.Drawing.Point(0, 25)
        Me.FindPanel.Name = "FindPanel"
        Me.FindPanel.Size = New System.Drawing.Size(981, 32)
        Me.FindPanel.TabIndex = 10
        Me.FindPanel.Visible = False
        '
        'FindMessageLabel
        '
        Me.FindMessageLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FindMessageLabel.ForeColor = System.Drawing.Color.Red
        Me.FindMessageLabel.Location = New System.Drawing.Point(328, 10)
        Me.FindMessageLabel.Name = "FindMessageLabel"
        Me.FindMessageLabel.Size = New System.Drawing.Size(177, 14)
        Me.FindMessageLabel.TabIndex = 9
        '
        'FindAllButton
        '
        Me.FindAllButton.BackColor = System.Drawing.SystemColors.Control
        Me.FindAllButton.Location = New System.Drawing.Point(248, 8)
        Me.FindAllButton.Name = "FindAllButton"
        Me.FindAllButton.Size = New System.Drawing.Size(64, 20)
        Me.FindAllButton.TabIndex = 8
        Me.FindAllButton.Text = "Find All"
        Me.FindAllButton.UseVisualStyleBackColor = True
        '
        'FindTextBox
        '
        Me.FindTextBox.Location = New System.Drawing.Point(8, 8)
        Me.FindTextBox.Name = "FindTextBox"
        Me.FindTextBox.Size = New System.Drawing.Size(104, 20)
        Me.FindTextBox.TabIndex = 0
        '
        'FindButton
        '
        Me.FindButton.BackColor = System.Drawing.SystemColors.Control
        Me.FindButton.Location = New System.Drawing.Point(120, 8)
        Me.FindButton.Name = "FindButton"
        Me.FindButton.Size = New System.Drawing.Size(112, 20)
        Me.FindButton.TabIndex = 7
        Me.FindButton.Text = "Find from line 1"
        Me.FindButton.UseVisualStyleBackColor = True
        '
        'DocumentTitlePanel
        '
        Me.DocumentTitlePanel.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.DocumentTitlePanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DocumentTitlePanel.ContextMenuStrip = Me.DocumentTitleContextMenuStrip
        Me.DocumentTitlePanel.Controls.Add(Me.DocumentTitleLabel)
        Me.DocumentTitlePanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.DocumentTitlePanel.Location = New System.Drawing.Point(0, 0)
        Me.DocumentTitlePanel.Name = "DocumentTitlePanel"
        Me.DocumentTitlePanel.Padding = New System.Windows.Forms.Padding(0, 5, 0, 5)
        Me.DocumentTitlePanel.Size = New System.Drawing.Size(981, 25)
        Me.DocumentTitlePanel.TabIndex = 2
        '
        'DocumentTitleLabel
        '
        Me.DocumentTitleLabel.AutoSize = True
        Me.DocumentTitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DocumentTitleLabel.ForeColor = System.Drawing.Color.White
        Me.DocumentTitleLabel.Location = New System.Drawing.Point(0, 5)
        Me.DocumentTitleLabel.Name = "DocumentTitleLabel"
        Me.DocumentTitleLabel.Size = New System.Drawing.Size(154, 13)
        Me.DocumentTitleLabel.TabIndex = 0
        Me.DocumentTitleLabel.Text = "Smoking man middle aged"
        '
        'OpenCodeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1005, 612)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.DocumentViewPanel)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "OpenCodeForm"
        Me.Text = "OpenCode"
        Me.DocumentContextMenuStrip.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.DocumentViewPanel.ResumeLayout(False)
        Me.FindPanel.ResumeLayout(False)
        Me.FindPanel.PerformLayout()
        Me.DocumentTitlePanel.ResumeLayout(False)
        Me.DocumentTitlePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
