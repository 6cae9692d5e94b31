''' <summary>
''' Builds one field value by joining the values found at several element positions of the parsed
''' row.
''' </summary>
Public Class CSVMergeDataNibbler
    Inherits CSVDataNibbler

    'The Value of the field will be a list of element positions whose values will be merged together to form a value
    'ex: 5,4, will take field value from 5 and/or 4

    Protected mMergeValue As String = ""
    Public Sub New(pTableName As String, pPropertyName As String, pDataType As String, pElementArrayPosition As Integer, pMaxLength As Integer, pUserRequired As Boolean, pMergeValue As String)
        MyBase.New(pTableName, pPropertyName, pDataType, pElementArrayPosition, pMaxLength, pUserRequired)
        mMergeValue = pMergeValue


    End Sub

    Public Property MergeValue() As String
        Get
            Return mMergeValue
        End Get
        Set(value As String)
            mMergeValue = value
        End Set
    End Property

    Public Overrides Sub SetValue(parsedArray As Array, ByVal csvObject As CSV_RecordType)

        Dim sVal As String = ""
        ' Each comma-separated entry is trimmed and passed through CInt, so a blank or non-numeric
        ' entry throws.
        Dim mergePositions() As String = MergeValue.Split(","c)
        For Each pos As String In mergePositions

            Dim tmpVal As String = CStr(GetValue(parsedArray, CInt(pos.Trim())))
            ' Empty and "NULL" values (in any case) are skipped. The rest are joined with single
            ' spaces, e.g. "5,4" with "Smith" and "" gives "Smith".
            If tmpVal <> "" AndAlso tmpVal.ToUpper <> "NULL" Then
                If sVal = "" Then
                    sVal = tmpVal
                Else
                    sVal += " " & tmpVal
                End If
            End If
        Next
        If sVal <> "" Then
            ' The cap is applied after joining, so the separators count towards MaxLength. A
            ' MaxLength of 0 or less means no limit.
            If Me.MaxLength > 0 AndAlso sVal.Length > Me.MaxLength Then
                sVal = sVal.Substring(0, Me.MaxLength)
            End If
            If ObjectHasProperty(csvObject, PropertyName) Then
                CallByName(csvObject, PropertyName, CallType.Set, sVal)
            Else
                csvObject.AddValueGeneric(PropertyName, sVal, DataType)
            End If
        Else
            ' This is reached only when every merged position was empty or NULL. As in the base
            ' SetValue, the mapping or the record's own RequiredProperties may require the field.
            If UserRequired OrElse csvObject.RequiredProperties.Contains(PropertyName) Then
                Throw New Exception("User required value is NULL.")
            End If
        End If
    End Sub
End Class
