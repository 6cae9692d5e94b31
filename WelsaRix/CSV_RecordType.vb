''' <summary>
''' Base for one exported record: each subclass gives its table, key field and required properties,
''' while values read generically go into a field dictionary created on first use. AddValueGeneric
''' stores each raw value normalised by its data type, marking a blank number or date with its
''' MinValue, and GetValue turns those marks and empty text into DBNull and every other value into a
''' string. SetValue and GetValue go through GenericValues, so they work before any value was added.
''' </summary>
<Serializable()> Public MustInherit Class CSV_RecordType


	Protected mPK As String = ""
	Protected mClientFK As String = ""
	Protected mFieldList As Dictionary(Of String, Object) = Nothing
	Protected mIsDelete As Boolean = False

	Public Sub New()


	End Sub

	Public MustOverride Function TableName() As String
	Public MustOverride Function PKFieldName() As String
	Public MustOverride Function RequiredProperties() As List(Of String)

	Public ReadOnly Property PK() As String
		Get
			Return mPK
		End Get
	End Property


	Public Property ClientFK() As String
		Get
			Return mClientFK
		End Get
		Set(ByVal Value As String)
			mClientFK = Value

		End Set
	End Property
	Public Property isDelete() As Boolean
		Get
			Return mIsDelete
		End Get
		Set(ByVal Value As Boolean)
			mIsDelete = Value

		End Set
	End Property

	''' <summary>
	''' Dictionary.Add throws when the same field name is added twice, while SetValue overwrites
	''' instead.
	''' </summary>
	Sub AddValueGeneric(ByVal pFieldName As String, ByVal pVal As Object, ByVal pDataType As CSVDataNibbler.DataType_)

		If IsNothing(mFieldList) Then
			mFieldList = New Dictionary(Of String, Object)
		End If

		Select Case pDataType
			Case CSVDataNibbler.DataType_.Double_

				mFieldList.Add(pFieldName, jHelperMethods.nzDbl(pVal, Double.MinValue))

			Case CSVDataNibbler.DataType_.Integer_
				mFieldList.Add(pFieldName, jHelperMethods.nzInt(pVal, Integer.MinValue))

			Case CSVDataNibbler.DataType_.Date_
				mFieldList.Add(pFieldName, jHelperMethods.nzDate(pVal))
			Case CSVDataNibbler.DataType_.Boolean_
				' A blank Boolean becomes False, which ValueorNull passes through rather than
				' turning into DBNull.
				mFieldList.Add(pFieldName, jHelperMethods.nzBool(pVal, False))
			Case Else

				mFieldList.Add(pFieldName, jHelperMethods.nzStr(pVal, "", False))


		End Select
	End Sub

	Public Function GetValuesGeneric() As Dictionary(Of String, Object)
		Return mFieldList

	End Function

	''' <summary>
	''' Unlike GetValuesGeneric, which returns Nothing until a value is added, this creates the
	''' empty dictionary first.
	''' </summary>
	Public Function GenericValues() As Dictionary(Of String, Object)
		If IsNothing(mFieldList) Then : mFieldList = New Dictionary(Of String, Object) : End If

		Return mFieldList

	End Function

	Public Sub SetValue(ByVal FieldName As String, ByVal value As Object)
		GenericValues()(FieldName) = value
	End Sub

	''' <summary>
	''' A name never set throws KeyNotFoundException from the dictionary indexer, while an empty
	''' name returns Nothing without a lookup.
	''' </summary>
	Public Function GetValue(ByVal FieldName As String) As Object
		If FieldName = "" Then
			Return Nothing
		Else
			Return ValueorNull(GenericValues()(FieldName))
		End If
	End Function
	''' <summary>
	''' For example, an Integer stored as Integer.MinValue gives DBNull, 42 gives "42", and an empty
	''' string gives DBNull, while Nothing stays Nothing.
	''' </summary>
	Private Function ValueorNull(ByVal value As Object) As Object
		If IsNothing(value) Then
			Return Nothing
		ElseIf TypeOf (value) Is Integer AndAlso CInt(value) = Integer.MinValue Then
			Return DBNull.Value
		ElseIf TypeOf (value) Is Double AndAlso CDbl(value) = Double.MinValue Then
			Return DBNull.Value
		ElseIf TypeOf (value) Is DateTime AndAlso CDate(value) = DateTime.MinValue Then
			Return DBNull.Value
		ElseIf TypeOf (value) Is Boolean AndAlso value.ToString() = "" Then
			Return DBNull.Value
		ElseIf value.ToString() = "" Then
			Return DBNull.Value
		Else
			Return value.ToString()
		End If

	End Function


End Class
