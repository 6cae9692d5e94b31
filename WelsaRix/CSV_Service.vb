''' <summary>
''' One row of exp_service. SubserviceCode and ServiceDate are required.
''' </summary>
<Serializable()> Public Class CSV_Service
	Inherits CSV_RecordType

	''' <summary>
	''' Backs SubserviceCode, a required property; the field name ends in FK while the property ends
	''' in Code, and only the property name is used by CallByName.
	''' </summary>
	Private mSubserviceFK As String = ""
	Private mServiceDate As DateTime = DateTime.MinValue
	''' <summary>
	''' Quantity and Cost use Double.MinValue as the blank marker, so a cost of 0 is written as 0
	''' and only an unset cost is left as DBNull.
	''' </summary>
	Private mQuantity As Double = Double.MinValue
	Private mCost As Double = Double.MinValue
	Private mSubserviceLabel As String = ""
	''' <summary>
	''' Can become Nothing through the setter; the getter then replaces it with "", which
	''' ValueorNull in turn makes DBNull.
	''' </summary>
	Private mContractName As String = ""
	Private mCategoryName As String = ""

	Private mCustomFields As ArrayList

	''' <summary>
	''' Both entries are property names; Quantity, Cost and the label fields are optional and may
	''' stay at their defaults.
	''' </summary>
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
