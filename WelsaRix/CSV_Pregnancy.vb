''' <summary>
''' One row of exp_pregnancy. Only EstimatedConceptionDate is required, so every other date may stay
''' at DateTime.MinValue.
''' </summary>
<Serializable()> Public Class CSV_Pregnancy
	Inherits CSV_RecordType

	''' <summary>
	''' Backs EstimatedConceptionDate; the field name drops the word Date, so RequiredProperties and
	''' the field map must use the property name, not this one.
	''' </summary>
	Private mEstimatedConception As DateTime = DateTime.MinValue
	Private mCareDate As DateTime = DateTime.MinValue
	''' <summary>
	''' Integer.MinValue marks no visit count, so a recorded 0 visits is written as 0 while a blank
	''' count becomes DBNull.
	''' </summary>
	Private mVisits As Integer = Integer.MinValue
	''' <summary>
	''' ArtCounseled, ArtOffered and ArtTaken are stored as the text given; an empty string becomes
	''' DBNull on write, so those columns keep their defaults.
	''' </summary>
	Private mArtCounseled As String = ""
	Private mArtOffered As String = ""
	Private mArtTaken As String = ""
	Private mArtDate As DateTime = DateTime.MinValue
	''' <summary>
	''' Outcome and NewbornStatus are free text with no check against DeliveryDate; a delivery date
	''' may be set with no outcome, or the reverse.
	''' </summary>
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

	''' <summary>
	''' PK is read-only, so this is the only place the record's key is set; AddRecordsGeneric uses
	''' it in its error log.
	''' </summary>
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
