''' <summary>
''' Asks for the file name of the ROI report. The report is read from the source folder by
''' CSVSettingsManager.GetROIFilterer.
''' </summary>
Public Class ROIFilterConfig
    Inherits Dialog1

    Public Sub New()
        MyBase.New("Enter the file name of the ROI report in the source folder")
        Me.Text = "Filter ROI Clients"
    End Sub

    Public Property ConfigValue() As String
        Get
            Return TextValue
        End Get
        Set(ByVal value As String)
            TextValue = value
        End Set
    End Property

End Class
