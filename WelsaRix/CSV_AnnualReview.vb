''' <summary>
''' Holds one record for the exp_annual_review table as typed properties, and tells the
''' CSV_RecordType base which table, key column and required property names belong to it. An
''' instance is built with its key, which the constructor stores in the inherited mPK. It is then
''' filled through the property setters, and every setter except Year stores its value unchanged.
''' Year is normalised on the way in, so a full date string is reduced to its year. The two numeric
''' fields start at MinValue sentinels, and the string fields start empty.
''' </summary>
<System.Serializable()> _
Public Class CSV_AnnualReview
    Inherits CSV_RecordType
    Private mClientImportFK As String = ""
    Private mYear As String = ""
    ''' <summary>
    ''' Integer.MinValue marks a size that was never set, so a household of 0 stays distinguishable
    ''' from a missing value.
    ''' </summary>
    Private mHouseholdSize As Integer = Integer.MinValue
    ''' <summary>
    ''' The same sentinel rule applies to income: it holds Double.MinValue, not 0.0, until the
    ''' setter runs, and the setter has no range check that would stop the sentinel or a negative
    ''' number being assigned.
    ''' </summary>
    Private mHouseholdIncome As Double = Double.MinValue
    Private mHousingArrangement As String = ""
    Private mInsuranceType As String = ""
    Private mMedicalCare As String = ""
    ''' <summary>
    ''' The Q1 to Q4 fields in this group and the three groups below are free strings; nothing here
    ''' checks their content or ties one answer to another.
    ''' </summary>
    Private mSubstanceHistoryQ1 As String = ""
    Private mSubstanceHistoryQ2 As String = ""
    Private mSubstanceHistoryQ3 As String = ""
    Private mSubstanceHistoryQ4 As String = ""
    Private mSubstanceTreatmentQ1 As String = ""
    Private mSubstanceTreatmentQ2 As String = ""
    Private mSubstanceTreatmentQ3 As String = ""
    Private mSubstanceTreatmentQ4 As String = ""
    Private mMentalHistoryQ1 As String = ""
    Private mMentalHistoryQ2 As String = ""
    Private mMentalHistoryQ3 As String = ""
    Private mMentalHistoryQ4 As String = ""
    Private mMentalTreatmentQ1 As String = ""
    Private mMentalTreatmentQ2 As String = ""
    Private mMentalTreatmentQ3 As String = ""
    Private mMentalTreatmentQ4 As String = ""
    ''' <summary>
    ''' The seven insurance flags are independent Booleans that start False; nothing here stops
    ''' NoInsurance and PrivateInsurance from both being True, and the InsuranceType string is kept
    ''' apart from them.
    ''' </summary>
    Private mPrivateInsurance As Boolean = False
    Private mMedicareInsurance As Boolean = False
    Private mMedicaidInsurance As Boolean = False
    Private mOtherPublicInsurance As Boolean = False
    Private mNoInsurance As Boolean = False
    Private mOtherInsurance As Boolean = False
    Private mUnknownInsurance As Boolean = False
    Private mOtherSpecifyInsurance As String = ""
    Private mMentalHealthScreening As String = ""
    Private mSubstanceAbuseScreening As String = ""
    Private mHIVCounseledYesNo As Boolean = False
    Private mCounseledBy As String = ""

    ''' <summary>
    ''' Returns property names, not field or column names, so the single entry must spell the Year
    ''' property exactly. A new list is built on each call, so a caller that adds to it changes only
    ''' its own copy.
    ''' </summary>
    Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
        Dim lstRequired As New List(Of String)
        lstRequired.AddRange({"Year"})
        Return lstRequired
    End Function

    Public Overrides Function TableName() As String
        ' These literals are the only place this type names its table; TableName and PKFieldName
        ' must stay consistent with each other for the same record.
        Return "exp_annual_review"
    End Function

    Public Overrides Function PKFieldName() As String
        Return "ann_rv_pk"
    End Function

    ''' <summary>
    ''' This is the only constructor, so every instance carries a key from the start; the key goes
    ''' into mPK, inherited from CSV_RecordType, and no field declared here is touched.
    ''' </summary>
    Public Sub New(ByVal pPK As String)
        mPK = pPK
    End Sub

    Public Property Year() As String
        Get
            Return mYear
        End Get
        Set(ByVal value As String)
            ' A string longer than four characters is treated as a date and reduced to its year:
            ' "03/15/2012" parses and is stored as "2012". Strings of four or fewer characters,
            ' such as "2012" or "12", pass straight through. The value must not be Nothing,
            ' because .Length is read first.
            If value.Length > 4 Then
                Try
                    ' Date.Parse follows the current culture, so whether a given date string
                    ' parses, and which year it yields, depends on the machine's regional
                    ' settings.
                    mYear = Date.Parse(value).Year.ToString()
                Catch ex As Exception
                    ' Catching every exception keeps an unparseable long value instead of
                    ' rejecting it, so "unknown" is stored as it stands and Year can hold text
                    ' that is not a year.
                    mYear = value
                End Try
            Else : mYear = value
            End If
        End Set
    End Property
    Public Property HouseholdSize() As Integer
        Get
            Return mHouseholdSize
        End Get
        Set(ByVal value As Integer)
            mHouseholdSize = value
        End Set
    End Property
    Public Property HouseholdIncome() As Double
        Get
            Return mHouseholdIncome
        End Get
        Set(ByVal value As Double)
            mHouseholdIncome = value
        End Set
    End Property
    Public Property HousingArrangement() As String
        Get
            Return mHousingArrangement
        End Get
        Set(ByVal value As String)
            mHousingArrangement = value
        End Set
    End Property
    Public Property InsuranceType() As String
        Get
            Return mInsuranceType
        End Get
        Set(ByVal value As String)
            mInsuranceType = value
        End Set
    End Property
    Public Property MedicalCare() As String
        Get
            Return mMedicalCare
        End Get
        Set(ByVal value As String)
            mMedicalCare = value
        End Set
    End Property
    Public Property SubstanceHistoryQ1() As String
        Get
            Return mSubstanceHistoryQ1
        End Get
        Set(ByVal value As String)
            mSubstanceHistoryQ1 = value
        End Set
    End Property
    Public Property SubstanceHistoryQ2() As String
        Get
            Return mSubstanceHistoryQ2
        End Get
        Set(ByVal value As String)
            mSubstanceHistoryQ2 = value
        End Set
    End Property
    Public Property SubstanceHistoryQ3() As String
        Get
            Return mSubstanceHistoryQ3
        End Get
        Set(ByVal value As String)
            mSubstanceHistoryQ3 = value
        End Set
    End Property
    Public Property SubstanceHistoryQ4() As String
        Get
            Return mSubstanceHistoryQ4
        End Get
        Set(ByVal value As String)
            mSubstanceHistoryQ4 = value
        End Set
    End Property
    Public Property SubstanceTreatmentQ1() As String
        Get
            Return mSubstanceTreatmentQ1
        End Get
        Set(ByVal value As String)
            mSubstanceTreatmentQ1 = value
        End Set
    End Property
    Public Property SubstanceTreatmentQ2() As String
        Get
            Return mSubstanceTreatmentQ2
        End Get
        Set(ByVal value As String)
            mSubstanceTreatmentQ2 = value
        End Set
    End Property
    Public Property SubstanceTreatmentQ3() As String
        Get
            Return mSubstanceTreatmentQ3
        End Get
        Set(ByVal value As String)
            mSubstanceTreatmentQ3 = value
        End Set
    End Property
    Public Property SubstanceTreatmentQ4() As String
        Get
            Return mSubstanceTreatmentQ4
        End Get
        Set(ByVal value As String)
            mSubstanceTreatmentQ4 = value
        End Set
    End Property
    Public Property MentalHistoryQ1() As String
        Get
            Return mMentalHistoryQ1
        End Get
        Set(ByVal value As String)
            mMentalHistoryQ1 = value
        End Set
    End Property
    Public Property MentalHistoryQ2() As String
        Get
            Return mMentalHistoryQ2
        End Get
        Set(ByVal value As String)
            mMentalHistoryQ2 = value
        End Set
    End Property
    Public Property MentalHistoryQ3() As String
        Get
            Return mMentalHistoryQ3
        End Get
        Set(ByVal value As String)
            mMentalHistoryQ3 = value
        End Set
    End Property
    Public Property MentalHistoryQ4() As String
        Get
            Return mMentalHistoryQ4
        End Get
        Set(ByVal value As String)
            mMentalHistoryQ4 = value
        End Set
    End Property
    Public Property MentalTreatmentQ1() As String
        Get
            Return mMentalTreatmentQ1
        End Get
        Set(ByVal value As String)
            mMentalTreatmentQ1 = value
        End Set
    End Property
    Public Property MentalTreatmentQ2() As String
        Get
            Return mMentalTreatmentQ2
        End Get
        Set(ByVal value As String)
            mMentalTreatmentQ2 = value
        End Set
    End Property
    Public Property MentalTreatmentQ3() As String
        Get
            Return mMentalTreatmentQ3
        End Get
        Set(ByVal value As String)
            mMentalTreatmentQ3 = value
        End Set
    End Property
    Public Property MentalTreatmentQ4() As String
        Get
            Return mMentalTreatmentQ4
        End Get
        Set(ByVal value As String)
            mMentalTreatmentQ4 = value
        End Set
    End Property

    Public Property PrivateInsurance() As Boolean
        Get
            Return mPrivateInsurance
        End Get
        Set(ByVal value As Boolean)
            mPrivateInsurance = value
        End Set
    End Property
    Public Property MedicareInsurance() As Boolean
        Get
            Return mMedicareInsurance
        End Get
        Set(ByVal value As Boolean)
            mMedicareInsurance = value
        End Set
    End Property
    Public Property MedicaidInsurance() As Boolean
        Get
            Return mMedicaidInsurance
        End Get
        Set(ByVal value As Boolean)
            mMedicaidInsurance = value
        End Set
    End Property
    Public Property OtherPublicInsurance() As Boolean
        Get
            Return mOtherPublicInsurance
        End Get
        Set(ByVal value As Boolean)
            mOtherPublicInsurance = value
        End Set
    End Property
    Public Property NoInsurance() As Boolean
        Get
            Return mNoInsurance
        End Get
        Set(ByVal value As Boolean)
            mNoInsurance = value
        End Set
    End Property
    Public Property OtherInsurance() As Boolean
        Get
            Return mOtherInsurance
        End Get
        Set(ByVal value As Boolean)
            mOtherInsurance = value
        End Set
    End Property
    Public Property UnknownInsurance() As Boolean
        Get
            Return mUnknownInsurance
        End Get
        Set(ByVal value As Boolean)
            mUnknownInsurance = value
        End Set
    End Property
    ''' <summary>
    ''' The property name OtherInsuranceSpecify differs from its field mOtherSpecifyInsurance, so
    ''' anything that matches by name, as the RequiredProperties list does, must use the property
    ''' name.
    ''' </summary>
    Public Property OtherInsuranceSpecify() As String
        Get
            Return mOtherSpecifyInsurance
        End Get
        Set(ByVal value As String)
            mOtherSpecifyInsurance = value
        End Set
    End Property
    ''' <summary>
    ''' The two screening answers are plain strings stored as given, with no link to the history and
    ''' treatment answers above.
    ''' </summary>
    Public Property MentalHealthScreening() As String
        Get
            Return mMentalHealthScreening
        End Get
        Set(ByVal value As String)
            mMentalHealthScreening = value
        End Set
    End Property
    Public Property SubstanceAbuseScreening() As String
        Get
            Return mSubstanceAbuseScreening
        End Get
        Set(ByVal value As String)
            mSubstanceAbuseScreening = value
        End Set
    End Property
    ''' <summary>
    ''' HIVCounseled is backed by mHIVCounseledYesNo; because the field starts False, False means
    ''' both "not counseled" and "never set".
    ''' </summary>
    Public Property HIVCounseled() As Boolean
        Get
            Return mHIVCounseledYesNo
        End Get
        Set(ByVal value As Boolean)
            mHIVCounseledYesNo = value
        End Set
    End Property
    Public Property CounseledBy() As String
        Get
            Return mCounseledBy
        End Get
        Set(ByVal value As String)
            mCounseledBy = value
        End Set
    End Property
End Class
