''' <summary>
''' One row of exp_test. Only TestDefinition must be present; every other column may be blank.
''' </summary>
<Serializable()> Public Class CSV_Test
    Inherits CSV_RecordType

    ''' <summary>
    ''' Backs TestDefinition. Because its setter skips an assignment when the value compares equal,
    ''' setting Nothing while this holds "" leaves it at "", never Nothing.
    ''' </summary>
    Private mTestDefinitionCode As String = ""
    Private mTestDate As DateTime = DateTime.MinValue
    Private mComment As String = ""
    Private mResult As String = ""
    Private mTiter As String = ""
    Private mTestLabel As String = ""
    Private mTestAction As String = ""
    Private mTestActionLabel As String = ""
    ''' <summary>
    ''' Double.MinValue marks "no score supplied". It is the same marker that ValueorNull in
    ''' CSV_RecordType turns into DBNull.
    ''' </summary>
    Private mScore As Double = Double.MinValue


    Public Overrides Function TableName() As String
        Return "exp_test"
    End Function


    Public Overrides Function PKFieldName() As String
        Return "tst_pk"
    End Function

    Public Overrides Function RequiredProperties() As System.Collections.Generic.List(Of String)
        Dim lList As New List(Of String)
        ' These names must match the public property names exactly, because
        ' CSVDataNibbler.SetValue checks the column's PropertyName against this list. The property
        ' is TestDefinition, not the field mTestDefinitionCode.
        lList.AddRange({"TestDefinition"})
        Return lList
    End Function


    ''' <summary>
    ''' Sets only PK; all other values keep their defaults, unlike the longer constructor, which
    ''' also fills the test fields.
    ''' </summary>
    Public Sub New(ByVal pPK As String)
        MyBase.New()
        mPK = pPK

    End Sub

    ''' <summary>
    ''' Assigns fields directly and skips the property setters, so a Nothing argument such as
    ''' pComment = Nothing is stored as Nothing, where the Comment setter would keep "". A pScore of
    ''' Double.MinValue means no score.
    ''' </summary>
    Public Sub New(ByVal pPK As String, ByVal pImportPK As String, ByVal pClientFK As String, ByVal pIsDelete As Boolean, ByVal pTestDefinitionCode As String, ByVal pTestDate As DateTime, ByVal pComment As String, _
                        ByVal pResult As String, ByVal pTiter As String, ByVal pTestLabel As String, ByVal pTestAction As String, ByVal pTestActionLabel As String, ByVal pScore As Double)
        MyBase.New()
        mPK = pPK

        mClientFK = pClientFK
        mTestDefinitionCode = pTestDefinitionCode
        mTestDate = pTestDate
        mComment = pComment
        mResult = pResult
        mTiter = pTiter
        mTestLabel = pTestLabel
        mTestAction = pTestAction
        mTestActionLabel = pTestActionLabel
        mScore = pScore

    End Sub


    ''' <summary>
    ''' A score of 0 is kept and written; only Double.MinValue, the default, is left as DBNull when
    ''' the row is saved.
    ''' </summary>
    Public Property Score() As Double
        Get
            Return mScore
        End Get
        Set(ByVal Value As Double)

            mScore = Value
        End Set
    End Property
    Public Property TestActionLabel() As String
        Get
            Return mTestActionLabel
        End Get
        Set(ByVal Value As String)
            mTestActionLabel = Value
        End Set
    End Property
    Public Property TestAction() As String
        Get
            Return mTestAction
        End Get
        Set(ByVal Value As String)


            mTestAction = Value
        End Set
    End Property

    Public Property TestLabel() As String
        Get
            Return mTestLabel
        End Get
        Set(ByVal Value As String)
            mTestLabel = Value
        End Set
    End Property

    Public Property TestDefinition() As String
        Get
            Return mTestDefinitionCode

        End Get
        Set(ByVal Value As String)
            ' VB compares strings with Nothing treated as "", so with mTestDefinitionCode = "" an
            ' assignment of Nothing is skipped; any other changed value is stored.
            If mTestDefinitionCode <> Value Then
                mTestDefinitionCode = Value

            End If
        End Set
    End Property


    Public Property Comment() As String
        Get
            Return mComment
        End Get
        Set(ByVal Value As String)
            ' This is the same guard as in TestDefinition: Nothing over "" leaves the comment as
            ' "", and an equal string is not reassigned.
            If mComment <> Value Then
                mComment = Value

            End If
        End Set
    End Property
    Public Property TestDate() As DateTime
        Get
            Return mTestDate
        End Get
        Set(ByVal Value As DateTime)
            ' DateTime compares by value, so an equal date is skipped and a changed one is stored;
            ' DateTime.MinValue remains the blank marker that becomes DBNull.
            If mTestDate <> Value Then
                mTestDate = Value

            End If

        End Set
    End Property


    Public Property Result() As String
        Get
            Return mResult
        End Get
        Set(ByVal Value As String)

            ' Result and Titer are text, so a titer such as 1:64 is stored as given; the guard
            ' only skips equal or Nothing-over-empty assignments.
            If mResult <> Value Then
                mResult = Value

            End If
        End Set
    End Property
    Public Property Titer() As String
        Get
            Return mTiter
        End Get
        Set(ByVal Value As String)

            If mTiter <> Value Then
                mTiter = Value

            End If
        End Set
    End Property

End Class

