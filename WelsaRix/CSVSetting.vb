''' <summary>
''' Holds one field mapping: the target table and element, the element's position, data type and
''' maximum length, whether it is required, and optional default, merge, split and ROI values. It is
''' built either from a DataRow whose columns carry these names or from the six core values
''' directly. PDITemplateFieldString then renders it as one line of display text.
''' </summary>
Public Class CSVSetting
    Public TableName As String = ""
    Public ElementName As String = ""
    ''' <summary>
    ''' The integer -1 is stored as the string "-1", which PDITemplateFieldString treats as an unset
    ''' position.
    ''' </summary>
    Public ElementPosition As String = -1
    Public DataType As String = "String"
    Public MaxLength As String = -1

    Public DefaultValue As String = ""
    Public Required As Boolean = False
    Public MergeValue As String = ""
    Public SplitValue As String = ""
    Public ROIValue As String = ""

    Public Sub New(ByVal row As DataRow)
        ' Required is True only when the column's text reads "TRUE" in any letter case, so empty
        ' or other text gives False.
        Me.New(row("TableName").ToString, row("ElementName").ToString, row("ElementPosition").ToString, row("DataType").ToString, row("MaxLength").ToString, IIf(row("required").ToString.ToUpper = "TRUE", True, False))
        Me.DefaultValue = row("DefaultValue").ToString
        Me.MergeValue = row("MergeValue").ToString
        Me.SplitValue = row("SplitValue").ToString
        Me.ROIValue = row("ROIValue").ToString
    End Sub

    Public Sub New(ByVal pTableName As String, ByVal pElementName As String, ByVal pElementPosition As String, ByVal pDataType As String, ByVal pMaxLength As String, ByVal pRequired As Boolean)
        Try
            Me.TableName = pTableName
            Me.ElementName = pElementName
            Me.ElementPosition = pElementPosition
            Me.DataType = pDataType
            Me.MaxLength = pMaxLength
            Me.Required = pRequired
        Catch ex As Exception

        End Try
    End Sub

#Region " Public Functions "
    Public Function PDITemplateFieldString() As String
        ' An unset position shows a prompt instead of any details.
        If Me.ElementPosition = "-1" Then
            Return "<Double Click To Set>"
        End If
        Dim str As String = "Table: " & Me.TableName & "; Field: " & Me.ElementName & "; Type: " & Me.DataType & "; MaxLength: " & Me.MaxLength
        ' Only the first non-empty value is appended, in the order default, merge, split, ROI. For
        ' example, a default of "0" and a merge of "A" yield only "; DefaultValue: 0".
        If Me.DefaultValue <> "" Then
            str &= "; DefaultValue: " & Me.DefaultValue
        ElseIf Me.MergeValue <> "" Then
            str &= "; MergeValue: " & Me.MergeValue
        ElseIf Me.SplitValue <> "" Then
            str &= "; SplitValue: " & Me.SplitValue
        ElseIf Me.ROIValue <> "" Then
            str &= "; FilterValue: " & Me.ROIValue
        End If

        Return str
    End Function
#End Region


End Class
