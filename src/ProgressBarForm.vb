''' <summary>
''' Small window that shows the progress of a long task, such as importing a text file.
''' </summary>
Public Class ProgressBarForm
    Inherits System.Windows.Forms.Form

    Private MessageLabel As New Label
    Private ProgressBar1 As New ProgressBar

    Public Sub New()
        FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ControlBox = False
        ShowInTaskbar = False
        ClientSize = New Size(360, 80)
        MessageLabel.SetBounds(12, 12, 336, 20)
        ProgressBar1.SetBounds(12, 40, 336, 23)
        ProgressBar1.Step = 1
        Controls.Add(MessageLabel)
        Controls.Add(ProgressBar1)
    End Sub

    Public Property TitleText() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return MessageLabel.Text
        End Get
        Set(ByVal value As String)
            MessageLabel.Text = value
            MessageLabel.Refresh()
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return ProgressBar1.Maximum
        End Get
        Set(ByVal value As Integer)
            ProgressBar1.Maximum = value
        End Set
    End Property

    Public Property Value() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal value As Integer)
            ProgressBar1.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The bar stops at Maximum, so a step right after Value reached it changes nothing.
    ''' </summary>
    Public Sub PerformStep()
        ProgressBar1.PerformStep()
    End Sub

End Class
