''' <summary>
''' Vital-sign record for table exp_vital_sign, keyed by vtl_sg_pk, where only the date and name are
''' required. The reading's value is cut down to its first numeric word when set, so units or words
''' around a number are dropped.
''' </summary>
<Serializable()> Public Class CSV_VitalSign
    Inherits CSV_RecordType

    Private mVitalDate As DateTime = DateTime.MinValue
    Private mVitalName As String = ""
    Private mValue As String = ""
    Private mNotes As String = ""


    Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
        Dim lList As New List(Of String)
        lList.AddRange({"VitalDate", "VitalName"})
        Return lList
    End Function

    Public Overrides Function TableName() As String
        Return "exp_vital_sign"
    End Function

    Public Overrides Function PKFieldName() As String
        Return "vtl_sg_pk"
    End Function

    Public Sub New(ByVal pPK As String)
        MyBase.New()
        mPK = pPK

    End Sub

    Public Property VitalDate() As DateTime
        Get
            Return mVitalDate
        End Get
        Set(ByVal Value As DateTime)
            mVitalDate = Value
        End Set
    End Property

    Public Property VitalName() As String
        Get
            Return mVitalName
        End Get
        Set(ByVal Value As String)
            mVitalName = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns only what the setter kept, never the text it was given.
    ''' </summary>
    Public Property Value() As String
        Get
            Return mValue
        End Get
        Set(ByVal Value As String)
            ' For example, "120 mmHg" keeps "120", while "very high" has no numeric word and
            ' stores "". The text is split on single spaces only, so a tab stays inside a word and
            ' "98.6\tF" as one word is not numeric.
            If Value = "" Then
                mValue = ""
            Else
                Dim lValue As String = ""
                For Each lElement As String In Value.Split(New Char() {Chr(32)})
                    If IsNumeric(lElement) Then
                        lValue = lElement
                        Exit For

                    End If

                Next
                mValue = lValue

            End If


        End Set
    End Property

    Public Property Notes() As String
        Get
            Return mNotes
        End Get
        Set(ByVal Value As String)
            mNotes = Value
        End Set
    End Property

End Class
