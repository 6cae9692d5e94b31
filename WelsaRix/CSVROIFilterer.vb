''' <summary>
''' Decides whether a parsed CSV line belongs to a listed client. ClientIsValid reads the value at
''' this nibbler's element position and accepts the line only when ROIList holds at least one row
''' whose ROIReportField column equals that value. The base is built with "NA" table and property
''' names, so only the position matters here.
''' </summary>
Public Class CSVROIFilterer
    Inherits CSVDataNibbler
    Public ROIReportField As String = ""
    Private mROIList As DataTable = Nothing
    Public Sub New(pROIReportField As String, ByVal pElementArrayPosition As Integer, pROIList As DataTable)
        MyBase.New("NA", "NA", "String", pElementArrayPosition, -1, False)
        ROIReportField = pROIReportField
        mROIList = pROIList

    End Sub
    Public Function ClientIsValid(parsedArray As Array) As Boolean

        Dim viewerCode As String = CStr(GetValue(parsedArray))
        If viewerCode <> "" AndAlso viewerCode.ToUpper <> "NULL" Then
            ' Single quotes are doubled, so a code such as O'Neil still forms a valid
            ' DataTable.Select string literal.
            If mROIList.Select(Me.ROIReportField & " = '" & viewerCode.Replace("'", "''") & "'").Length > 0 Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Property ROIList As DataTable
        Get
            Return mROIList
        End Get
        Set(value As DataTable)
            mROIList = value
        End Set
    End Property
End Class
