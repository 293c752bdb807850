''' <summary>
''' Help > About. The caller appends its text to AppMoreInfo; %product% and %copyright% in it are
''' replaced by the assembly's product and copyright when the box is shown.
''' </summary>
Public Class AboutBox
    Inherits System.Windows.Forms.Form

    Public AppMoreInfo As String = ""

    Private InfoTextBox As New TextBox
    Private OKButton As New Button

    Public Sub New()
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        ClientSize = New Size(480, 340)
        Text = "About " & My.Application.Info.Title
        InfoTextBox.Multiline = True
        InfoTextBox.ReadOnly = True
        InfoTextBox.ScrollBars = ScrollBars.Vertical
        InfoTextBox.SetBounds(12, 12, 456, 280)
        OKButton.Text = "OK"
        OKButton.DialogResult = Windows.Forms.DialogResult.OK
        OKButton.SetBounds(393, 304, 75, 23)
        Controls.Add(InfoTextBox)
        Controls.Add(OKButton)
        AcceptButton = OKButton
    End Sub

    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim info As String = AppMoreInfo.Replace("%product%", My.Application.Info.ProductName)
        info = info.Replace("%copyright%", My.Application.Info.Copyright)
        ' A lone line feed shows as one line break in the box too.
        InfoTextBox.Text = info.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
        ActiveControl = OKButton
    End Sub

End Class
