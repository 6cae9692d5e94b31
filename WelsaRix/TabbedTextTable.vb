Imports nsTextFile

''' <summary>
''' One row of exp_immunization. The required names are property names, and ImmunizationCode is
''' backed by mDefinitionCode.
''' </summary>
<Serializable()> Public Class CSV_Immunization
	Inherits CSV_RecordType

	Private mDefinitionCode As String = ""
	Private mReceived As String = ""
	Private mImmunizationDate As DateTime = DateTime.MinValue
	Private mImmunity As String = ""
	Private mDefinitionLabel As String = ""


	Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
		Dim lList As New List(Of String)
		lList.AddRange({"ImmunizationCode", "ImmunizationDate"})
		Return lList
	End Function

	Public Overrides Function TableName() As String
		Return "exp_immunization"
	End Function

	Public Overrides Function PKFieldName() As String
		Return "imm_pk"
	End Function

	Public Sub New(ByVal pPK As String)
		MyBase.New()
		mPK = pPK

	End Sub


	Public Property ImmunizationCode() As String
		Get
			Return mDefinitionCode
		End Get
		Set(ByVal Value As String)
			mDefinitionCode = Value
		End Set
	End Property

	Public Property Received() As String
		Get
			Return mReceived
		End Get
		Set(ByVal Value As String)
			mReceived = Value
		End Set
	End Property

	Public Property ImmunizationDate() As DateTime
		Get
			Return mImmunizationDate
		End Get
		Set(ByVal Value As DateTime)
			mImmunizationDate = Value
		End Set
	End Property

	Public Property Immunity() As String
		Get
			Return mImmunity
		End Get
		Set(ByVal Value As String)
			mImmunity = Value
		End Set
	End Property

	Public Property ImmunizationLabel() As String
		Get
			Return mDefinitionLabel
		End Get
		Set(ByVal Value As String)
			mDefinitionLabel = Value
		End Set
	End Property


