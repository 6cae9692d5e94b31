''' <summary>
''' Holds the records of one table together with the name of its primary-key field. Add refuses a
''' record whose TableName differs from the set's, ignoring case. GetRecord looks a record up by
''' comparing the string form of its primary-key value. Equals compares only the table names of the
''' two sets and ignores their records.
''' </summary>
<Serializable()>
Public Class CSVRecordSet

    Private mTableName As String
    Private mPKFieldName As String
    Private mRecordList As List(Of CSV_RecordType)

    Public Sub New(pTableName As String, pPKFieldName As String)
        mTableName = pTableName
        mPKFieldName = pPKFieldName
    End Sub

    Public Sub Add(pRecord As CSV_RecordType)
        ' The comparison ignores case, so a record for "Client" is accepted by a set named
        ' "CLIENT".
        If pRecord.TableName.ToUpper <> Me.TableName.ToUpper Then
            Throw New Exception("Record.Tablename('" & pRecord.TableName & "') <> Me.TableName('" & Me.TableName & "')")
        End If
        Me.Records.Add(pRecord)
    End Sub
    Public ReadOnly Property TableName As String
        Get
            Return mTableName
        End Get
    End Property

    Public ReadOnly Property PKFieldName As String
        Get
            Return mPKFieldName
        End Get
    End Property

    Public Property Records As List(Of CSV_RecordType)
        Get
            ' The list is created on first read, so Add, RecordCount and GetRecord all work on a
            ' new set.
            If IsNothing(mRecordList) Then mRecordList = New List(Of CSV_RecordType)

            Return mRecordList
        End Get
        Set(value As List(Of CSV_RecordType))
            mRecordList = value
        End Set
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Return Me.Records.Count
        End Get
    End Property

    Public Function GetRecord(PKValue As String) As CSV_RecordType
        ' This is a linear scan in insertion order. When several records share a key, the first
        ' one added is returned, and Nothing is returned when none match.
        For Each rec As CSV_RecordType In Me.Records
            ' Every record must have an entry under PKFieldName in GenericValues, because Item
            ' throws for a missing key.
            If rec.GenericValues.Item(Me.PKFieldName).ToString = PKValue Then
                Return rec
            End If
        Next
        Return Nothing
    End Function

    Public Function GetRecordAtIndex(pIndex As Integer) As CSV_RecordType
        Return Me.Records(pIndex)
    End Function

    Public Function IndexOf(rec As CSV_RecordType) As Integer
        Return Me.Records.IndexOf(rec)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing OrElse Not (Me.GetType.Equals(obj.GetType())) Then
            Return False
        End If
        Dim other As CSVRecordSet = CType(obj, CSVRecordSet)
        Return (Me.TableName = other.TableName)

    End Function


End Class
