''' <summary>
''' Groups records into one CSVRecordSet per table name. AddRecord creates the set the first time it
''' sees a table, taking the primary-key field name from that first record.
''' </summary>
<Serializable()>
Public Class CSVRecordSetCollection

    Private mRecordSets As New Dictionary(Of String, CSVRecordSet)

    ''' <summary>
    ''' Each read builds a new list, so adding to it or removing from it does not change the
    ''' collection.
    ''' </summary>
    Public ReadOnly Property RecordSets As List(Of CSVRecordSet)
        Get
            Dim retRS As New List(Of CSVRecordSet)
            For Each csvRS As CSVRecordSet In Me.mRecordSets.Values
                retRS.Add(csvRS)
            Next
            Return retRS
        End Get
    End Property

    Public Function GetRecordSet(tableName As String) As CSVRecordSet
        If mRecordSets.ContainsKey(tableName) Then
            Return mRecordSets.Item(tableName)
        Else
            Return Nothing
        End If
    End Function

    Public Sub AddRecord(rec As CSV_RecordType)
        ' The Dictionary keys are case-sensitive, so "Client" and "CLIENT" get separate sets.
        If Not mRecordSets.ContainsKey(rec.TableName) Then
            mRecordSets.Item(rec.TableName) = New CSVRecordSet(rec.TableName(), rec.PKFieldName())
        End If
        Dim recSet As CSVRecordSet = Me.GetRecordSet(rec.TableName)
        recSet.Add(rec)
    End Sub

    Public Sub ClearRecordSets()
        mRecordSets = New Dictionary(Of String, CSVRecordSet)
    End Sub


End Class
