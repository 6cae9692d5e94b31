''' <summary>
''' One diagnosis row, exported to exp_diagnosis and keyed by dgn_pk.
''' </summary>
<System.Serializable()> _
Public Class CSV_Diagnosis
    Inherits CSV_RecordType
    Private mDefinitionCode As String = ""
    Private mAssessment As String = ""
    ''' <summary>
    ''' Starts at Date.MinValue until a date is set.
    ''' </summary>
    Private mDiagnosisDate As Date = Nothing
    Private mComment As String = ""
    Private mDefinitionLabel As String = ""

    ''' <summary>
    ''' Builds a new list on each call, so a caller may add to or change it without affecting later
    ''' calls; Assessment, Comment and DiagnosisLabel are left out of it.
    ''' </summary>
    Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
        Dim lstRequired As New List(Of String)
        ' These are property names: DiagnosisCode is backed by mDefinitionCode, and
        ' DiagnosisLabel by mDefinitionLabel.
        lstRequired.AddRange({"DiagnosisCode", "DiagnosisDate"})
        Return lstRequired
    End Function

    ''' <summary>
    ''' Both this and PKFieldName return constants, so every instance reports the same table and key
    ''' column.
    ''' </summary>
    Public Overrides Function TableName() As String
        Return "exp_diagnosis"
    End Function

    Public Overrides Function PKFieldName() As String
        Return "dgn_pk"
    End Function

    ''' <summary>
    ''' Stores only the key in the inherited mPK; every other field keeps its initial value until
    ''' its property is set, so the strings read as empty rather than Nothing.
    ''' </summary>
    Public Sub New(ByVal pPK As String)
        mPK = pPK
    End Sub

    Public Property DiagnosisCode() As String
        Get
            Return mDefinitionCode
        End Get
        Set(ByVal value As String)
            mDefinitionCode = value
        End Set
    End Property

    Public Property Assessment() As String
        Get
            Return mAssessment
        End Get
        Set(ByVal value As String)
            mAssessment = value
        End Set
    End Property

    ''' <summary>
    ''' Date is a value type, so this getter never returns Nothing; an unset date comes back as the
    ''' field's initial value.
    ''' </summary>
    Public Property DiagnosisDate() As Date
        Get
            Return mDiagnosisDate
        End Get
        Set(ByVal value As Date)
            mDiagnosisDate = value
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

    Public Property DiagnosisLabel() As String
        Get
            Return mDefinitionLabel
        End Get
        Set(ByVal value As String)
            mDefinitionLabel = value
        End Set
    End Property
End Class
