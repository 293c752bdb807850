<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchByCodeForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchByCodeForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.PrintPreviewToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ResultPanel = New System.Windows.Forms.Panel
        Me.SelectionLabel = New System.Windows.Forms.Label
        Me.DomainGroupBox = New System.Windows.Forms.GroupBox
        Me.DocumentCheckedListBox = New System.Windows.Forms.CheckedListBox
        Me.DocumentsRadioButton = New System.Windows.Forms.RadioButton
        Me.ProjectRadioButton = New System.Windows.Forms.RadioButton
        Me.SelectionGroupBox = New System.Windows.Forms.GroupBox
        Me.OperatorComboBox = New System.Windows.Forms.ComboBox
        Me.ClearButton = New System.Windows.Forms.Button
        Me.CategoryLabel = New System.Windows.Forms.Label
        Me.CodesListBox = New System.Windows.Forms.ListBox
        Me.ToolStrip1.SuspendLayout()
        Me.DomainGroupBox.SuspendLayout()
        Me.SelectionGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintPreviewToolStripButton, Me.PrintToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(855, 25)
        Me.ToolStrip1.TabIndex = 22
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'PrintPreviewToolStripButton
        '
        Me.PrintPreviewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintPreviewToolStripButton.Image = My.Resources.Resources.PrintPreviewHS
        Me.PrintPreviewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripButton.Name = "PrintPreviewToolStripButton"
        Me.PrintPreviewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintPreviewToolStripButton.Text = "ToolStripButton1"
        Me.PrintPreviewToolStripButton.ToolTipText = "Print Preview"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = My.Resources.Resources.PrintHS
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "Print"
        '
        'ResultPanel
        '
        Me.ResultPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultPanel.Location = New System.Drawing.Point(239, 60)
        Me.ResultPanel.Name = "ResultPanel"
        Me.ResultPanel.Size = New System.Drawing.Size(601, 468)
        Me.ResultPanel.TabIndex = 21
        '
        'SelectionLabel
        '
        Me.SelectionLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectionLabel.Location = New System.Drawing.Point(236, 41)
        Me.SelectionLabel.Name = "SelectionLabel"
        Me.SelectionLabel.Size = New System.Drawing.Size(604, 20)
        Me.SelectionLabel.TabIndex = 18
        Me.SelectionLabel.Text = "No selection"
        '
        'DomainGroupBox
        '
        Me.DomainGroupBox.Controls.Add(Me.DocumentCheckedListBox)
        Me.DomainGroupBox.Controls.Add(Me.DocumentsRadioButton)
        Me.DomainGroupBox.Controls.Add(Me.ProjectRadioButton)
        Me.DomainGroupBox.Location = New System.Drawing.Point(8, 41)
        Me.DomainGroupBox.Name = "DomainGroupBox"
        Me.DomainGroupBox.Size = New System.Drawing.Size(212, 177)
        Me.DomainGroupBox.TabIndex = 23
        Me.DomainGroupBox.TabStop = False
        Me.DomainGroupBox.Text = "Domain"
        '
        'DocumentCheckedListBox
        '
        Me.DocumentCheckedListBox.CheckOnClick = True
        Me.DocumentCheckedListBox.FormattingEnabled = True
        Me.DocumentCheckedListBox.Location = New System.Drawing.Point(14, 65)
        Me.DocumentCheckedListBox.Name = "DocumentCheckedListBox"
        Me.DocumentCheckedListBox.Size = New System.Drawing.Size(183, 94)
        Me.DocumentCheckedListBox.TabIndex = 26
        '
        'DocumentsRadioButton
        '
        Me.DocumentsRadioButton.AutoSize = True
        Me.DocumentsRadioButton.Location = New System.Drawing.Point(14, 42)
        Me.DocumentsRadioButton.Name = "DocumentsRadioButton"
        Me.DocumentsRadioButton.Size = New System.Drawing.Size(128, 17)
        Me.DocumentsRadioButton.TabIndex = 25
        Me.DocumentsRadioButton.Text = "Selected document(s)"
        Me.DocumentsRadioButton.UseVisualStyleBackColor = True
        '
        'ProjectRadioButton
        '
        Me.ProjectRadioButton.AutoSize = True
        Me.ProjectRadioButton.Checked = True
        Me.ProjectRadioButton.Location = New System.Drawing.Point(14, 19)
        Me.ProjectRadioButton.Name = "ProjectRadioButton"
        Me.ProjectRadioButton.Size = New System.Drawing.Size(58, 17)
        Me.ProjectRadioButton.TabIndex = 24
        Me.ProjectRadioButton.TabStop = True
        Me.ProjectRadioButton.Text = "Project"
        Me.ProjectRadioButton.UseVisualStyleBackColor = True
        '
        'SelectionGroupBox
        '
        Me.SelectionGroupBox.Controls.Add(Me.OperatorComboBox)
        Me.SelectionGroupBox.Controls.Add(Me.ClearButton)
        Me.SelectionGroupBox.Controls.Add(Me.CategoryLabel)
        Me.SelectionGroupBox.Controls.Add(Me.CodesListBox)
        Me.SelectionGroupBox.Location = New System.Drawing.Point(8, 224)
        Me.SelectionGroupBox.Name = "SelectionGroupBox"
        Me.SelectionGroupBox.Size = New System.Drawing.Size(212, 304)
        Me.SelectionGroupBox.TabIndex = 24
        Me.SelectionGroupBox.TabStop = False
        Me.SelectionGroupBox.Text = "Selection"
        '
        'OperatorComboBox
        '
        Me.OperatorComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OperatorComboBox.Location = New System.Drawing.Point(20, 53)
        Me.OperatorComboBox.Name = "OperatorComboBox"
        Me.OperatorComboBox.Size = New System.Drawing.Size(104, 21)
        Me.OperatorComboBox.TabIndex = 24
        '
        'ClearButton
        '
        Me.ClearButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ClearButton.Location = New System.Drawing.Point(20, 19)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.Size = New System.Drawing.Size(104, 23)
        Me.ClearButton.TabIndex = 23
        Me.ClearButton.Text = "Clear Selection"
        '
        'CategoryLabel
        '
        Me.CategoryLabel.Location = New System.Drawing.Point(17, 79)
        Me.CategoryLabel.Name = "CategoryLabel"
        Me.CategoryLabel.Size = New System.Drawing.Size(80, 16)
        Me.CategoryLabel.TabIndex = 22
        Me.CategoryLabel.Text = "Select Code:"
        '
        'CodesListBox
        '
        Me.CodesListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CodesListBox.Location = New System.Drawing.Point(20, 98)
        Me.CodesListBox.Name = "CodesListBox"
        Me.CodesListBox.Size = New System.Drawing.Size(155, 199)
        Me.CodesListBox.TabIndex = 21
        '
        'SearchByCodeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(855, 540)
        Me.Controls.Add(Me.SelectionGroupBox)
        Me.Controls.Add(Me.DomainGroupBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ResultPanel)
        Me.Controls.Add(Me.SelectionLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SearchByCodeForm"
        Me.ShowInTaskbar = False
        Me.Text = "Search By Code"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.DomainGroupBox.ResumeLayout(False)
        Me.DomainGroupBox.PerformLayout()
        Me.SelectionGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents PrintPreviewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ResultPanel As System.Windows.Forms.Panel
    Friend WithEvents SelectionLabel As System.Windows.Forms.Label
    Friend WithEvents DomainGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ProjectRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DocumentsRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DocumentCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents SelectionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents OperatorComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents CategoryLabel As System.Windows.Forms.Label
    Friend WithEvents CodesListBox As System.Windows.Forms.ListBox
End Class
