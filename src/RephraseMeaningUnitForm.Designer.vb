<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RephraseMeaningUnitForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RephraseMeaningUnitForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OldMUTextBox = New System.Windows.Forms.TextBox()
        Me.NewMUTextBox = New System.Windows.Forms.TextBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CancButton = New System.Windows.Forms.Button()
        Me.ErrorMessageLabel = New System.Windows.Forms.Label()
        Me.MeaningUnitsListBox = New System.Windows.Forms.ListBox()
        Me.SelectLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(345, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Rephrase"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(359, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "To"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'OldMUTextBox
        '
        Me.OldMUTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OldMUTextBox.BackColor = System.Drawing.Color.White
        Me.OldMUTextBox.Location = New System.Drawing.Point(405, 24)
        Me.OldMUTextBox.Name = "OldMUTextBox"
        Me.OldMUTextBox.ReadOnly = True
        Me.OldMUTextBox.Size = New System.Drawing.Size(314, 20)
        Me.OldMUTextBox.TabIndex = 2
        Me.OldMUTextBox.TabStop = False
        '
        'NewMUTextBox
        '
        Me.NewMUTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewMUTextBox.Location = New System.Drawing.Point(405, 56)
        Me.NewMUTextBox.Name = "NewMUTextBox"
        Me.NewMUTextBox.Size = New System.Drawing.Size(314, 20)
        Me.NewMUTextBox.TabIndex = 3
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OKButton.Enabled = False
        Me.OKButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OKButton.Location = New System.Drawing.Point(511, 112)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 4
        Me.OKButton.Text = "OK"
        '
        'CancButton
        '
        Me.CancButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancButton.CausesValidation = False
        Me.CancButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CancButton.Location = New System.Drawing.Point(599, 112)
        Me.CancButton.Name = "CancButton"
        Me.CancButton.Size = New System.Drawing.Size(75, 23)
        Me.CancButton.TabIndex = 5
        Me.CancButton.Text = "Cancel"
        '
        'ErrorMessageLabel
        '
        Me.ErrorMessageLabel.ForeColor = System.Drawing.Color.Red
        Me.ErrorMessageLabel.Location = New System.Drawing.Point(405, 93)
        Me.ErrorMessageLabel.Name = "ErrorMessageLabel"
        Me.ErrorMessageLabel.Size = New System.Drawing.Size(314, 16)
        Me.ErrorMessageLabel.TabIndex = 5
        '
        'MeaningUnitsListBox
        '
        Me.MeaningUnitsListBox.CausesValidation = False
        Me.MeaningUnitsListBox.Location = New System.Drawing.Point(12, 35)
        Me.MeaningUnitsListBox.Name = "MeaningUnitsListBox"
        Me.MeaningUnitsListBox.Size = New System.Drawing.Size(309, 199)
        Me.MeaningUnitsListBox.TabIndex = 1
        '
        'SelectLabel
        '
        Me.SelectLabel.AutoSize = True
        Me.SelectLabel.Location = New System.Drawing.Point(12, 19)
        Me.SelectLabel.Name = "SelectLabel"
        Me.SelectLabel.Size = New System.Drawing.Size(106, 13)
        Me.SelectLabel.TabIndex = 6
        Me.SelectLabel.Text = "Select Meaning Unit:"
        '
        'RephraseMeaningUnitForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.CancButton
        Me.ClientSize = New System.Drawing.Size(743, 246)
        Me.Controls.Add(Me.SelectLabel)
        Me.Controls.Add(Me.MeaningUnitsListBox)
        Me.Controls.Add(Me.ErrorMessageLabel)
        Me.Controls.Add(Me.CancButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.NewMUTextBox)
        Me.Controls.Add(Me.OldMUTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RephraseMeaningUnitForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.[Show]
        Me.Text = "Rephrase Meaning Unit"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ErrorMessageLabel As System.Windows.Forms.Label
    Private WithEvents OKButton As System.Windows.Forms.Button
    Private WithEvents OldMUTextBox As System.Windows.Forms.TextBox
    Private WithEvents NewMUTextBox As System.Windows.Forms.TextBox
    Friend WithEvents MeaningUnitsListBox As System.Windows.Forms.ListBox
    Friend WithEvents SelectLabel As System.Windows.Forms.Label
    Private WithEvents CancButton As System.Windows.Forms.Button
End Class
