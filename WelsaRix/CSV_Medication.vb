''' <summary>
''' One row of exp_medication. MedicationCode and StartDate are required. EndDate stays at
''' DateTime.MinValue when the column is blank.
''' </summary>
<Serializable()> Public Class CSV_Medication
	Inherits CSV_RecordType

	''' <summary>
	''' Backs MedicationCode, which RequiredProperties names, while mAvailableMedLabel backs
	''' MedicationLabel; only the property names are used when values are read or checked.
	''' </summary>
	Private mAvailableMedCode As String = ""
	''' <summary>
	''' Units and Strength start at Double.MinValue, so a dose left blank becomes DBNull on write,
	''' while an entered 0 is kept as 0.
	''' </summary>
	Private mUnits As Double = Double.MinValue
	Private mStrength As Double = Double.MinValue
	Private mFrequency As String = ""
	''' <summary>
	''' StartDate is required and EndDate is not; both use DateTime.MinValue as the unset value, and
	''' only EndDate is expected to reach the database in that state.
	''' </summary>
	Private mStartDate As DateTime = DateTime.MinValue
	Private mEndDate As DateTime = DateTime.MinValue
	Private mIndication As String = ""
	Private mProphylaxis As String = ""
	Private mDiscontinueReason As String = ""
	Private mComment As String = ""
	Private mAvailableMedLabel As String = ""
	''' <summary>
	''' Integer.MinValue marks "no count supplied", so that it stays distinct from a real 0.
	''' </summary>
	Private mARVCount As Integer = Integer.MinValue

	''' <summary>
	''' Returns a fresh list on each call; the entries must match property names such as
	''' MedicationCode, not field names like mAvailableMedCode.
	''' </summary>
	Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
		Dim lList As New List(Of String)
		lList.AddRange({"MedicationCode", "StartDate"})
		Return lList
	End Function

	Public Overrides Function TableName() As String
		Return "exp_medication"
	End Function

	Public Overrides Function PKFieldName() As String
		Return "mdc_pk"
	End Function

	''' <summary>
	''' Only sets PK; every other value starts at its marker or "" until its property is assigned.
	''' </summary>
	Public Sub New(ByVal pPK As String)
		MyBase.New()
		mPK = pPK

	End Sub

	Public Property MedicationCode() As String
		Get
			Return mAvailableMedCode
		End Get
		Set(ByVal Value As String)
			mAvailableMedCode = Value
		End Set
	End Property

	Public Property MedicationLabel() As String
		Get
			Return mAvailableMedLabel
		End Get
		Set(ByVal Value As String)
			mAvailableMedLabel = Value
		End Set
	End Property

	Public Property StartDate() As DateTime
		Get
			Return mStartDate
		End Get
		Set(ByVal Value As DateTime)
			mStartDate = Value
		End Set
	End Property

	Public Property EndDate() As DateTime
		Get
			Return mEndDate
		End Get
		Set(ByVal Value As DateTime)
			mEndDate = Value
		End Set
	End Property

	Public Property Frequency() As String
		Get
			Return mFrequency
		End Get
		Set(ByVal Value As String)
			mFrequency = Value
		End Set
	End Property

	Public Property Indication() As String
		Get
			Return mIndication
		End Get
		Set(ByVal Value As String)
			mIndication = Value
		End Set
	End Property

	Public Property Prophylaxis() As String
		Get
			Return mProphylaxis
		End Get
		Set(ByVal Value As String)
			mProphylaxis = Value
		End Set
	End Property

	Public Property DiscontinueReason() As String
		Get
			Return mDiscontinueReason
		End Get
		Set(ByVal Value As String)
			mDiscontinueReason = Value
		End Set
	End Property

	Public Property Units() As Double
		Get
			Return mUnits
		End Get
		Set(ByVal Value As Double)
			mUnits = Value
		End Set
	End Property


	Public Property Strength() As Double
		Get
			Return mStrength
		End Get
		Set(ByVal Value As Double)
			mStrength = Value
		End Set
	End Property


	Public Property Comment() As String
		Get
			Return mComment
		End Get
		Set(ByVal Value As String)
			mComment = Value
		End Set
	End Property

	''' <summary>
	''' This is an Integer property, so ValueorNull checks it against Integer.MinValue; assigning
	''' -2147483648 directly would also read as missing.
	''' </summary>
	Public Property ARVCount() As Integer
		Get
			Return mARVCount
		End Get
		Set(ByVal Value As Integer)
			mARVCount = Value
		End Set
	End Property


End Class
