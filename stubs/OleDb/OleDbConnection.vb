' Stand-in for Windows' Jet 4.0 and ACE 12.0 OLE DB providers, compiled only when not building on
' Windows (Mono has no OLE DB). Only the members this program calls are here.
' - An Access database (.mdb) is a DataSet XML file with its schema, kept under the .mdb name.
' - An Excel workbook (Extended Properties naming Excel) is read through ExcelDataReader. Each
'   worksheet is a table named "<sheet>$"; its first row names the columns (HDR=Yes).
Imports System.IO
Imports System.Linq
Imports ExcelDataReader

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Tables As New Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d")
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    Friend Class OleDbConnection
        Implements IDisposable

        Private mConnectionString As String = ""
        Private mState As ConnectionState = ConnectionState.Closed
        Private mData As DataSet = Nothing
        Private mFilePath As String = ""
        Private mIsExcel As Boolean = False

        Public Sub New()
        End Sub

        Public Sub New(ByVal pConnectionString As String)
            ConnectionString = pConnectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return mConnectionString
            End Get
            Set(ByVal value As String)
                mConnectionString = value
                Dim builder As New Common.DbConnectionStringBuilder With {.ConnectionString = value}
                mFilePath = If(builder.ContainsKey("Data Source"), builder("Data Source").ToString, "")
                mIsExcel = builder.ContainsKey("Extended Properties") AndAlso builder("Extended Properties").ToString.ToUpper.Contains("EXCEL")
            End Set
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                Return mState
            End Get
        End Property

        ''' <summary>
        ''' Fails, as Jet does, when the Data Source file is missing.
        ''' </summary>
        Public Sub Open()
            If Not File.Exists(mFilePath) Then
                Throw New Exception("Could not find file '" & Path.GetFullPath(mFilePath) & "'.")
            End If
            mData = New DataSet
            If mIsExcel Then
                ReadWorkbook()
            Else
                mData.ReadXml(mFilePath, XmlReadMode.ReadSchema)
            End If
            mState = ConnectionState.Open
        End Sub

        Public Sub Close()
            mData = Nothing
            mState = ConnectionState.Closed
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' The tables of an open connection, as last read from or written to the file.
        ''' </summary>
        Friend ReadOnly Property Data() As DataSet
            Get
                If mState <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
                Return mData
            End Get
        End Property

        Friend Sub Save()
            If mIsExcel Then Throw New NotSupportedException("Excel workbooks are read only.")
            mData.WriteXml(mFilePath, XmlWriteMode.WriteSchema)
        End Sub

        ''' <summary>
        ''' Tables gives TABLE_NAME and TABLE_TYPE; Columns gives TABLE_NAME, COLUMN_NAME, DATA_TYPE
        ''' (the OLE DB type number) and CHARACTER_MAXIMUM_LENGTH. A restriction's third entry is a
        ''' table name and, for Tables, its fourth a table type.
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal pSchema As Guid, ByVal pRestrictions As Object()) As DataTable
            Dim tableName As String = RestrictionAt(pRestrictions, 2)
            Dim result As New DataTable("Schema")
            For Each column As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME"}
                result.Columns.Add(column)
            Next
            If pSchema = OleDbSchemaGuid.Tables Then
                result.Columns.Add("TABLE_TYPE")
                Dim tableType As String = RestrictionAt(pRestrictions, 3)
                If tableType = "" OrElse tableType = "TABLE" Then
                    For Each table As DataTable In Data.Tables
                        If tableName = "" OrElse String.Equals(tableName, table.TableName, StringComparison.OrdinalIgnoreCase) Then
                            result.Rows.Add(Nothing, Nothing, table.TableName, "TABLE")
                        End If
                    Next
                End If
            ElseIf pSchema = OleDbSchemaGuid.Columns Then
                result.Columns.Add("COLUMN_NAME")
                result.Columns.Add("ORDINAL_POSITION", GetType(Long))
                result.Columns.Add("DATA_TYPE", GetType(Integer))
                result.Columns.Add("CHARACTER_MAXIMUM_LENGTH", GetType(Long))
                For Each table As DataTable In Data.Tables
                    If tableName = "" OrElse String.Equals(tableName, table.TableName, StringComparison.OrdinalIgnoreCase) Then
                        For Each column As DataColumn In table.Columns
                            Dim maxLength As Object = DBNull.Value
                            If column.DataType Is GetType(String) Then maxLength = If(column.MaxLength > 0, column.MaxLength, 0)
                            result.Rows.Add(Nothing, Nothing, table.TableName, column.ColumnName, column.Ordinal + 1, OleDbTypeNumber(column.DataType), maxLength)
                        Next
                    End If
                Next
            Else
                Throw New NotSupportedException("Schema " & pSchema.ToString & " is not supported.")
            End If
            Return result
        End Function

        Private Shared Function RestrictionAt(ByVal pRestrictions As Object(), ByVal pIndex As Integer) As String
            If IsNothing(pRestrictions) OrElse pRestrictions.Length <= pIndex OrElse IsNothing(pRestrictions(pIndex)) Then Return ""
            Return pRestrictions(pIndex).ToString
        End Function

        ''' <summary>
        ''' The OLE DB type numbers: 130 text, 7 date, 11 boolean, 6 currency, 2 integer, 3 long,
        ''' 4 single, 5 double.
        ''' </summary>
        Private Shared Function OleDbTypeNumber(ByVal pType As Type) As Integer
            Select Case Type.GetTypeCode(pType)
                Case TypeCode.DateTime : Return 7
                Case TypeCode.Boolean : Return 11
                Case TypeCode.Decimal : Return 6
                Case TypeCode.Int16 : Return 2
                Case TypeCode.Int32 : Return 3
                Case TypeCode.Single : Return 4
                Case TypeCode.Double : Return 5
                Case Else : Return 130
            End Select
        End Function

        ''' <summary>
        ''' Reads every worksheet in the workbook's order. A blank header becomes F1, F2, ... as Jet
        ''' names it, and each column takes the type of its cells, or String when they differ.
        ''' Empty cells are DBNull.
        ''' </summary>
        Private Sub ReadWorkbook()
            Using stream As FileStream = File.Open(mFilePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                    Do
                        Dim rows As New List(Of Object())
                        While reader.Read()
                            Dim values(reader.FieldCount - 1) As Object
                            For i As Integer = 0 To values.Length - 1
                                values(i) = reader.GetValue(i)
                            Next
                            rows.Add(values)
                        End While
                        mData.Tables.Add(SheetTable(reader.Name & "$", rows))
                    Loop While reader.NextResult()
                End Using
            End Using
        End Sub

        Private Shared Function SheetTable(ByVal pName As String, ByVal pRows As List(Of Object())) As DataTable
            Dim table As New DataTable(pName)
            Dim width As Integer = If(pRows.Count = 0, 0, pRows.Max(Function(r) r.Length))
            For column As Integer = 0 To width - 1
                Dim i As Integer = column
                Dim header As Object = If(i < pRows(0).Length, pRows(0)(i), Nothing)
                Dim name As String = If(IsNothing(header) OrElse header.ToString.Trim = "", "F" & (i + 1), header.ToString)
                Dim cellTypes = (From cells In pRows.Skip(1) Where i < cells.Length AndAlso Not IsNothing(cells(i)) Select cellType = cells(i).GetType()).Distinct.ToList
                table.Columns.Add(name, If(cellTypes.Count = 1, cellTypes(0), GetType(String)))
            Next
            For Each row As Object() In pRows.Skip(1)
                Dim newRow As DataRow = table.NewRow
                For i As Integer = 0 To row.Length - 1
                    If Not IsNothing(row(i)) Then newRow(i) = row(i)
                Next
                table.Rows.Add(newRow)
            Next
            table.AcceptChanges()
            Return table
        End Function

    End Class

End Namespace
