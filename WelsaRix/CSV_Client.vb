''' <summary>
''' Used as an expected object for deserializing the appropriate CSV file data.
''' </summary>
<System.Serializable()> _
Public Class CSV_Client
    Inherits CSV_RecordType
    ''' <summary>
    ''' Both the full constructor and the setter store this in uppercase. The full constructor turns
    ''' an empty suffix into "U", but the one-argument constructor leaves it as "", so URNSuffix
    ''' depends on how the object was built.
    ''' </summary>
    Private mURNSuffix As String = "" ' exp. "J"
    Private mEURN As String = "" ' exp. "tYs675dGfd="
    ''' <summary>
    ''' ClientID exposes this field. Equals ignores it, so two records with different IDs can still
    ''' be equal.
    ''' </summary>
    Private mclientID As String = "" ' maps to clientID in UI. exp. "abc123"
    Private mLastName As String = "" ' exp "Smith"
    Private mFirstName As String = "" 'exp. "Jill"
    Private mMiddleName As String = "" ' exp. "Sue"
    Private mStreet As String = "" ' exp. "123 Main St."
    Private mCity As String = "" ' exp. "Atlanta"
    Private mState As String = "" ' exp. "GA"
    Private mCounty As String = "" ' exp. "Fulton"
    Private mZipCode As String = "" ' exp. "30030"
    Private mPhone As String = "" ' exp. "404-555-1212"
    ''' <summary>
    ''' This field has no initializer, so it starts at Date.MinValue, like the date fields set to
    ''' Nothing; URNFieldsComplete treats that value as a missing birth date.
    ''' </summary>
    Private mDateOfBirth As Date ' exp. "09/15/1970" - 17 chars
    Private mGender As String = "" ' exp. "M"
    ''' <summary>
    ''' Assigning Nothing to a Boolean yields False, so these race flags and the estimated-date
    ''' flags below start False, just like the risk flags that have no initializer.
    ''' </summary>
    Private mRaceWhite As Boolean = Nothing
    Private mRaceBlack As Boolean = Nothing
    Private mRaceAsian As Boolean = Nothing
    Private mRacePacific As Boolean = Nothing
    Private mRaceIndian As Boolean = Nothing
    Private mRaceOther As Boolean = Nothing
    Private mRaceUnknown As Boolean = Nothing
    Private mHispanicEthnicity As String = "" ' exp. "Yes"
    Private mRiskMSM As Boolean
    Private mRiskIDU As Boolean
    Private mRiskHetero As Boolean
    Private mRiskHemo As Boolean
    Private mRiskPerinatal As Boolean
    Private mRiskTransfusion As Boolean
    Private mRiskOther As Boolean
    Private mRiskOtherDescription As String = "" ' exp. "lorem ipsum" - 100 chars
    Private mRiskUnknown As Boolean
    Private mVitalStatus As String = "" ' exp. "Alive"
    Private mDateofDeath As Date = Nothing ' exp. 09/15/1980 - 17 chars
    Private mEnrollmentStatus As String = "" ' exp. "Status1"
    Private mEnrollmentDate As Date = Nothing ' exp. "10//03/1990" - 17 chars
    Private mDateCaseClosed As Date = Nothing ' exp. "10//03/1990" - 17 chars
    Private mHIVStatus As String = "" ' exp. "Positive"
    Private mHIVDate As Date = Nothing ' exp. "09//10/1988" - 17 chars
    Private mHIVDateEstimated As Boolean = Nothing
    Private mAIDSDate As Date = Nothing ' exp. "03/10/1990" - 17 chars
    Private mAIDSDateEstimated As Boolean = Nothing
    Private mFirstARTDate As Date = Nothing ' exp. "09/03/1998" - 17 chars
    Private mPreARTReason As String = "" ' exp. "lorem ipsum" - 100 chars??
    Private mMedAllergies As String = "" ' exp. "lorem ipsum" - 50 chars
    Private mNotes As String = "" ' exp. "lorem ipsum" - 1000 char
    ''' <summary>
    ''' This is filled only by the full constructor's last optional argument or by the EncryptedUCI
    ''' setter, and it takes no part in Equals.
    ''' </summary>
    Private mEUCI As String = "" ' Encrypted UCI used for de-duplication from client search form
    ''' <summary>
    ''' The full constructor has no parameter for this field, so it stays Date.MinValue unless the
    ''' ADAPAppDate setter is called.
    ''' </summary>
    Private mADAPAppDate As Date = Nothing ' Field exists in UI, but is not included in URN creation
    Private mDOBEstimated As Boolean = Nothing ' Does not appear in UI
    ''' <summary>
    ''' This is set from the full constructor's optional URNBase argument, which defaults to "", and
    ''' it is stored without any check on its length.
    ''' </summary>
    Private mURNBase As String = "" ' exp. 2 characters starting at beginning of URN

    Public Overrides Function TableName() As String
        Return "exp_client"
    End Function

    Public Overrides Function PKFieldName() As String
        Return "cln_pk"
    End Function

    ''' <summary>
    ''' These are property names, so the birth date appears as DOB rather than the mDateOfBirth
    ''' field. URNFieldsComplete also demands first and last name, which this list does not require.
    ''' </summary>
    Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
        Dim lstRequired As New List(Of String)
        lstRequired.AddRange({"DOB", "Gender"})
        Return lstRequired
    End Function

    ' PK is required, but we don't want the calling method to add it to CSVData, because it
    ' exists in the target db, not the CSV file.
    Public Sub New(ByVal pPK As String)
        ' Only the key is set, and every other field keeps its initializer, including an empty URN
        ' suffix rather than the "U" the full constructor gives.
        mPK = pPK
    End Sub

    ''' <summary>
    ''' Copies each argument into its field in parameter order, and strings are kept exactly as
    ''' given. URNBase and pEncryptedUCI are optional and default to "", and the ADAP application
    ''' date is not among the parameters.
    ''' </summary>
    Public Sub New(ByVal pPK As String, ByVal pURNSuffix As String, ByVal pEURN As String, ByVal pclientID As String, ByVal pLastName As String,
                  ByVal pFirstName As String, ByVal pMiddleName As String, ByVal pStreet As String, ByVal pCity As String, ByVal pState As String,
                  ByVal pCounty As String, ByVal pZipCode As String, ByVal pPhone As String, ByVal pDateOfBirth As Date, ByVal pGender As String,
                  ByVal pRaceWhite As Boolean, ByVal pRaceBlack As Boolean, ByVal pRaceAsian As Boolean, ByVal pRacePacific As Boolean, ByVal pRaceIndian As Boolean, ByVal pRaceOther As Boolean, ByVal pRaceUnknown As Boolean,
                  ByVal pHispanicEthnicity As String, ByVal pRiskMSM As Boolean, ByVal pRiskIDU As Boolean, ByVal pRiskHetero As Boolean, ByVal pRiskHemo As Boolean,
                  ByVal pRiskPerinatal As Boolean, ByVal pRiskTransfusion As Boolean, ByVal pRiskOther As Boolean, ByVal pRiskOtherDescription As String, ByVal pRiskUnknown As Boolean, ByVal pVitalStatus As String, ByVal pDateofDeath As Date,
                  ByVal pEnrollmentStatus As String, ByVal pEnrollmentDate As Date, ByVal pDateCaseClosed As Date, ByVal pHIVStatus As String, ByVal pHIVDate As Date, ByVal pHIVDateEstimated As Boolean, ByVal pAIDSDate As Date, ByVal pAIDSDateEstimated As Boolean, ByVal pFirstARTDate As Date, ByVal pPreARTReason As String,
                  ByVal pMedAllergies As String, ByVal pNotes As String,
                  ByVal pDOBEstimated As Boolean, Optional ByVal URNBase As String = "", Optional ByVal pEncryptedUCI As String = "")
        mPK = pPK
        ' The VB string = operator treats Nothing as equal to "", so both Nothing and "" become
        ' "U". Any other suffix is uppercased, so "j" becomes "J".
        If pURNSuffix = "" Then
            mURNSuffix = "U"
        Else : mURNSuffix = pURNSuffix.ToUpper()
        End If
        mEURN = pEURN
        mclientID = pclientID
        mLastName = pLastName
        mFirstName = pFirstName
        mMiddleName = pMiddleName
        mStreet = pStreet
        mCity = pCity
        mState = pState
        mCounty = pCounty
        mZipCode = pZipCode
        mPhone = pPhone
        ' Each date argument is passed through nzDate and each race, risk and DOB-estimated flag
        ' through nzBool with False, and the results are what the fields hold.
        mDateOfBirth = nzDate(pDateOfBirth)
        mGender = pGender
        mRaceWhite = nzBool(pRaceWhite, False)
        mRaceBlack = nzBool(pRaceBlack, False)
        mRaceAsian = nzBool(pRaceAsian, False)
        mRacePacific = nzBool(pRacePacific, False)
        mRaceIndian = nzBool(pRaceIndian, False)
        mRaceOther = nzBool(pRaceOther, False)
        mRaceUnknown = nzBool(pRaceUnknown, False)
        mHispanicEthnicity = pHispanicEthnicity
        mRiskMSM = nzBool(pRiskMSM, False)
        mRiskIDU = nzBool(pRiskIDU, False)
        mRiskHetero = nzBool(pRiskHetero, False)
        mRiskHemo = nzBool(pRiskHemo, False)
        mRiskPerinatal = nzBool(pRiskPerinatal, False)
        mRiskTransfusion = nzBool(pRiskTransfusion, False)
        mRiskOther = nzBool(pRiskOther, False)
        mRiskOtherDescription = pRiskOtherDescription
        mRiskUnknown = nzBool(pRiskUnknown, False)
        mVitalStatus = pVitalStatus
        mDateofDeath = nzDate(pDateofDeath)
        mEnrollmentStatus = pEnrollmentStatus
        mEnrollmentDate = nzDate(pEnrollmentDate)
        mDateCaseClosed = nzDate(pDateCaseClosed)
        mHIVStatus = pHIVStatus
        mHIVDate = nzDate(pHIVDate)
        ' Unlike the other Boolean arguments, the two date-estimated flags skip nzBool and are
        ' stored exactly as passed.
        mHIVDateEstimated = pHIVDateEstimated
        mAIDSDate = nzDate(pAIDSDate)
        mAIDSDateEstimated = pAIDSDateEstimated
        mFirstARTDate = nzDate(pFirstARTDate)
        mPreARTReason = pPreARTReason
        mMedAllergies = pMedAllergies
        mNotes = pNotes
        mDOBEstimated = nzBool(pDOBEstimated, False)
        mURNBase = URNBase
        mEUCI = pEncryptedUCI
    End Sub

    ''' <summary>
    ''' Returns True only when first name, last name and gender are non-empty and DOB differs from
    ''' Date.MinValue. A Nothing name counts as empty, because &lt;&gt; treats Nothing as "". For
    ''' example, Jill Smith, born 15 Sep 1970, gender "F", gives True, but the same client built
    ''' with the one-argument constructor gives False because its names are empty. AndAlso stops at
    ''' the first check that fails. These are the same four values that Equals compares.
    ''' </summary>
    Public Function URNFieldsComplete() As Boolean
        Return FirstName <> "" AndAlso
            LastName <> "" AndAlso
            DOB <> Nothing AndAlso
            Gender <> ""
    End Function

    Public Property URNSuffix() As String
        Get
            ' Uppercasing in both the getter and the setter keeps the suffix uppercase however it
            ' was stored. The setter needs a non-Nothing value, because ToUpper is called on it.
            Return mURNSuffix.ToUpper
        End Get
        Set(ByVal value As String)
            mURNSuffix = value.ToUpper
        End Set
    End Property

    ''' <summary>
    ''' Holds whatever string is assigned; no encoding or decoding happens in this class.
    ''' </summary>
    Public Property EURN() As String
        Get
            Return mEURN
        End Get

        Set(ByVal value As String)
            mEURN = value
        End Set
    End Property

    ''' <summary>
    ''' This backs mEUCI; Equals and URNFieldsComplete ignore it.
    ''' </summary>
    Public Property EncryptedUCI() As String
        Get
            Return mEUCI
        End Get

        Set(ByVal value As String)
            mEUCI = value
        End Set
    End Property

    Public Property ClientID() As String
        Get
            Return mclientID
        End Get

        Set(ByVal value As String)
            mclientID = value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return mLastName
        End Get

        Set(ByVal value As String)
            mLastName = value
        End Set
    End Property

    Public Property FirstName() As String
        Get
            Return mFirstName
        End Get

        Set(ByVal value As String)
            mFirstName = value
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return mMiddleName
        End Get

        Set(ByVal value As String)
            mMiddleName = value
        End Set
    End Property

    Public Property Street() As String
        Get
            Return mStreet
        End Get

        Set(ByVal value As String)
            mStreet = value
        End Set
    End Property

    Public Property City() As String
        Get
            Return mCity
        End Get

        Set(ByVal value As String)
            mCity = value
        End Set
    End Property

    Public Property State() As String
        Get
            Return mState
        End Get

        Set(ByVal value As String)
            mState = value
        End Set
    End Property

    Public Property County() As String
        Get
            Return mCounty
        End Get

        Set(ByVal value As String)
            mCounty = value
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return mZipCode
        End Get

        Set(ByVal value As String)
            mZipCode = value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return mPhone
        End Get

        Set(ByVal value As String)
            mPhone = value
        End Set
    End Property

    ''' <summary>
    ''' DOB is the property name that RequiredProperties, URNFieldsComplete and Equals rely on, and
    ''' it reads and writes mDateOfBirth.
    ''' </summary>
    Public Property DOB() As Date
        Get
            Return mDateOfBirth
        End Get

        Set(ByVal value As Date)
            mDateOfBirth = value
        End Set
    End Property

    ''' <summary>
    ''' Gender is stored as given, with no case change, unlike URNSuffix; both URNFieldsComplete and
    ''' Equals read it.
    ''' </summary>
    Public Property Gender() As String
        Get
            Return mGender
        End Get

        Set(ByVal value As String)
            mGender = value
        End Set
    End Property

    ''' <summary>
    ''' The race flags are independent, so several of them, or RaceUnknown together with another,
    ''' can be True at once.
    ''' </summary>
    Public Property RaceWhite() As Boolean
        Get
            Return mRaceWhite
        End Get

        Set(ByVal value As Boolean)
            mRaceWhite = value
        End Set
    End Property

    Public Property RaceBlack() As Boolean
        Get
            Return mRaceBlack
        End Get

        Set(ByVal value As Boolean)
            mRaceBlack = value
        End Set
    End Property

    Public Property RaceAsian() As Boolean
        Get
            Return mRaceAsian
        End Get

        Set(ByVal value As Boolean)
            mRaceAsian = value
        End Set
    End Property

    Public Property RacePacific() As Boolean
        Get
            Return mRacePacific
        End Get

        Set(ByVal value As Boolean)
            mRacePacific = value
        End Set
    End Property

    Public Property RaceIndian() As Boolean
        Get
            Return mRaceIndian
        End Get

        Set(ByVal value As Boolean)
            mRaceIndian = value
        End Set
    End Property

    Public Property RaceOther() As Boolean
        Get
            Return mRaceOther
        End Get

        Set(ByVal value As Boolean)
            mRaceOther = value
        End Set
    End Property

    Public Property RaceUnknown() As Boolean
        Get
            Return mRaceUnknown
        End Get

        Set(ByVal value As Boolean)
            mRaceUnknown = value
        End Set
    End Property

    Public Property HispanicEthnicity() As String
        Get
            Return mHispanicEthnicity
        End Get

        Set(ByVal value As String)
            mHispanicEthnicity = value
        End Set
    End Property

    ''' <summary>
    ''' The risk flags are likewise independent, and RiskUnknown does not clear the others.
    ''' </summary>
    Public Property RiskMSM() As Boolean
        Get
            Return mRiskMSM
        End Get

        Set(ByVal value As Boolean)
            mRiskMSM = value
        End Set
    End Property

    Public Property RiskIDU() As Boolean
        Get
            Return mRiskIDU
        End Get

        Set(ByVal value As Boolean)
            mRiskIDU = value
        End Set
    End Property

    Public Property RiskHetero() As Boolean
        Get
            Return mRiskHetero
        End Get

        Set(ByVal value As Boolean)
            mRiskHetero = value
        End Set
    End Property

    Public Property RiskHemo() As Boolean
        Get
            Return mRiskHemo
        End Get

        Set(ByVal value As Boolean)
            mRiskHemo = value
        End Set
    End Property

    Public Property RiskPerinatal() As Boolean
        Get
            Return mRiskPerinatal
        End Get

        Set(ByVal value As Boolean)
            mRiskPerinatal = value
        End Set
    End Property

    Public Property RiskTransfusion() As Boolean
        Get
            Return mRiskTransfusion
        End Get

        Set(ByVal value As Boolean)
            mRiskTransfusion = value
        End Set
    End Property

    Public Property RiskOther() As Boolean
        Get
            Return mRiskOther
        End Get

        Set(ByVal value As Boolean)
            mRiskOther = value
        End Set
    End Property

    ''' <summary>
    ''' This is kept independently of RiskOther, so a description can be present while RiskOther is
    ''' False.
    ''' </summary>
    Public Property RiskOtherDescription() As String
        Get
            Return mRiskOtherDescription
        End Get

        Set(ByVal value As String)
            mRiskOtherDescription = value
        End Set
    End Property

    Public Property RiskUnknown() As Boolean
        Get
            Return mRiskUnknown
        End Get

        Set(ByVal value As Boolean)
            mRiskUnknown = value
        End Set
    End Property

    Public Property VitalStatus() As String
        Get
            Return mVitalStatus
        End Get

        Set(ByVal value As String)
            mVitalStatus = value
        End Set
    End Property

    ''' <summary>
    ''' An unknown date of death holds Date.MinValue, and nothing here relates this date to
    ''' VitalStatus.
    ''' </summary>
    Public Property DateOfDeath() As Date
        Get
            Return mDateofDeath
        End Get

        Set(ByVal value As Date)
            mDateofDeath = value
        End Set
    End Property

    Public Property EnrollmentStatus() As String
        Get
            Return mEnrollmentStatus
        End Get

        Set(ByVal value As String)
            mEnrollmentStatus = value
        End Set
    End Property

    Public Property EnrollmentDate() As Date
        Get
            Return mEnrollmentDate
        End Get

        Set(ByVal value As Date)
            mEnrollmentDate = value
        End Set
    End Property

    ''' <summary>
    ''' There is no ordering check between the enrollment date and the case-closed date, so a case
    ''' can close before it opens.
    ''' </summary>
    Public Property DateCaseClosed() As Date
        Get
            Return mDateCaseClosed
        End Get

        Set(ByVal value As Date)
            mDateCaseClosed = value
        End Set
    End Property

    Public Property HIVStatus() As String
        Get
            Return mHIVStatus
        End Get

        Set(ByVal value As String)
            mHIVStatus = value
        End Set
    End Property

    Public Property HIVDate() As Date
        Get
            Return mHIVDate
        End Get

        Set(ByVal value As Date)
            mHIVDate = value
        End Set
    End Property

    Public Property HIVDateEstimated() As Boolean
        Get
            Return mHIVDateEstimated
        End Get

        Set(ByVal value As Boolean)
            mHIVDateEstimated = value
        End Set
    End Property

    Public Property AIDSDate() As Date
        Get
            Return mAIDSDate
        End Get

        Set(ByVal value As Date)
            mAIDSDate = value
        End Set
    End Property

    Public Property AIDSDateEstimated() As Boolean
        Get
            Return mAIDSDateEstimated
        End Get

        Set(ByVal value As Boolean)
            mAIDSDateEstimated = value
        End Set
    End Property

    Public Property FirstARTDate() As Date
        Get
            Return mFirstARTDate
        End Get

        Set(ByVal value As Date)
            mFirstARTDate = value
        End Set
    End Property

    Public Property PreARTReason() As String
        Get
            Return mPreARTReason
        End Get

        Set(ByVal value As String)
            mPreARTReason = value
        End Set
    End Property

    Public Property MedAllergies() As String
        Get
            Return mMedAllergies
        End Get

        Set(ByVal value As String)
            mMedAllergies = value
        End Set
    End Property

    Public Property Notes() As String
        Get
            Return mNotes
        End Get

        Set(ByVal value As String)
            mNotes = value
        End Set
    End Property

    ''' <summary>
    ''' This flag is stored but read by neither URNFieldsComplete nor Equals.
    ''' </summary>
    Public Property DOBEstimated() As Boolean
        Get
            Return mDOBEstimated
        End Get

        Set(ByVal value As Boolean)
            mDOBEstimated = value
        End Set
    End Property

    ''' <summary>
    ''' The value is returned as stored, with no trimming or case change.
    ''' </summary>
    Public Property URNBase() As String
        Get
            Return mURNBase
        End Get

        Set(ByVal value As String)
            mURNBase = value
        End Set
    End Property

    Public Property ADAPAppDate() As Date
        Get
            Return mADAPAppDate
        End Get

        Set(ByVal value As Date)
            mADAPAppDate = value
        End Set
    End Property

    ''' <summary>
    ''' Equality requires exactly the same runtime type, so a subclass instance never equals a
    ''' CSV_Client, and a Nothing argument returns False before any cast. Only first name, last
    ''' name, DOB and gender are then compared. The key, client ID, EURN and every other field are
    ''' ignored, so two records for Jill Smith, born 15 Sep 1970, gender "F", with different keys
    ''' are equal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        If IsNothing(obj) OrElse Not Me.GetType.Equals(obj.GetType) Then Return False
        ' The type test above means this cast cannot fail.
        Dim clnToCompare As CSV_Client = DirectCast(obj, CSV_Client)
        ' The string = operator treats Nothing and "" alike, so a name left Nothing on one side
        ' and empty on the other still matches.
        Return FirstName = clnToCompare.FirstName AndAlso
                LastName = clnToCompare.LastName AndAlso
                DOB = clnToCompare.DOB AndAlso
                Gender = clnToCompare.Gender
    End Function

End Class
