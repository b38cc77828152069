' Stand-in for the host program's library: its base window, a Form with a status strip that holds
' a progress bar and a text.
Namespace ALVEDOR.Basics.Controls.bnNETForm
    Public Class clsBnNETForm
        Inherits Form

        Public Enum enuStatusProgress
            start
            stopp
        End Enum

        Private ReadOnly _progressBar As New ToolStripProgressBar With {.Visible = False}
        Private ReadOnly _progressText As New ToolStripStatusLabel With {.Visible = False}
        Private _statusProgress As enuStatusProgress = enuStatusProgress.stopp
        Private _geschlossen As Boolean

        Public Sub New()
            Dim statusStrip As New StatusStrip
            statusStrip.Items.AddRange({_progressBar, _progressText})
            Controls.Add(statusStrip)
        End Sub

        Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
            _geschlossen = True
            MyBase.OnFormClosed(e)
        End Sub

        ''' <summary>Mono raises Shown even for a window closed in its Load; here, as in .NET, a closed window raises none.</summary>
        Protected Overrides Sub OnShown(e As EventArgs)
            If Not _geschlossen Then MyBase.OnShown(e)
        End Sub

        ''' <summary>start shows the bar and the text, stopp hides them.</summary>
        Public Property bnStatusProgress As enuStatusProgress
            Get
                Return _statusProgress
            End Get
            Set(value As enuStatusProgress)
                _statusProgress = value
                _progressBar.Visible = value = enuStatusProgress.start
                _progressText.Visible = value = enuStatusProgress.start
            End Set
        End Property

        Public Property bnStatusProgressBarMax As Integer
            Get
                Return _progressBar.Maximum
            End Get
            Set(value As Integer)
                _progressBar.Maximum = value
            End Set
        End Property

        Public Property bnStatusProgressBarValue As Integer
            Get
                Return _progressBar.Value
            End Get
            Set(value As Integer)
                _progressBar.Value = value
            End Set
        End Property

        Public Property bnStatusProgressText As String
            Get
                Return _progressText.Text
            End Get
            Set(value As String)
                _progressText.Text = value
            End Set
        End Property
    End Class
End Namespace
