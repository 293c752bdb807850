<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ManageCoreCategories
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ManageCoreCategories))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CoreCategoriesLabel = New System.Windows.Forms.Label()
        Me.CoreCategoriesListBox = New System.Windows.Forms.ListBox()
        Me.CategoriesInCatListBox = New System.Windows.Forms.ListBox()
        Me.CategoriesNotInCatListBox = New System.Windows.Forms.ListBox()
        Me.CodesInLabel = New System.Windows.Forms.Label()
        Me.CodesNotInLabel = New System.Windows.Forms.Label()
        Me.MovePanel = New System.Windows.Forms.Panel()
        Me.DeleteCategoryFromCoreCategoryButton = New System.Windows.Forms.Button()
        Me.AddCategoryToCoreCategoryButton = New System.Windows.Forms.Button()
        Me.ButonPanel = New System.Windows.Forms.Panel()
        Me.DeleteCoreCategoryButton = New System.Windows.Forms.Button()
        Me.RenameCoreCategoryButton = New System.Windows.Forms.Button()
        Me.NewCoreCategoryButton = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MovePanel.SuspendLayout()
        Me.ButonPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33332!))
        Me.TableLayoutPanel1.Controls.Add(Me.CoreCategoriesLabel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CoreCategoriesListBox, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CategoriesInCatListBox, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CategoriesNotInCatListBox, 4, 1)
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
        'CoreCategoriesLabel
        '
        Me.CoreCategoriesLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CoreCategoriesLabel.Location = New System.Drawing.Point(142, 0)
        Me.CoreCategoriesLabel.Name = "CoreCategoriesLabel"
        Me.CoreCategoriesLabel.Size = New System.Drawing.Size(193, 13)
        Me.CoreCategoriesLabel.TabIndex = 0
        Me.CoreCategoriesLabel.Text = "Core Categories"
        '
        'CoreCategoriesListBox
        '
        Me.CoreCategoriesListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CoreCategoriesListBox.FormattingEnabled = True
        Me.CoreCategoriesListBox.Location = New System.Drawing.Point(142, 16)
        Me.CoreCategoriesListBox.Name = "CoreCategoriesListBox"
        Me.CoreCategoriesListBox.Size = New System.Drawing.Size(193, 322)
        Me.CoreCategoriesListBox.TabIndex = 1
        '
        'CategoriesInCatListBox
        '
        Me.CategoriesInCatListBox.AllowDrop = True
        Me.CategoriesInCatListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CategoriesInCatListBox.FormattingEnabled = True
        Me.CategoriesInCatListBox.Location = New System.Drawing.Point(341, 16)
        Me.CategoriesInCatListBox.Name = "CategoriesInCatListBox"
        Me.CategoriesInCatListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.CategoriesInCatListBox.Size = New System.Drawing.Size(193, 322)
        Me.CategoriesInCatListBox.TabIndex = 2
        '
        'CategoriesNotInCatListBox
        '
        Me.CategoriesNotInCatListBox.AllowDrop = True
        Me.CategoriesNotInCatListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CategoriesNotInCatListBox.FormattingEnabled = True
        Me.CategoriesNotInCatListBox.Location = New System.Drawing.Point(626, 16)
        Me.CategoriesNotInCatListBox.Name = "CategoriesNotInCatListBox"
        Me.CategoriesNotInCatListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.CategoriesNotInCatListBox.Size = New System.Drawing.Size(194, 322)
        Me.CategoriesNotInCatListBox.TabIndex = 3
        '
        'CodesInLabel
        '
        Me.CodesInLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodesInLabel.Location = New System.Drawing.Point(341, 0)
        Me.CodesInLabel.Name = "CodesInLabel"
        Me.CodesInLabel.Size = New System.Drawing.Size(193, 13)
        Me.CodesInLabel.TabIndex = 6
        Me.CodesInLabel.Text = "In Core Category"
        '
        'CodesNotInLabel
        '
        Me.CodesNotInLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodesNotInLabel.Location = New System.Drawing.Point(626, 0)
        Me.CodesNotInLabel.Name = "CodesNotInLabel"
        Me.CodesNotInLabel.Size = New System.Drawing.Size(194, 13)
        Me.CodesNotInLabel.TabIndex = 7
        Me.CodesNotInLabel.Text = "Not In any Core Category"
        '
        'MovePanel
        '
        Me.MovePanel.AutoSize = True
        Me.MovePanel.Controls.Add(Me.DeleteCategoryFromCoreCategoryButton)
        Me.MovePanel.Controls.Add(Me.AddCategoryToCoreCategoryButton)
        Me.MovePanel.Location = New System.Drawing.Point(540, 16)
        Me.MovePanel.Name = "MovePanel"
        Me.MovePanel.Size = New System.Drawing.Size(80, 119)
        Me.MovePanel.TabIndex = 8
        '
        'DeleteCategoryFromCoreCategoryButton
        '
        Me.DeleteCategoryFromCoreCategoryButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.DeleteCategoryFromCoreCategoryButton.Location = New System.Drawing.Point(0, 71)
        Me.DeleteCategoryFromCoreCategoryButton.Name = "DeleteCategoryFromCoreCategoryButton"
        Me.DeleteCategoryFromCoreCategoryButton.Size = New System.Drawing.Size(77, 45)
        Me.DeleteCategoryFromCoreCategoryButton.TabIndex = 10
        Me.DeleteCategoryFromCoreCategoryButton.Text = "Remove from Core Category"
        '
        'AddCategoryToCoreCategoryButton
        '
        Me.AddCategoryToCoreCategoryButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.AddCategoryToCoreCategoryButton.Location = New System.Drawing.Point(0, 20)
        Me.AddCategoryToCoreCategoryButton.Name = "AddCategoryToCoreCategoryButton"
        Me.AddCategoryToCoreCategoryButton.Size = New System.Drawing.Size(77, 45)
        Me.AddCategoryToCoreCategoryButton.TabIndex = 9
        Me.AddCategoryToCoreCategoryButton.Text = "Add to Core Category"
        '
        'ButonPanel
        '
        Me.ButonPanel.AutoSize = True
        Me.ButonPanel.Controls.Add(Me.DeleteCoreCategoryButton)
        Me.ButonPanel.Controls.Add(Me.RenameCoreCategoryButton)
        Me.ButonPanel.Controls.Add(Me.NewCoreCategoryButton)
        Me.ButonPanel.Location = New System.Drawing.Point(3, 16)
        Me.ButonPanel.Name = "ButonPanel"
        Me.ButonPanel.Size = New System.Drawing.Size(133, 87)
        Me.ButonPanel.TabIndex = 4
        '
        'DeleteCoreCategoryButton
        '
        Me.DeleteCoreCategoryButton.Location = New System.Drawing.Point(0, 61)
        Me.DeleteCoreCategoryButton.Name = "DeleteCoreCategoryButton"
        Me.DeleteCoreCategoryButton.Size = New System.Drawing.Size(130, 23)
        Me.DeleteCoreCategoryButton.TabIndex = 6
        Me.DeleteCoreCategoryButton.Text = "Delete Core Category"
        Me.DeleteCoreCategoryButton.UseVisualStyleBackColor = True
        '
        'RenameCoreCategoryButton
        '
        Me.RenameCoreCategoryButton.Location = New System.Drawing.Point(0, 32)
        Me.RenameCoreCategoryButton.Name = "RenameCoreCategoryButton"
        Me.RenameCoreCategoryButton.Size = New System.Drawing.Size(130, 23)
        Me.RenameCoreCategoryButton.TabIndex = 5
        Me.RenameCoreCategoryButton.Text = "Rename Core Category"
        Me.RenameCoreCategoryButton.UseVisualStyleBackColor = True
        '
        'NewCoreCategoryButton
        '
        Me.NewCoreCategoryButton.Location = New System.Drawing.Point(0, 0)
        Me.NewCoreCategoryButton.Name = "NewCoreCategoryButton"
        Me.NewCoreCategoryButton.Size = New System.Drawing.Size(130, 23)
        Me.NewCoreCategoryButton.TabIndex = 4
        Me.NewCoreCategoryButton.Text = "New Core Category"
        Me.NewCoreCategoryButton.UseVisualStyleBackColor = True
        '
        'ManageCoreCategories
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(847, 365)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ManageCoreCategories"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Manage Core Categories"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.MovePanel.ResumeLayout(False)
        Me.ButonPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CoreCategoriesLabel As System.Windows.Forms.Label
    Friend WithEvents CoreCategoriesListBox As System.Windows.Forms.ListBox
    Friend WithEvents CategoriesInCatListBox As System.Windows.Forms.ListBox
    Friend WithEvents CategoriesNotInCatListBox As System.Windows.Forms.ListBox
    Friend WithEvents CodesInLabel As System.Windows.Forms.Label
    Friend WithEvents CodesNotInLabel As System.Windows.Forms.Label
    Friend WithEvents ButonPanel As System.Windows.Forms.Panel
    Friend WithEvents NewCoreCategoryButton As System.Windows.Forms.Button
    Friend WithEvents RenameCoreCategoryButton As System.Windows.Forms.Button
    Friend WithEvents DeleteCoreCategoryButton As System.Windows.Forms.Button
    Friend WithEvents MovePanel As System.Windows.Forms.Panel
    Friend WithEvents DeleteCategoryFromCoreCategoryButton As System.Windows.Forms.Button
    Friend WithEvents AddCategoryToCoreCategoryButton As System.Windows.Forms.Button
End Class
