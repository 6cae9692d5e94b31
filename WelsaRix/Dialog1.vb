''' <summary>
''' Asks for one line of text, such as the name of a new data source or CSV spec. The caller reads
''' TextValue after OK.
''' </summary>
Public Class Dialog1

    Public Sub New(ByVal pPrompt As String)
        InitializeComponent()
        lblPrompt.Text = pPrompt
    End Sub

    Public Property TextValue() As String
        Get
            Return txtValue.Text.Trim
        End Get
        Set(ByVal value As String)
            txtValue.Text = value
        End Set
    End Property

End Class
