''' <summary>
''' Poverty-level assessment record for table exp_poverty_level_assessment, keyed by pvr_lv_pk, with
''' household income, household size and assessment date held as typed properties.
''' </summary>
<Serializable()> Public Class CSV_PovertyLevelAssessment
	Inherits CSV_RecordType

	''' <summary>
	''' Each field starts at its type's MinValue, the same mark the base's ValueorNull turns into
	''' DBNull, so an unset value stays apart from a real zero.
	''' </summary>
	Private mHouseholdIncome As Double = Double.MinValue
	Private mHouseholdSize As Integer = Integer.MinValue
	Private mAssessmentDate As DateTime = DateTime.MinValue

	''' <summary>
	''' All three properties are required, and a new list is built on each call.
	''' </summary>
	Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
		Dim lList As New List(Of String)
		lList.AddRange({"HouseholdIncome", "HouseholdSize", "AssessmentDate"})
		Return lList
	End Function

	Public Overrides Function TableName() As String
		Return "exp_poverty_level_assessment"
	End Function

	Public Overrides Function PKFieldName() As String
		Return "pvr_lv_pk"
	End Function

	Public Sub New(ByVal pPK As String)
		MyBase.New()
		mPK = pPK

	End Sub


	Public Property HouseholdIncome() As Double
		Get
			Return mHouseholdIncome
		End Get
		Set(ByVal Value As Double)
			mHouseholdIncome = Value
		End Set
	End Property

	Public Property HouseholdSize() As Integer
		Get
			Return mHouseholdSize
		End Get
		Set(ByVal Value As Integer)
			mHouseholdSize = Value
		End Set
	End Property

	Public Property AssessmentDate() As DateTime
		Get
			Return mAssessmentDate
		End Get
		Set(ByVal Value As DateTime)
			mAssessmentDate = Value
		End Set
	End Property


End Class
