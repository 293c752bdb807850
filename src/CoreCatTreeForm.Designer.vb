<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CoreCatTreeForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CoreCatTreeForm))
        Me.CodeTreeView = New System.Windows.Forms.TreeView()
        Me.ProjectLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CodeTreeView
        '
        Me.CodeTreeView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CodeTreeView.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CodeTreeView.Location = New System.Drawing.Point(31, 52)
        Me.CodeTreeView.Name = "CodeTreeView"
        Me.CodeTreeView.Size = New System.Drawing.Size(486, 340)
        Me.CodeTreeView.TabIndex = 0
        '
        'ProjectLabel
        '
        Me.ProjectLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProjectLabel.Location = New System.Drawing.Point(28, 22)
        Me.ProjectLabel.Name = "ProjectLabel"
        Me.ProjectLabel.Size = New System.Drawing.Size(489, 16)
        Me.ProjectLabel.TabIndex = 14
        Me.ProjectLabel.Text = "Project: ...."
        '
        'CoreCatTreeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(550, 411)
        Me.Controls.Add(Me.ProjectLabel)
        Me.Controls.Add(Me.CodeTreeView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "CoreCatTreeForm"
        Me.Text = "Core Category Tree"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CodeTreeView As System.Windows.Forms.TreeView
    Friend WithEvents ProjectLabel As System.Windows.Forms.Label
End Class
