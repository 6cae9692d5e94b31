''' <summary>
''' Splits one CSV element into several record fields. The constructor reads a SplitValue of the
''' form "delimiter^field list", or a bare field list, in which case the delimiter stays a comma.
''' SetValue splits both the field list and the element value with that delimiter and assigns the
''' parts to fields by index. Fields the record has as properties are set through CallByName, and
''' the others go into its generic values with this parser's DataType.
''' </summary>
Public Class CSVSplitDataNibbler
    Inherits CSVDataNibbler

    Protected mDelimiter As String = ","
    Protected mSplitFields As String = ""

    Public Sub New(pTableName As String, pPropertyName As String, pDataType As String, pElementArrayPosition As Integer, pMaxLength As Integer, pUserRequired As Boolean, pSplitValue As String)
        MyBase.New(pTableName, pPropertyName, pDataType, pElementArrayPosition, pMaxLength, pUserRequired)
        Dim sparam() As String = pSplitValue.Split("^"c)

        ' A SplitValue with more than one ^, such as "|^a^b", matches neither branch and keeps the
        ' comma delimiter and an empty field list.
        If sparam.Length = 1 Then
            'this split value is only the field list
            mSplitFields = sparam(0)
        ElseIf sparam.Length = 2 Then
            mDelimiter = sparam(0)
            mSplitFields = sparam(1)
        End If

    End Sub
    Public Property Delimiter() As String
        Get
            Return mDelimiter
        End Get
        Set(value As String)
            mDelimiter = value
        End Set
    End Property
    Public Property SplitFields() As String
        Get
            Return mSplitFields
        End Get
        Set(value As String)
            mSplitFields = value
        End Set
    End Property
    Public Overrides Sub SetValue(parsedArray As Array, ByVal csvObject As CSV_RecordType)

        ' The same delimiter, all of its characters, splits both the field list and the value.
        Dim fields() As String = SplitFields.Split(New String() {Delimiter}, StringSplitOptions.None)
        Dim tmpVal As String = CStr(GetValue(parsedArray))
        If tmpVal <> "" AndAlso tmpVal.ToUpper <> "NULL" Then
            Dim tmpSplit() As String = tmpVal.Split(New String() {Delimiter}, StringSplitOptions.None)
            For I As Integer = 0 To tmpSplit.Length - 1
                ' Value parts beyond the field list are dropped, and fields with no part stay
                ' unset. For example, fields "City,State" with the value "Austin,TX,78701" set
                ' City=Austin and State=TX, and 78701 is ignored.
                If I < fields.Length Then
                    Dim field As String = fields(I).Trim
                    If ObjectHasProperty(csvObject, field) Then
                        CallByName(csvObject, field, CallType.Set, tmpSplit(I).Trim())
                    Else
                        csvObject.AddValueGeneric(field, tmpSplit(I).Trim, DataType)
                    End If
                End If
            Next
        Else
            ' The required check uses this parser's PropertyName, not the split field names.
            If UserRequired OrElse csvObject.RequiredProperties.Contains(PropertyName) Then
                Throw New Exception("User required value is NULL.")
            End If
        End If
    End Sub
End Class
