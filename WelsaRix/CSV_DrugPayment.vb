''' <summary>
''' One row of exp_drug_payment. Only NDC is required. A blank date or amount is accepted and keeps
''' its MinValue marker.
''' </summary>
<Serializable()> Public Class CSV_DrugPayment
	Inherits CSV_RecordType

	''' <summary>
	''' NDC is required, yet a value of "" is still empty text to ValueorNull in
	''' TDI_AccessDBManager, which turns it into DBNull and leaves the column at its default.
	''' </summary>
	Private mNDC As String = ""
	''' <summary>
	''' DateTime.MinValue marks a blank payment date; ValueorNull maps it to DBNull, so
	''' AddRecordsGeneric writes nothing to that column.
	''' </summary>
	Private mDrugPaymentDate As DateTime = DateTime.MinValue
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
	''' <summary>
	''' Each entry is a property name, not a field name; a new list is built on every call, so a
	''' caller changing it does not affect later calls.
	''' </summary>
	Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
		Dim lList As New List(Of String)
		lList.AddRange({"NDC"})
		Return lList
	End Function

	''' <summary>
	''' PK is read-only, so this constructor is the only public way to set it; AddRecordsGeneric
	''' logs this value when a row fails to build.
	''' </summary>
	Public Sub New(ByVal pPK As String)
		MyBase.New()
		mPK = pPK

	End Sub


	''' <summary>
	''' AddRecordsGeneric reads each mapped property by name through CallByName, so renaming a
	''' property that the field map still names makes that call throw, and the record is logged and
	''' skipped.
	''' </summary>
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
			Return mDrugPaymentDate
		End Get
		Set(ByVal Value As DateTime)
			mDrugPaymentDate = Value
		End Set
	End Property


	''' <summary>
	''' Like Total, DispenseFee and Duration, Quantity stays at Double.MinValue until set; an
	''' entered 0 is written as 0, since only that exact marker becomes DBNull.
	''' </summary>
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
