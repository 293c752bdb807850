<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class MemoPopUpForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CommentNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommentRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents NameErrorLabel As System.Windows.Forms.Label
    Friend WithEvents CommentErrorLabel As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MemoPopUpForm))
        Me.Label1 = New System.Windows.Forms.Label
        Me.CommentNameTextBox = New System.Windows.Forms.TextBox
        Me.CommentRichTextBox = New System.Windows.Forms.RichTextBox
        Me.CommentErrorLabel = New System.Windows.Forms.Label
        Me.NameErrorLabel = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Memo Id"
        '
        'CommentNameTextBox
        '
        Me.CommentNameTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommentNameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.CommentNameTextBox.Location = New System.Drawing.Point(80, 6)
        Me.CommentNameTextBox.Name = "CommentNameTextBox"
        Me.CommentNameTextBox.Size = New System.Drawing.Size(204, 20)
        Me.CommentNameTextBox.TabIndex = 1
        '
        'CommentRichTextBox
        '
        Me.CommentRichTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommentRichTextBox.Location = New System.Drawing.Point(8, 32)
        Me.CommentRichTextBox.Name = "CommentRichTextBox"
        Me.CommentRichTextBox.Size = New System.Drawing.Size(280, 144)
        Me.CommentRichTextBox.TabIndex = 5
        Me.CommentRichTextBox.Text = ""
        '
        'CommentErrorLabel
        '
        Me.CommentErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.CommentErrorLabel.Location = New System.Drawing.Point(80, 40)
        Me.CommentErrorLabel.Name = "CommentErrorLabel"
        Me.CommentErrorLabel.Size = New System.Drawing.Size(176, 77)
        Me.CommentErrorLabel.TabIndex = 6
        '
        'NameErrorLabel
        '
        Me.NameErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.NameErrorLabel.Location = New System.Drawing.Point(83, 32)
        Me.NameErrorLabel.Name = "NameErrorLabel"
        Me.NameErrorLabel.Size = New System.Drawing.Size(130, 120)
        Me.NameErrorLabel.TabIndex = 7
        '
        'MemoPopUpForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(296, 184)
        Me.Controls.Add(Me.NameErrorLabel)
        Me.Controls.Add(Me.CommentErrorLabel)
        Me.Controls.Add(Me.CommentRichTextBox)
        Me.Controls.Add(Me.CommentNameTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MemoPopUpForm"
        Me.ShowInTaskbar = False
        Me.Text = "Memo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
