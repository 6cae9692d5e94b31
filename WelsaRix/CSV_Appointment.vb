''' <summary>
''' Holds one record for the exp_appointment table, keyed by app_pk, with a date, an amount, a
''' comment and key/label pairs for the employee, the sent-to employee and the service. The
''' constructor stores only the key, in the inherited mPK. Everything else arrives through setters
''' that store values unchanged.
''' </summary>
<System.Serializable()> _
Public Class CSV_Appointment
    Inherits CSV_RecordType
    ''' <summary>
    ''' Assigning Nothing to a Date gives Date.MinValue (1 January 0001), which is what an
    ''' appointment that has no date keeps.
    ''' </summary>
    Private mAppointmentDate As Date = Nothing
    ''' <summary>
    ''' Double.MinValue marks an amount that was never set, so it stays distinguishable from a
    ''' genuine 0.
    ''' </summary>
    Private mAmount As Double = Double.MinValue
    Private mComment As String = ""
    Private mEmployeeKey As String = ""
    Private mEmployeeLabel As String = ""
    Private mSentToEmployeeKey As String = ""
    Private mSentToEmployeeLabel As String = ""
    Private mSubserviceKey As String = ""
    Private mSubserviceLabel As String = ""

    Public Overrides Function TableName() As String
        Return "exp_appointment"
    End Function

    Public Overrides Function PKFieldName() As String
        Return "app_pk"
    End Function

    Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
        Dim lstRequired As New List(Of String)
        ' These are property names: the property is called ServiceCode even though its backing
        ' field is mSubserviceKey, and renaming either property breaks the match.
        lstRequired.AddRange({"ServiceCode", "AppointmentDate"})
        Return lstRequired
    End Function

    Public Sub New(ByVal pPK As String)
        mPK = pPK
    End Sub

    Public Property AppointmentDate() As Date
        Get
            Return mAppointmentDate
        End Get
        Set(ByVal value As Date)
            mAppointmentDate = value
        End Set
    End Property

    Public Property Amount() As Double
        Get
            Return mAmount
        End Get
        Set(ByVal value As Double)
            mAmount = value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return mComment
        End Get
        Set(ByVal value As String)
            mComment = value
        End Set
    End Property

    Public Property EmployeeKey() As String
        Get
            Return mEmployeeKey
        End Get
        Set(ByVal value As String)
            mEmployeeKey = value
        End Set
    End Property

    Public Property EmployeeLabel() As String
        Get
            Return mEmployeeLabel
        End Get
        Set(ByVal value As String)
            mEmployeeLabel = value
        End Set
    End Property

    Public Property SentToEmployeeKey() As String
        Get
            Return mSentToEmployeeKey
        End Get
        Set(ByVal value As String)
            mSentToEmployeeKey = value
        End Set
    End Property

    Public Property SentToEmployeeLabel() As String
        Get
            Return mSentToEmployeeLabel
        End Get
        Set(ByVal value As String)
            mSentToEmployeeLabel = value
        End Set
    End Property

    ''' <summary>
    ''' ServiceCode and ServiceLabel read and write the subservice fields. Each key property pairs
    ''' with a label property, and nothing here keeps a key and its label consistent.
    ''' </summary>
    Public Property ServiceCode() As String
        Get
            Return mSubserviceKey
        End Get
        Set(ByVal value As String)
            mSubserviceKey = value
        End Set
    End Property

    Public Property ServiceLabel() As String
        Get
            Return mSubserviceLabel
        End Get
        Set(ByVal value As String)
            mSubserviceLabel = value
        End Set
    End Property
End Class
