''' <summary>
''' Maps one column of a parsed CSV line onto a named value of a CSV_RecordType record. The
''' constructor turns a type name into a DataType_ value. SetValue reads the column through GetValue
''' and cuts it to MaxLength. It then either sets the record's property of that name by late binding
''' or, when the record's type has no such property, passes the value to AddValueGeneric.
''' CSVConstantDataNibbler overrides the one-argument GetValue to return a fixed default, so
''' constant values go through the same truncation and required checks.
''' </summary>
Public Class CSVDataNibbler

	Public Enum DataType_ As Integer
		String_ = 0
		Integer_ = 1
		Double_ = 2
		Boolean_ = 3
		Date_ = 4
	End Enum

	Protected mTableName As String
	Protected mPropertyName As String
	Protected mDataType As DataType_
	Protected mElementArrayPosition As Integer
	Protected mMaxLength As Integer
	Protected mUserRequired As Boolean = False

	Public Sub New(ByVal pTableName As String, ByVal pPropertyName As String, ByVal pDataType As String, ByVal pElementArrayPosition As Integer, ByVal pMaxLength As Integer, ByVal pUserRequired As Boolean)

		mTableName = pTableName
		mPropertyName = pPropertyName
		mElementArrayPosition = pElementArrayPosition
		mMaxLength = pMaxLength
		' Type names are matched case-insensitively, so "int32" and "Int32" both work. Any name
		' not listed here throws, so a new alias must be added to these cases.
		Select Case pDataType.ToUpper
			Case "STRING", "MEMO"
				mDataType = DataType_.String_
			Case "INTEGER", "INT32", "INT64", "LONG"
				mDataType = DataType_.Integer_
			Case "DOUBLE", "SINGLE", "CURRENCY"
				mDataType = DataType_.Double_
			Case "DATE", "DATETIME"
				mDataType = DataType_.Date_
			Case "BOOLEAN"
				mDataType = DataType_.Boolean_
			Case Else
				Throw New Exception("Unknown datatype: " & pDataType)
		End Select
		mUserRequired = pUserRequired

	End Sub

	Public ReadOnly Property TableName() As String
		Get
			Return mTableName
		End Get
	End Property
	Public ReadOnly Property PropertyName() As String
		Get
			Return mPropertyName
		End Get
	End Property
	Public ReadOnly Property DataType() As DataType_
		Get
			Return mDataType
		End Get
	End Property
	Public ReadOnly Property ElementArrayPosition() As Integer
		Get
			Return mElementArrayPosition
		End Get
	End Property
	Public ReadOnly Property MaxLength() As Integer
		Get
			Return mMaxLength
		End Get
	End Property

	Public ReadOnly Property UserRequired() As Boolean
		Get
			Return mUserRequired
		End Get
	End Property


	Public Overridable Sub SetValue(ByVal parsedArray As System.Array, ByVal csvObject As CSV_RecordType)

		Dim val As String = CStr(GetValue(parsedArray))

		' An empty string and the literal text NULL in any letter case both count as a missing
		' value.
		If val <> "" AndAlso val.ToUpper <> "NULL" Then
			' A MaxLength of zero or less turns truncation off. With MaxLength 3, "ABCDE" is
			' stored as "ABC".
			If MaxLength > 0 AndAlso val.Length > MaxLength Then
				val = val.Substring(0, MaxLength)
			End If
			If ObjectHasProperty(csvObject, PropertyName) Then
				CallByName(csvObject, PropertyName, CallType.Set, val)
			Else
				' The value is still a string here; DataType is passed along with it.
				csvObject.AddValueGeneric(PropertyName, val, DataType)
			End If

		Else
			' A missing value throws only if this nibbler is marked required or the record lists
			' the property name in RequiredProperties. Otherwise the record is left unchanged.
			If UserRequired OrElse csvObject.RequiredProperties.Contains(PropertyName) Then
				Throw New Exception("User required value is NULL.")
			End If
		End If

	End Sub

	Public Overridable Function GetValue(ByVal pParsedArray As System.Array) As Object
		Return GetValue(pParsedArray, ElementArrayPosition)
	End Function

	Public Overridable Function GetValue(ByVal pParsedArray As System.Array, ByVal pElementPosition As Integer) As Object

		If IsNothing(pParsedArray) OrElse pParsedArray.Length <= pElementPosition Then
			Throw New Exception("LineOfData is nothing or does not have enough elements")
		End If

		Dim val As String = pParsedArray(pElementPosition)

		Return val

	End Function

	Protected Function ObjectHasProperty(ByVal obj As Object, ByVal propertyName As String) As Boolean
		'   Get all properties of the object's type into an array
		Dim properties As System.Reflection.PropertyInfo() = obj.GetType().GetProperties()

		' Names are compared case-sensitively, so a property that differs only in letter case is
		' not found and the value goes to AddValueGeneric.
		For Each prop As System.Reflection.PropertyInfo In properties
			If prop.Name = propertyName Then
				Return True
			End If
		Next

		Return False
	End Function

End Class

Public Class CSVConstantDataNibbler
	Inherits CSVDataNibbler


	Protected mDefaultValue As String = ""

	Public Sub New(ByVal pTableName As String, ByVal pPropertyName As String, ByVal pDataType As String, ByVal pElementArrayPosition As Integer, ByVal pMaxLength As Integer, ByVal pUserRequired As Boolean, ByVal pDefaultValue As String)
		MyBase.New(pTableName, pPropertyName, pDataType, pElementArrayPosition, pMaxLength, pUserRequired)
		mDefaultValue = pDefaultValue

	End Sub

	Public Property DefaultValue() As String
		Get
			Return mDefaultValue
		End Get
		Set(ByVal Value As String)
			mDefaultValue = Value
		End Set
	End Property

	''' <summary>
	''' Only the one-argument overload is overridden, so the inherited SetValue receives
	''' DefaultValue and ignores the parsed line. The two-argument overload still reads the array.
	''' </summary>
	Public Overrides Function GetValue(ByVal pLineofData As System.Array) As Object
		Return DefaultValue

	End Function


End Class
