''' <summary>
''' One row of exp_immunization. The required names are property names, and ImmunizationCode is
''' backed by mDefinitionCode.
''' </summary>
<Serializable()> Public Class CSV_Immunization
	Inherits CSV_RecordType

	Private mDefinitionCode As String = ""
	''' <summary>
	''' Received and Immunity are kept as the text given; nothing here checks them against a list of
	''' allowed values.
	''' </summary>
	Private mReceived As String = ""
	''' <summary>
	''' ImmunizationDate is required, so a parsed date is expected to replace this DateTime.MinValue
	''' default before the record is written.
	''' </summary>
	Private mImmunizationDate As DateTime = DateTime.MinValue
	Private mImmunity As String = ""
	''' <summary>
	''' Backs ImmunizationLabel; a blank label stays "" and ValueorNull turns it into DBNull,
	''' leaving the column at its default.
	''' </summary>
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
