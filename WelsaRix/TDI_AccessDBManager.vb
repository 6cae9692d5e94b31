' Builds an Access export file and fills it. SetupTemplateFile copies the template over
' DestinationFilePath and empties its tables. After that, the Add methods load a table with
' GetData, change the DataSet in memory and write it back through UpdateDatabase. Each method
' opens and closes its own OleDb connection, built from ConnectionString.
' AddCustomFieldsIfNecessary must run before AddRecordsGeneric whenever records carry generic keys
' that are not yet columns in the table.
Imports System.Data.OleDb

Public Class TDI_AccessDBManager

	Public Shared Event SendMessage(ByVal text As String)

	''' <summary>
	''' Relative path, so it is resolved against the current working directory; getColumnSchema uses
	''' the same name inside its own connection string.
	''' </summary>
	Const PDI_TEMPLATE_FILENAME As String = "PDI Template.mdb"
	''' <summary>
	''' ConnectionString reads this on every call, so it must be set before any database method
	''' runs.
	''' </summary>
	Public DestinationFilePath As String

	Sub New(ByVal pFilePath As String)
		DestinationFilePath = pFilePath
	End Sub

	''' <summary>
	''' Loads the whole exp_provider table and appends one row with only prv_name set. If the table
	''' is missing, GetData returns Nothing and the call on ds.Tables throws.
	''' </summary>
	Public Sub AddProviderRecord(ByVal ProviderName As String)
		Dim sqlStr As String
		Try
			Dim newRow As DataRow
			Dim ds As DataSet
			sqlStr = "Select * from exp_provider"
			ds = GetData(sqlStr, "exp_provider")

			newRow = ds.Tables(0).NewRow
			newRow.Item("prv_name") = ProviderName
			ds.Tables(0).Rows.Add(newRow)

			UpdateDatabase(ds, sqlStr)
		Catch ex As Exception
			Throw ex
		End Try
	End Sub

	''' <summary>
	''' Builds one DataRow per record and writes them all in a single UpdateDatabase call. A record
	''' that throws while its row is being built is logged and skipped, so no partial row is added.
	''' The method returns how many rows were added, for example 8 when 2 of 10 records fail.
	''' </summary>
	Public Function AddRecordsGeneric(ByVal recs As CSVRecordSet) As Integer
		Dim recordCounter As Integer = 0
		Dim sqlStr As String
		Dim fieldsAddedCount As Integer = 0
		Dim tblName As String = recs.TableName
		Dim oTable As DataTable = GetTableSchema(recs.TableName)

		sqlStr = "Select * from " & tblName
		Dim ds As DataSet = GetData(sqlStr, tblName)

		For Each rec As CSV_RecordType In recs.Records
			recordCounter += 1

			' as soon as we write to the DB, the GUID changes, so we gotta get the PK original
			Dim origPK As String = ""
			Try

				Dim newRow As DataRow = ds.Tables(0).NewRow

				' add all the table fields
				' get the values from the record based on the propertyname field name
				For Each col As DataColumn In ds.Tables(0).Columns
					' Table columns with no mapped property name are left unassigned; mapped ones
					' are read by late-bound CallByName.
					Dim propertyName As String = PropertyFieldMapManager.instance.PropertyName(recs.TableName, col.ColumnName)
					If propertyName <> "" Then
						Dim value As Object = ValueorNull(CallByName(rec, propertyName, CallType.Get))
						' Sentinel and empty values are skipped, so the column keeps its default
						' instead of being assigned.
						If Not IsNothing(value) AndAlso value IsNot System.DBNull.Value Then
							newRow.Item(col.ColumnName) = value
						End If
					End If
				Next

				'add all the generic custom export fields
				If Not IsNothing(rec.GetValuesGeneric) Then
					For Each key As String In rec.GetValuesGeneric.Keys
						' Unlike the mapped columns, DBNull is assigned here. A key that is not a
						' column throws, which sends the whole record to the Catch.
						newRow.Item(key) = ValueorNull(rec.GetValuesGeneric.Item(key))
					Next
				End If

				ds.Tables(0).Rows.Add(newRow)

				fieldsAddedCount += 1
			Catch ex As Exception
				jEventLogger.LogEvent("    Error on record " & rec.PK & ": " & ex.Message)
			End Try
		Next

		' submit the changes to the DB
		UpdateDatabase(ds, sqlStr)

		jEventLogger.LogEvent(tblName & ": Added " & fieldsAddedCount & "/" & recs.RecordCount & " records")
		Return fieldsAddedCount

	End Function

	''' <summary>
	''' Adds one ALTER TABLE column for each key the table lacks, typed from the value's runtime
	''' type. For example, 3.5 gives Number, True gives Bit, and "abc" or Nothing gives Text(255).
	''' If the table does not exist, ds is Nothing and the loop throws.
	''' </summary>
	Public Sub AddCustomFieldsIfNecessary(ByVal tableName As String, ByVal fields As Dictionary(Of String, Object))
		Dim sSQL As String, ds As DataSet

		sSQL = "Select * from " & tableName
		ds = GetData(sSQL, tableName)

		For Each key As String In fields.Keys
			If Not ds.Tables(0).Columns.Contains(key) Then
				' add the column to the table if it doesn't exist
				Dim fieldType As String = ""
				If TypeOf fields.Item(key) Is Integer Then
					fieldType = "Number"
				ElseIf TypeOf fields.Item(key) Is Double Then
					fieldType = "Number"
				ElseIf TypeOf fields.Item(key) Is DateTime Then
					fieldType = "Date"
				ElseIf TypeOf fields.Item(key) Is Boolean Then
					fieldType = "Bit"
				Else
					fieldType = "Text(255)"
				End If

				AddColumnToTable(tableName, key, fieldType)
			End If
		Next
	End Sub

	''' <summary>
	''' Reads the column schema of the template file in the working directory, not the destination
	''' file; the three Nothing restrictions apply no filter.
	''' </summary>
	Friend Function getColumnSchema() As DataTable
		Const accessDbPath As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=PDI Template.mdb;" & _
		  "User Id=Admin; Password=;"

		Dim conn As New System.Data.OleDb.OleDbConnection(accessDbPath)
		conn.Open()
		Try
			Dim columnSchema As DataTable = conn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Columns, _
			  New Object() {Nothing, Nothing, Nothing})

			Return columnSchema
		Catch ex As Exception
			Throw ex
		Finally
			conn.Close()
		End Try
	End Function

	''' <summary>
	''' Jet 4.0 provider with the Admin user and an empty password, so the file must not be password
	''' protected.
	''' </summary>
	Private ReadOnly Property ConnectionString() As String
		Get
			Return "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" & DestinationFilePath & _
			  ";User Id=Admin; Password=;"
		End Get
	End Property

	''' <summary>
	''' Returns True only when the connection opens; a failed open propagates as an exception rather
	''' than as False.
	''' </summary>
	Private Function FileIsValid() As Boolean
		Dim cnn As New OleDbConnection
		Try
			cnn.ConnectionString = ConnectionString
			cnn.Open()
		Catch ex As Exception
			Throw ex
		Finally
			If Not IsNothing(cnn) AndAlso cnn.State <> ConnectionState.Closed Then cnn.Close()
		End Try

		Return True
	End Function

	''' <summary>
	''' Gets an oledb data set from the db template. If the data set is empty and the 
	''' commandString has valid syntax, then returning an empty dataset will allow
	''' an Insert. Returns Nothing if the table does not exist.
	''' </summary>
	Public Function GetData(ByVal commandString As String, ByVal tableName As String) As System.Data.DataSet
		Dim da As OleDb.OleDbDataAdapter
		Dim ds As New DataSet
		Dim oConn As New OleDbConnection
		Dim oComm As New OleDbCommand(commandString, oConn)

		Try
			da = New OleDb.OleDbDataAdapter(oComm)

			oConn.ConnectionString = ConnectionString
			oConn.Open()

			' The table is checked before Fill, so a missing table yields Nothing rather than an
			' OleDb error; callers must test for Nothing.
			Dim tableFound As Boolean = TableExists(oConn, tableName)
			If tableFound Then
				da.Fill(ds)
			Else
				ds = Nothing
			End If
		Catch ex As Exception
			Throw ex
		Finally
			If Not IsNothing(oConn) AndAlso oConn.State <> ConnectionState.Closed Then
				oConn.Close()
				oConn.Dispose()
			End If
		End Try

		Return ds
	End Function

	''' <summary>
	''' Checks the connection's table schema for the table name.
	''' </summary>
	Private Function TableExists(ByVal cnn As OleDbConnection, ByVal tableName As String) As Boolean
		Dim tables As DataTable = cnn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Tables, Nothing)
		Dim retval As Boolean = False

		For Each table As DataRow In tables.Rows
			' Compares names case-insensitively by upper-casing both sides.
			If jHelperMethods.nzStr(table.Item("TABLE_NAME"), "", False).ToUpper = tableName.ToUpper Then
				retval = True
				Exit For
			End If
		Next
		Return retval
	End Function

	''' <summary>
	''' return DBNull instead of min values and empty strings
	''' </summary>
	Private Function ValueorNull(ByVal value As Object) As Object
		If IsNothing(value) Then
			Return Nothing
		ElseIf TypeOf value Is Integer AndAlso CInt(value) = Integer.MinValue Then
			Return DBNull.Value
		ElseIf TypeOf value Is Double AndAlso CDbl(value) = Double.MinValue Then
			Return DBNull.Value
		ElseIf TypeOf value Is DateTime AndAlso CDate(value) = DateTime.MinValue Then
			Return DBNull.Value
		ElseIf TypeOf value Is Boolean AndAlso value.ToString() = "" Then
			Return DBNull.Value
		ElseIf value.ToString() = "" Then
			Return DBNull.Value
		Else
			' The value keeps its type, so the column converts it without a round trip through text.
			Return value
		End If
	End Function

	''' <summary>
	''' The restriction order is catalog, schema, table, column; an empty name returns the columns
	''' of every table. Errors are rethrown as new exceptions prefixed with the method name.
	''' </summary>
	Private Function GetTableSchema(Optional ByVal tableName As String = "") As DataTable
		Dim cnn As New OleDbConnection
		Dim oTable As DataTable = Nothing

		Try
			cnn.ConnectionString = ConnectionString
			cnn.Open()

			If tableName = "" Then
				oTable = cnn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, Nothing, Nothing})
			Else
				oTable = cnn.GetOleDbSchemaTable(System.Data.OleDb.OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tableName, Nothing})
			End If
		Catch ex As Exception
			Throw New Exception("AccessDBManager.GetTableSchema: " & ex.Message)
		Finally
			If Not IsNothing(cnn) AndAlso cnn.State <> ConnectionState.Closed Then cnn.Close()
		End Try
		Return oTable
	End Function

	''' <summary>
	''' Returns prv_name from the first exp_provider row, or "" when the table is missing or empty.
	''' </summary>
	Private Function GetProviderCode() As String
		Dim ds As DataSet
		Dim sqlStr As String = "SELECT * FROM " & "exp_provider"

		Try
			ds = GetData(sqlStr, "exp_provider")

			If IsNothing(ds) OrElse IsNothing(ds.Tables(0)) OrElse ds.Tables(0).Rows.Count = 0 Then Return ""

			Return ds.Tables(0).Rows(0).Item("prv_name").ToString()
		Catch ex As Exception
			Throw ex
		End Try
	End Function

	''' <summary>
	''' Order matters: copy the template, check that the file opens, then clear it. The copy
	''' overwrites any existing destination file.
	''' </summary>
	Public Sub SetupTemplateFile(Optional ByVal fileNumber As String = "")

		' check that the template file is there.
		If Not System.IO.File.Exists(PDI_TEMPLATE_FILENAME) Then _
		  Throw New Exception("Could not find the file '" & PDI_TEMPLATE_FILENAME & "'.")

		' copy the template file into the specified file name
		System.IO.File.Copy(PDI_TEMPLATE_FILENAME, DestinationFilePath, True)

		' check that we can connect to the file.
		If Not FileIsValid() Then
			Dim s As String = "Could not make a connection to the specified file. Be sure:"
			s &= vbCrLf & " - the .mdb exists"
			s &= vbCrLf & " - it is NOT password protected"
			s &= vbCrLf & " - the 'Admin' user has full permission on all tables."
			Throw New Exception(s)
		End If

		' delete the current contents of all tables
		ClearAllRecords()
	End Sub

	''' <summary>
	''' Empties a fixed list of twelve tables; DeleteRecordsFromTable skips any table the file
	''' lacks.
	''' </summary>
	Private Sub ClearAllRecords()
		DeleteRecordsFromTable("exp_provider")
		DeleteRecordsFromTable("exp_diagnosis")
		DeleteRecordsFromTable("exp_medication")
		DeleteRecordsFromTable("exp_pregnancy")
		DeleteRecordsFromTable("exp_referral")
		DeleteRecordsFromTable("exp_service")
		DeleteRecordsFromTable("exp_test")
		DeleteRecordsFromTable("exp_immunization")
		DeleteRecordsFromTable("exp_annual_review")
		DeleteRecordsFromTable("exp_client")
		DeleteRecordsFromTable("exp_insurance_assessment")
		DeleteRecordsFromTable("exp_poverty_level_assessment")
	End Sub

	Private Sub DeleteRecordsFromTable(ByVal tableName As String)
		Dim sqlStr As String = "Select * from " & tableName
		Dim ds As DataSet = GetData(sqlStr, tableName)
		If IsNothing(ds) Then Exit Sub

		' Delete only marks freshly filled rows as deleted, so the collection does not shrink
		' during the loop; UpdateDatabase then issues the DELETE statements.
		For Each dr As DataRow In ds.Tables(0).Rows
			dr.Delete()
		Next

		' Write the changes to the database
		UpdateDatabase(ds, sqlStr)
	End Sub

	''' <summary>
	''' Uses a new adapter whose select matches the one that filled ds. From it, the command builder
	''' derives INSERT, UPDATE and DELETE commands, and updates and deletes need a primary key in
	''' the selected table. Update(ds) targets the default "Table" mapping, which is the name Fill
	''' gave the table.
	''' </summary>
	Private Sub UpdateDatabase(ByVal ds As DataSet, ByVal queryString As String)
		Dim dataAdapter As OleDbDataAdapter
		Dim cnn As OleDbConnection
		Try
			cnn = New OleDbConnection(ConnectionString)

			dataAdapter = New OleDbDataAdapter
			dataAdapter.SelectCommand = New OleDbCommand(queryString, cnn)

			' cb is necessary to help the da determine what to insert, update, etc.
			Dim cb As OleDbCommandBuilder = New System.Data.OleDb.OleDbCommandBuilder(dataAdapter)

			cnn.Open()
			dataAdapter.Update(ds)
		Catch ex As Exception
			Throw ex
		Finally
			If Not IsNothing(cnn) AndAlso cnn.State <> ConnectionState.Closed Then
				cnn.Close()
			End If
		End Try
	End Sub

	Private Sub AddColumnToTable(ByVal tableName As String, ByVal columnName As String, ByVal datatype As String)
		Dim cnn As OleDbConnection
		' The column name is bracketed but the table name is concatenated raw.
		Dim cmdText As String = "ALTER TABLE " & tableName & " ADD [" & columnName & "] " & datatype
		Try
			cnn = New OleDbConnection(ConnectionString())
			cnn.Open()
			Dim cm As New OleDbCommand(cmdText, cnn)
			cm.ExecuteNonQuery()
		Catch ex As Exception
			Throw ex
		Finally
			If Not IsNothing(cnn) AndAlso cnn.State <> ConnectionState.Closed Then
				cnn.Close()
			End If
		End Try
	End Sub

	Private Sub AddNewTableWithPKField(ByVal tableName As String, ByVal PKFieldName As String)
		Dim cnn As OleDbConnection
		' For example, ("exp_x", "id") gives CREATE TABLE exp_x ([id] TEXT(38) CONSTRAINT [PK_id]
		' PRIMARY KEY).
		Dim cmdText As String = "CREATE TABLE " & tableName & " ([" & PKFieldName & "] TEXT(38) CONSTRAINT [PK_" & PKFieldName & "] PRIMARY KEY)"
		Try
			cnn = New OleDbConnection(ConnectionString())
			cnn.Open()
			Dim cm As New OleDbCommand(cmdText, cnn)
			cm.ExecuteNonQuery()
		Catch ex As Exception
			Throw ex
		Finally
			If Not IsNothing(cnn) AndAlso cnn.State <> ConnectionState.Closed Then
				cnn.Close()
			End If
		End Try
	End Sub

End Class
