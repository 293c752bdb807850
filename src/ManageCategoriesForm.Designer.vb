<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageCategoriesForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManageCategoriesForm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CategoriesLabel = New System.Windows.Forms.Label()
        Me.CategoriesListBox = New System.Windows.Forms.ListBox()
        Me.CodesInCatListBox = New System.Windows.Forms.ListBox()
        Me.CodesNotInCatListBox = New System.Windows.Forms.ListBox()
        Me.CodesInLabel = New System.Windows.Forms.Label()
        Me.CodesNotInLabel = New System.Windows.Forms.Label()
        Me.MovePanel = New System.Windows.Forms.Panel()
        Me.DeleteCodeFromCategoryButton = New System.Windows.Forms.Button()
        Me.AddCodeToCategoryButton = New System.Windows.Forms.Button()
        Me.ButonPanel = New System.Windows.Forms.Panel()
        Me.DeleteCategoryButton = New System.Windows.Forms.Button()
        Me.RenameCategoryButton = New System.Windows.Forms.Button()
        Me.NewCategoryButton = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MovePanel.SuspendLayout()
        Me.ButonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
        Me.TableLayoutPanel1.Controls.Add(Me.CategoriesLabel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CategoriesListBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CodesInCatListBox, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CodesNotInCatListBox, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CodesInLabel, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CodesNotInLabel, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.MovePanel, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ButonPanel, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(823, 341)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'CategoriesLabel
        '
        Me.CategoriesLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CategoriesLabel.Location = New System.Drawing.Point(128, 0)
        Me.CategoriesLabel.Name = "CategoriesLabel"
        Me.CategoriesLabel.Size = New System.Drawing.Size(199, 13)
        Me.CategoriesLabel.TabIndex = 0
        Me.CategoriesLabel.Text = "Categories"
        '
        'CategoriesListBox
        '
        Me.CategoriesListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CategoriesListBox.FormattingEnabled = True
        Me.CategoriesListBox.Location = New System.Drawing.Point(128, 16)
        Me.CategoriesListBox.Name = "CategoriesListBox"
        Me.CategoriesListBox.Size = New System.Drawing.Size(199, 322)
        Me.CategoriesListBox.TabIndex = 1
        '
        'CodesInCatListBox
        '
        Me.CodesInCatListBox.AllowDrop = True
        Me.CodesInCatListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CodesInCatListBox.FormattingEnabled = True
        Me.CodesInCatListBox.Location = New System.Drawing.Point(333, 16)
        Me.CodesInCatListBox.Name = "CodesInCatListBox"
        Me.CodesInCatListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.CodesInCatListBox.Size = New System.Drawing.Size(199, 322)
        Me.CodesInCatListBox.TabIndex = 2
        '
        'CodesNotInCatListBox
        '
        Me.CodesNotInCatListBox.AllowDrop = True
        Me.CodesNotInCatListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CodesNotInCatListBox.FormattingEnabled = True
        Me.CodesNotInCatListBox.Location = New System.Drawing.Point(619, 16)
        Me.CodesNotInCatListBox.Name = "CodesNotInCatListBox"
        Me.CodesNotInCatListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.CodesNotInCatListBox.Size = New System.Drawing.Size(201, 322)
        Me.CodesNotInCatListBox.TabIndex = 3
        '
        'CodesInLabel
        '
        Me.CodesInLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodesInLabel.Location = New System.Drawing.Point(333, 0)
        Me.CodesInLabel.Name = "CodesInLabel"
        Me.CodesInLabel.Size = New System.Drawing.Size(199, 13)
        Me.CodesInLabel.TabIndex = 6
        Me.CodesInLabel.Text = "In Category"
        '
        'CodesNotInLabel
        '
        Me.CodesNotInLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodesNotInLabel.Location = New System.Drawing.Point(619, 0)
        Me.CodesNotInLabel.Name = "CodesNotInLabel"
        Me.CodesNotInLabel.Size = New System.Drawing.Size(201, 13)
        Me.CodesNotInLabel.TabIndex = 7
        Me.CodesNotInLabel.Text = "Not In Category"
        '
        'MovePanel
        '
        Me.MovePanel.AutoSize = True
        Me.MovePanel.Controls.Add(Me.DeleteCodeFromCategoryButton)
        Me.MovePanel.Controls.Add(Me.AddCodeToCategoryButton)
        Me.MovePanel.Location = New System.Drawing.Point(538, 16)
        Me.MovePanel.Name = "MovePanel"
        Me.MovePanel.Size = New System.Drawing.Size(75, 119)
        Me.MovePanel.TabIndex = 8
        '
        'DeleteCodeFromCategoryButton
        '
        Me.DeleteCodeFromCategoryButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DeleteCodeFromCategoryButton.Location = New System.Drawing.Point(0, 71)
        Me.DeleteCodeFromCategoryButton.Name = "DeleteCodeFromCategoryButton"
        Me.DeleteCodeFromCategoryButton.Size = New System.Drawing.Size(72, 45)
        Me.DeleteCodeFromCategoryButton.TabIndex = 10
        Me.DeleteCodeFromCategoryButton.Text = "Remove from Category"
        '
        'AddCodeToCategoryButton
        '
        Me.AddCodeToCategoryButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AddCodeToCategoryButton.Location = New System.Drawing.Point(0, 20)
        Me.AddCodeToCategoryButton.Name = "AddCodeToCategoryButton"
        Me.AddCodeToCategoryButton.Size = New System.Drawing.Size(72, 45)
        Me.AddCodeToCategoryButton.TabIndex = 9
        Me.AddCodeToCategoryButton.Text = "Add to Category"
        '
        'ButonPanel
        '
        Me.ButonPanel.AutoSize = True
        Me.ButonPanel.Controls.Add(Me.DeleteCategoryButton)
        Me.ButonPanel.Controls.Add(Me.RenameCategoryButton)
        Me.ButonPanel.Controls.Add(Me.NewCategoryButton)
        Me.ButonPanel.Location = New System.Drawing.Point(3, 16)
        Me.ButonPanel.Name = "ButonPanel"
        Me.ButonPanel.Size = New System.Drawing.Size(119, 87)
        Me.ButonPanel.TabIndex = 4
        '
        'DeleteCategoryButton
        '
        Me.DeleteCategoryButton.Location = New System.Drawing.Point(0, 61)
        Me.DeleteCategoryButton.Name = "DeleteCategoryButton"
        Me.DeleteCategoryButton.Size = New System.Drawing.Size(116, 23)
        Me.DeleteCategoryButton.TabIndex = 6
        Me.DeleteCategoryButton.Text = "Delete Category"
        Me.DeleteCategoryButton.UseVisualStyleBackColor = True
        '
        'RenameCategoryButton
        '
        Me.RenameCategoryButton.Location = New System.Drawing.Point(0, 32)
        Me.RenameCategoryButton.Name = "RenameCategoryButton"
        Me.RenameCategoryButton.Size = New System.Drawing.Size(116, 23)
        Me.RenameCategoryButton.TabIndex = 5
        Me.RenameCategoryButton.Text = "Rename Category"
        Me.RenameCategoryButton.UseVisualStyleBackColor = True
        '
        'NewCategoryButton
        '
        Me.NewCategoryButton.Location = New System.Drawing.Point(0, 0)
        Me.NewCategoryButton.Name = "NewCategoryButton"
        Me.NewCategoryButton.Size = New System.Drawing.Size(116, 23)
        Me.NewCategoryButton.TabIndex = 4
        Me.NewCategoryButton.Text = "New Category"
        Me.NewCategoryButton.UseVisualStyleBackColor = True
        '
        'ManageCategoriesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(847, 365)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ManageCategoriesForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Manage Categories"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.MovePanel.ResumeLayout(False)
        Me.ButonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CategoriesLabel As System.Windows.Forms.Label
    Friend WithEvents CategoriesListBox As System.Windows.Forms.ListBox
    Friend WithEvents CodesInCatListBox As System.Windows.Forms.ListBox
    Friend WithEvents CodesNotInCatListBox As System.Windows.Forms.ListBox
    Friend WithEvents CodesInLabel As System.Windows.Forms.Label
    Friend WithEvents CodesNotInLabel As System.Windows.Forms.Label
    Friend WithEvents ButonPanel As System.Windows.Forms.Panel
    Friend WithEvents NewCategoryButton As System.Windows.Forms.Button
    Friend WithEvents RenameCategoryButton As System.Windows.Forms.Button
    Friend WithEvents DeleteCategoryButton As System.Windows.Forms.Button
    Friend WithEvents MovePanel As System.Windows.Forms.Panel
    Friend WithEvents DeleteCodeFromCategoryButton As System.Windows.Forms.Button
    Friend WithEvents AddCodeToCategoryButton As System.Windows.Forms.Button
End Class
