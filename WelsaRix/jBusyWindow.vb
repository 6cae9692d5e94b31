' A small waiting window that shows a message with a row of dots that grows on each Timer1 tick.
' The message can be changed while the window is open, and endWait closes it.
Partial Public Class jBusyWindow

    Private _counter As Integer
    Private _message As String
    Private _dots As String

    Public Sub New()
        Me.New("Working")
    End Sub

    Public Sub New(ByVal message As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.lblMessage.Text = message
        _counter = 0
    End Sub

    Public Property message() As String
        Get
            Return Me.lblMessage.Text
        End Get
        Set(ByVal Value As String)
            Me.lblMessage.Text = Value
        End Set
    End Property

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        _counter += 1

        ' The dots grow by one per tick and fall back to one dot every 20th tick: 19 dots at tick
        ' 19, one dot at tick 20, then up to 20 dots.
        If _counter Mod 20 = 0 Then
            _dots = "."
        Else
            _dots &= "."
        End If

        Me.lblDots.Text = _dots
        ' Refresh repaints at once so the dots change even while other work runs.
        Me.Refresh()
    End Sub

    Public Sub endWait()
        Me.Close()
    End Sub
End Class
