''' <summary>
''' Holds one enrollment-history record as a serializable object whose values sit in plain property
''' and backing-field pairs. It fits into the CSV_RecordType base by overriding the members that
''' name its export table, its primary-key column and the properties that must be filled. The
''' constructor stores the given key string in mPK, a field the base class supplies.
''' </summary>
<Serializable()> _
Public Class CSV_AdapEnrollmentHistory
    Inherits CSV_RecordType

    Public Overrides Function TableName() As String
        Return "exp_adap_enrollment_history"
    End Function
    Public Overrides Function PKFieldName() As String
        Return "adp_en_hs_pk"
    End Function
    ''' <summary>
    ''' Only StatusCode is listed, so a record with every other property left at its default still
    ''' meets this requirement; a new list is built on each call, so a caller may change it without
    ''' affecting later calls.
    ''' </summary>
    Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
        Dim ret As New List(Of String)
        ret.AddRange(New String() {"StatusCode"})
        Return ret
    End Function
    Sub New(ByVal pPK As String)
        mPK = pPK
    End Sub

    ''' <summary>
    ''' Assigning Nothing to a Date gives DateTime.MinValue, so an unset enrollment date reads as
    ''' that minimum value rather than as a null.
    ''' </summary>
    Private mEnrollmentDate As Date = Nothing
    Public Property EnrollmentDate() As Date
        Get
            Return mEnrollmentDate
        End Get
        Set(ByVal value As Date)
            mEnrollmentDate = value
        End Set
    End Property
    ''' <summary>
    ''' String fields start as empty strings rather than Nothing, so a reader gets "" for any value
    ''' never set.
    ''' </summary>
    Private mStatusCode As String = ""
    Public Property StatusCode() As String
        Get
            Return mStatusCode
        End Get
        Set(ByVal value As String)
            mStatusCode = value
        End Set
    End Property
    Private mStatusLabel As String = ""
    Public Property StatusLabel() As String
        Get
            Return mStatusLabel
        End Get
        Set(ByVal value As String)
            mStatusLabel = value
        End Set
    End Property
    Private mDisenrollCode As String = ""
    Public Property DisenrollCode() As String
        Get
            Return mDisenrollCode
        End Get
        Set(ByVal value As String)
            mDisenrollCode = value
        End Set
    End Property
    Private mDisenrollLabel As String = ""
    Public Property DisenrollLabel() As String
        Get
            Return mDisenrollLabel
        End Get
        Set(ByVal value As String)
            mDisenrollLabel = value
        End Set
    End Property
    Private mOtherDisenrollCode As String = ""
    Public Property OtherDisenrollCode() As String
        Get
            Return mOtherDisenrollCode
        End Get
        Set(ByVal value As String)
            mOtherDisenrollCode = value
        End Set
    End Property
    Private mOtherDisenrollLabel As String = ""
    Public Property OtherDisenrollLabel() As String
        Get
            Return mOtherDisenrollLabel
        End Get
        Set(ByVal value As String)
            mOtherDisenrollLabel = value
        End Set
    End Property

End Class