End Class
''' <summary>
''' One row of exp_drug_payment. Only NDC is required. A blank date or amount is accepted and keeps
''' its MinValue marker.
''' </summary>
<Serializable()> Public Class CSV_DrugPayment
	Inherits CSV_RecordType

	Private mNDC As String = ""
	Private mDugPaymentDate As DateTime = DateTime.MinValue
	''' <summary>
	''' Double.MinValue means "not supplied" for every numeric field of this record.
	''' </summary>
	Private mQuantity As Double = Double.MinValue
	Private mUnitPrice As Double = Double.MinValue
	Private mTotal As Double = Double.MinValue
	Private mDispenserCode As String = ""
	Private mDispenserLabel As String = ""
	Private mInsuranceCode As String = ""
	Private mInsuranceLabel As String = ""
	Private mFundingCode As String = ""
	Private mFundingLabel As String = ""
	Private mDispenseFee As Double = Double.MinValue
	Private mDuration As Double = Double.MinValue
	Private mComments As String = ""

	Public Overrides Function TableName() As String
		Return "exp_drug_payment"
	End Function


	Public Overrides Function PKFieldName() As String
		Return "drg_py_pk"
	End Function
	Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
		Dim lList As New List(Of String)
		lList.AddRange({"NDC"})
		Return lList
	End Function

	Public Sub New(ByVal pPK As String)
		MyBase.New()
		mPK = pPK

	End Sub


	Public Property NDC() As String
		Get
			Return mNDC
		End Get
		Set(ByVal Value As String)
			mNDC = Value
		End Set
	End Property

	Public Property DrugPaymentDate() As DateTime
		Get
			Return mDugPaymentDate
		End Get
		Set(ByVal Value As DateTime)
			mDugPaymentDate = Value
		End Set
	End Property


	Public Property Quantity() As Double
		Get
			Return mQuantity
		End Get
		Set(ByVal Value As Double)
			mQuantity = Value
		End Set
	End Property

	Public Property Total() As Double
		Get
			Return mTotal
		End Get
		Set(ByVal Value As Double)
			mTotal = Value
		End Set
	End Property

	Public Property DispenserCode() As String
		Get
			Return mDispenserCode
		End Get
		Set(ByVal Value As String)
			mDispenserCode = Value
		End Set
	End Property
	Public Property DispenserLabel() As String
		Get
			Return mDispenserLabel
		End Get
		Set(ByVal Value As String)
			mDispenserLabel = Value
		End Set
	End Property

	Public Property InsuranceCode() As String
		Get
			Return mInsuranceCode
		End Get
		Set(ByVal Value As String)
			mInsuranceCode = Value
		End Set
	End Property
	Public Property InsuranceLabel() As String
		Get
			Return mInsuranceLabel
		End Get
		Set(ByVal Value As String)
			mInsuranceLabel = Value
		End Set
	End Property

	Public Property FundingCode() As String
		Get
			Return mFundingCode
		End Get
		Set(ByVal Value As String)
			mFundingCode = Value
		End Set
	End Property
	Public Property FundingLabel() As String
		Get
			Return mFundingLabel
		End Get
		Set(ByVal Value As String)
			mFundingLabel = Value
		End Set
	End Property


	Public Property DispenseFee() As Double
		Get
			Return mDispenseFee
		End Get
		Set(ByVal Value As Double)
			mDispenseFee = Value
		End Set
	End Property


	Public Property Duration() As Double
		Get
			Return mDuration
		End Get
		Set(ByVal Value As Double)
			mDuration = Value
		End Set
	End Property


	Public Property Comments() As String
		Get
			Return mComments
		End Get
		Set(ByVal Value As String)
			mComments = Value
		End Set
	End Property

End Class
''' <summary>
''' One row of exp_medication. MedicationCode and StartDate are required. EndDate stays at
''' DateTime.MinValue when the column is blank.
''' </summary>
<Serializable()> Public Class CSV_Medication
	Inherits CSV_RecordType

	Private mAvailableMedCode As String = ""
	Private mUnits As Double = Double.MinValue
	Private mStrength As Double = Double.MinValue
	Private mFrequency As String = ""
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

	Public Property ARVCount() As Integer
		Get
			Return mARVCount
		End Get
		Set(ByVal Value As Integer)
			mARVCount = Value
		End Set
	End Property


End Class
''' <summary>
''' All three properties are required. A household income of 0 is accepted; only a blank or "NULL"
''' column throws.
''' </summary>
<Serializable()> Public Class CSV_PovertyLevelAssessment
	Inherits CSV_RecordType

	Private mHouseholdIncome As Double = Double.MinValue
	''' <summary>
	''' Integer.MinValue rather than 0, so that a missing size can be told apart from a supplied
	''' value.
	''' </summary>
	Private mHouseholdSize As Integer = Integer.MinValue
	Private mAssessmentDate As DateTime = DateTime.MinValue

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
''' <summary>
''' One row of exp_pregnancy. Only EstimatedConceptionDate is required, so every other date may stay
''' at DateTime.MinValue.
''' </summary>
<Serializable()> Public Class CSV_Pregnancy
	Inherits CSV_RecordType

	Private mEstimatedConception As DateTime = DateTime.MinValue
	Private mCareDate As DateTime = DateTime.MinValue
	Private mVisits As Integer = Integer.MinValue
	Private mArtCounseled As String = ""
	Private mArtOffered As String = ""
	Private mArtTaken As String = ""
	Private mArtDate As DateTime = DateTime.MinValue
	Private mOutcome As String = ""
	Private mDeliveryDate As DateTime = DateTime.MinValue
	Private mNewbornStatus As String = ""

	Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
		Dim lList As New List(Of String)
		lList.AddRange({"EstimatedConceptionDate"})
		Return lList
	End Function

	Public Overrides Function TableName() As String
		Return "exp_pregnancy"
	End Function

	Public Overrides Function PKFieldName() As String
		Return "prg_pk"
	End Function

	Public Sub New(ByVal pPK As String)
		MyBase.New()
		mPK = pPK

	End Sub

	Public Property EstimatedConceptionDate() As DateTime
		Get
			Return mEstimatedConception
		End Get
		Set(ByVal Value As DateTime)
			mEstimatedConception = Value
		End Set
	End Property

	Public Property CareDate() As DateTime
		Get
			Return mCareDate
		End Get
		Set(ByVal Value As DateTime)
			mCareDate = Value
		End Set
	End Property

	Public Property Visits() As Integer
		Get
			Return mVisits
		End Get
		Set(ByVal Value As Integer)
			mVisits = Value
		End Set
	End Property

	Public Property ArtCounseled() As String
		Get
			Return mArtCounseled
		End Get
		Set(ByVal Value As String)
			mArtCounseled = Value
		End Set
	End Property
	Public Property ArtOffered() As String
		Get
			Return mArtOffered
		End Get
		Set(ByVal Value As String)
			mArtOffered = Value
		End Set
	End Property
	Public Property ArtTaken() As String
		Get
			Return mArtTaken
		End Get
		Set(ByVal Value As String)
			mArtTaken = Value
		End Set
	End Property

	Public Property ArtDate() As DateTime
		Get
			Return mArtDate
		End Get
		Set(ByVal Value As DateTime)
			mArtDate = Value
		End Set
	End Property

	Public Property Outcome() As String
		Get
			Return mOutcome
		End Get
		Set(ByVal Value As String)
			mOutcome = Value
		End Set
	End Property

	Public Property DeliveryDate() As DateTime
		Get
			Return mDeliveryDate
		End Get
		Set(ByVal Value As DateTime)
			mDeliveryDate = Value
		End Set
	End Property

	Public Property NewbornStatus() As String
		Get
			Return mNewbornStatus
		End Get
		Set(ByVal Value As String)
			mNewbornStatus = Value
		End Set
	End Property


End Class
''' <summary>
''' Base for every import record. A column whose name matches a public property is set through that
''' property. Any other column is kept in mFieldList, converted by its declared data type.
''' </summary>
<Serializable()> Public MustInherit Class CSV_RecordType


	Protected mPK As String = ""
	Protected mClientFK As String = ""
	''' <summary>
	''' Stays Nothing until the first generic value is added or GenericValues is called.
	''' </summary>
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
	''' Uses Dictionary.Add, so a second column mapped to the same field name on one record throws
	''' instead of overwriting. Blank numeric input is stored as the MinValue marker, so ValueorNull
	''' later returns DBNull.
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

				DirectCast(mFieldList, Dictionary(Of String, Object)).Add(pFieldName, jHelperMethods.nzStr(pVal, "", False))


		End Select
	End Sub

	''' <summary>
	''' Returns Nothing if no generic value was ever added. GenericValues creates an empty
	''' dictionary instead.
	''' </summary>
	Public Function GetValuesGeneric() As Dictionary(Of String, Object)
		Return mFieldList

	End Function

	Public Function GenericValues() As Dictionary(Of String, Object)
		If IsNothing(mFieldList) Then : mFieldList = New Dictionary(Of String, Object) : End If

		Return mFieldList

	End Function

	''' <summary>
	''' The indexer overwrites an existing entry, unlike AddValueGeneric, which throws on a
	''' duplicate name.
	''' </summary>
	Public Sub SetValue(ByVal FieldName As String, ByVal value As Object)
		GenericValues()(FieldName) = value
	End Sub

	Public Function GetValue(ByVal FieldName As String) As Object
		' An empty name returns Nothing before the lookup. Any other name that was never added
		' throws KeyNotFoundException from the indexer.
		If FieldName = "" Then
			Return Nothing
		Else
			Return ValueorNull(GenericValues()(FieldName))
		End If
	End Function
	''' <summary>
	''' Nothing stays Nothing, not DBNull. The MinValue markers and empty text become DBNull.
	''' Anything else comes back as its string form, so a stored Double of 3.5 is returned as the
	''' text "3.5" in the current culture.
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
''' <summary>
''' One row of exp_service. SubserviceCode and ServiceDate are required.
''' </summary>
<Serializable()> Public Class CSV_Service
	Inherits CSV_RecordType

	Private mSubserviceFK As String = ""
	Private mServiceDate As DateTime = DateTime.MinValue
	Private mQuantity As Double = Double.MinValue
	Private mCost As Double = Double.MinValue
	Private mSubserviceLabel As String = ""
	Private mContractName As String = ""
	Private mCategoryName As String = ""

	Private mCustomFields As ArrayList

	Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
		Dim lList As New List(Of String)
		lList.AddRange({"SubserviceCode", "ServiceDate"})
		Return lList
	End Function

	Public Overrides Function TableName() As String
		Return "exp_service"
	End Function

	Public Overrides Function PKFieldName() As String
		Return "srv_pk"
	End Function

	Public Sub New(ByVal pPK As String)
		MyBase.New()
		mPK = pPK

	End Sub


	Public Property SubserviceCode() As String
		Get
			Return mSubserviceFK
		End Get
		Set(ByVal Value As String)
			mSubserviceFK = Value
		End Set
	End Property

	Public Property ServiceDate() As DateTime
		Get
			Return mServiceDate
		End Get
		Set(ByVal Value As DateTime)
			mServiceDate = Value
		End Set
	End Property

	Public Property Quantity() As Double
		Get
			Return mQuantity
		End Get
		Set(ByVal Value As Double)
			mQuantity = Value
		End Set
	End Property

	Public Property Cost() As Double
		Get
			Return mCost
		End Get
		Set(ByVal Value As Double)
			mCost = Value
		End Set
	End Property

	Public Property SubserviceLabel() As String
		Get
			Return mSubserviceLabel
		End Get
		Set(ByVal Value As String)
			mSubserviceLabel = Value
		End Set
	End Property

	Public Property ContractName() As String
		Get
			' Callers always get "" here, even after ContractName was set to Nothing.
			If IsNothing(mContractName) Then
				mContractName = ""
			End If
			Return mContractName
		End Get
		Set(ByVal Value As String)
			mContractName = Value
		End Set
	End Property

	Public Property CategoryName() As String
		Get
			Return mCategoryName
		End Get
		Set(ByVal Value As String)
			mCategoryName = Value
		End Set
	End Property

End Class
