<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DocumentInfoForm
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
    Friend WithEvents DocInfoRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents DocInfoTextBox As System.Windows.Forms.TextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DocumentInfoForm))
        Me.DocInfoTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DocInfoRichTextBox = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'DocInfoTextBox
        '
        Me.DocInfoTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DocInfoTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DocInfoTextBox.Location = New System.Drawing.Point(8, 16)
        Me.DocInfoTextBox.Multiline = True
        Me.DocInfoTextBox.Name = "DocInfoTextBox"
        Me.DocInfoTextBox.ReadOnly = True
        Me.DocInfoTextBox.Size = New System.Drawing.Size(387, 67)
        Me.DocInfoTextBox.TabIndex = 0
        Me.DocInfoTextBox.TabStop = False
        Me.DocInfoTextBox.WordWrap = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(122, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Description:"
        '
        'DocInfoRichTextBox
        '
        Me.DocInfoRichTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DocInfoRichTextBox.Location = New System.Drawing.Point(8, 125)
        Me.DocInfoRichTextBox.Name = "DocInfoRichTextBox"
        Me.DocInfoRichTextBox.Size = New System.Drawing.Size(387, 179)
        Me.DocInfoRichTextBox.TabIndex = 3
        Me.DocInfoRichTextBox.Text = ""
        '
        'DocumentInfoForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(403, 316)
        Me.Controls.Add(Me.DocInfoRichTextBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DocInfoTextBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DocumentInfoForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Document Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
