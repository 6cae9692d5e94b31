' Stand-in for Windows' Jet 4.0 OLE DB provider: commands and data adapters over the connection's
' tables (see OleDbConnection.vb). Only the statements this program sends are understood.
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Friend Class OleDbCommand

        Private Shared ReadOnly mSelectPattern As New Regex("^\s*select\s+(?<what>\*|count\(\*\)\s+as\s+(?<count>\w+))\s+from\s+\[?(?<table>[^\]]+?)\]?\s*;?\s*$", RegexOptions.IgnoreCase)
        Private Shared ReadOnly mAlterPattern As New Regex("^\s*alter\s+table\s+\[?(?<table>\w+)\]?\s+add\s+(column\s+)?(\[(?<column>[^\]]+)\]|(?<column>\w+))\s+(?<type>\w+)(\((?<size>\d+)\))?\s*$", RegexOptions.IgnoreCase)
        Private Shared ReadOnly mCreatePattern As New Regex("^\s*create\s+table\s+\[?(?<table>\w+)\]?\s*\(\s*\[?(?<column>\w+)\]?\s+(?<type>\w+)(\((?<size>\d+)\))?(\s+constraint\s+\[?\w+\]?)?\s+primary\s+key\s*\)\s*$", RegexOptions.IgnoreCase)

        Public Property CommandText As String
        Public Property Connection As OleDbConnection

        Public Sub New(ByVal pCommandText As String, ByVal pConnection As OleDbConnection)
            CommandText = pCommandText
            Connection = pConnection
        End Sub

        ''' <summary>
        ''' ALTER TABLE t ADD c type, and CREATE TABLE t (c type CONSTRAINT n PRIMARY KEY). The
        ''' database file is written at once.
        ''' </summary>
        Public Function ExecuteNonQuery() As Integer
            Dim match As Match = mAlterPattern.Match(CommandText)
            If match.Success Then
                FindTable(Connection.Data, match.Groups("table").Value).Columns.Add(NewColumn(match))
            Else
                match = mCreatePattern.Match(CommandText)
                If Not match.Success Then Throw New NotSupportedException("Statement not supported: " & CommandText)
                Dim table As DataTable = Connection.Data.Tables.Add(match.Groups("table").Value)
                Dim key As DataColumn = NewColumn(match)
                table.Columns.Add(key)
                table.PrimaryKey = {key}
            End If
            Connection.Save()
            Return 0
        End Function

        Private Shared Function NewColumn(ByVal pMatch As Match) As DataColumn
            Dim column As New DataColumn(pMatch.Groups("column").Value)
            Select Case pMatch.Groups("type").Value.ToUpper
                Case "TEXT", "CHAR", "VARCHAR"
                    column.MaxLength = If(pMatch.Groups("size").Success, CInt(pMatch.Groups("size").Value), 255)
                Case "MEMO"
                Case "NUMBER", "DOUBLE", "FLOAT" : column.DataType = GetType(Double)
                Case "SINGLE", "REAL" : column.DataType = GetType(Single)
                Case "LONG", "INTEGER", "INT" : column.DataType = GetType(Integer)
                Case "SHORT", "SMALLINT" : column.DataType = GetType(Short)
                Case "CURRENCY", "MONEY" : column.DataType = GetType(Decimal)
                Case "DATE", "DATETIME" : column.DataType = GetType(DateTime)
                Case "BIT", "YESNO", "LOGICAL" : column.DataType = GetType(Boolean)
                Case Else : Throw New NotSupportedException("Field type not supported: " & pMatch.Groups("type").Value)
            End Select
            Return column
        End Function

        ''' <summary>
        ''' Parses a SELECT: either "*" or "COUNT(*) AS name" from one table.
        ''' </summary>
        Friend Function SelectMatch() As Match
            Dim match As Match = mSelectPattern.Match(CommandText)
            If Not match.Success Then Throw New NotSupportedException("Statement not supported: " & CommandText)
            Return match
        End Function

        Friend Shared Function FindTable(ByVal pData As DataSet, ByVal pTableName As String) As DataTable
            For Each table As DataTable In pData.Tables
                If String.Equals(table.TableName, pTableName, StringComparison.OrdinalIgnoreCase) Then Return table
            Next
            ' A missing table raises a plain Exception here, where the real provider raises an
            ' OleDbException with this message, so handlers that catch OleDbException do not see
            ' it.
            Throw New Exception("The Microsoft Jet database engine cannot find the input table or query '" & pTableName & "'.")
        End Function

    End Class

    Friend Class OleDbDataAdapter

        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal pSelectCommand As OleDbCommand)
            SelectCommand = pSelectCommand
        End Sub

        ''' <summary>
        ''' Fills a table named "Table" with a typed copy of the selected table's rows, or with one
        ''' row holding the row count. A closed connection is opened and closed again.
        ''' </summary>
        Public Function Fill(ByVal pDataSet As DataSet) As Integer
            Dim match As Match = SelectCommand.SelectMatch()
            Return WithOpenConnection(
                Function(data)
                    Dim source As DataTable = OleDbCommand.FindTable(data, match.Groups("table").Value)
                    Dim result As DataTable
                    If match.Groups("count").Success Then
                        result = New DataTable
                        result.Columns.Add(match.Groups("count").Value, GetType(Integer))
                        result.Rows.Add(source.Rows.Count)
                    Else
                        result = source.Copy()
                        result.PrimaryKey = Nothing
                    End If
                    result.TableName = "Table"
                    result.AcceptChanges()
                    ' The result is always added as a new table, so a second Fill into a DataSet
                    ' that already holds "Table" throws DuplicateNameException, where a real
                    ' adapter fills the existing table.
                    pDataSet.Tables.Add(result)
                    Return result.Rows.Count
                End Function)
        End Function

        ''' <summary>
        ''' Writes the first table's rows, as they now stand, back to the selected table: rows
        ''' added since Fill are inserted and rows deleted are removed. The file is then saved.
        ''' </summary>
        Public Function Update(ByVal pDataSet As DataSet) As Integer
            Dim match As Match = SelectCommand.SelectMatch()
            ' The first table is taken whatever its name, where a real adapter updates the table
            ' mapped to "Table" and fails if there is none.
            Dim changed As DataTable = pDataSet.Tables(0)
            Dim count As Integer = WithOpenConnection(
                Function(data)
                    Dim target As DataTable = OleDbCommand.FindTable(data, match.Groups("table").Value)
                    Dim changes As Integer = 0
                    ' The target is rebuilt from every current row instead of being changed row by
                    ' row as a real adapter does, so modified rows are written too and target rows
                    ' missing from the filled table are lost.
                    target.Rows.Clear()
                    For Each row As DataRow In changed.Rows
                        If row.RowState <> DataRowState.Unchanged Then changes += 1
                        If row.RowState = DataRowState.Deleted Then Continue For
                        Dim newRow As DataRow = target.NewRow
                        For Each column As DataColumn In changed.Columns
                            newRow(column.ColumnName) = row(column)
                        Next
                        target.Rows.Add(newRow)
                    Next
                    target.AcceptChanges()
                    SelectCommand.Connection.Save()
                    Return changes
                End Function)
            pDataSet.AcceptChanges()
            Return count
        End Function

        Private Function WithOpenConnection(ByVal pWork As Func(Of DataSet, Integer)) As Integer
            Dim connection As OleDbConnection = SelectCommand.Connection
            Dim wasClosed As Boolean = connection.State = ConnectionState.Closed
            If wasClosed Then connection.Open()
            Try
                Return pWork(connection.Data)
            Finally
                If wasClosed Then connection.Close()
            End Try
        End Function

    End Class

    ''' <summary>
    ''' The adapter writes its own changes, so the builder only has to exist.
    ''' </summary>
    Friend Class OleDbCommandBuilder

        Public Sub New(ByVal pAdapter As OleDbDataAdapter)
        End Sub

    End Class

End Namespace
