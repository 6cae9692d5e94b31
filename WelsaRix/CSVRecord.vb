''' <summary>
''' Base for one record built from CSV data. Subclasses supply the table name and the required
''' property names. Values with no typed property live in a name-to-object dictionary that is
''' created on first use. GetValue prepares stored values for a database write: MinValue markers and
''' empty text become DBNull, and any other value becomes its string form.
''' </summary>
<Serializable()>
Public MustInherit Class CSVRecord

    Protected mPK As String = ""
    Private mValues As Dictionary(Of String, Object)
    Private mErrorMessage As String

    Public ReadOnly Property PK() As String
        Get
            Return mPK
        End Get
    End Property

    Public MustOverride Function TableName() As String
    Public MustOverride Function RequiredProperties() As List(Of String)

    Public Property GenericValues() As Dictionary(Of String, Object)
        Get
            ' Because the dictionary is created on first access, SetValue and GetValue work on a
            ' record that was never assigned one. Setting the property to Nothing makes the next
            ' read start a new empty dictionary.
            If IsNothing(mValues) Then
                mValues = New Dictionary(Of String, Object)

            End If
            Return mValues
        End Get
        Set(value As Dictionary(Of String, Object))
            mValues = value
        End Set
    End Property

    Public Property RecordError() As String
        Get
            Return mErrorMessage
        End Get
        Set(value As String)
            mErrorMessage = value
        End Set
    End Property

    Public Sub SetValue(FieldName As String, value As Object)
        Me.GenericValues.Item(FieldName) = value
    End Sub

    Public Function GetValue(FieldName As String) As Object
        ' The dictionary's Item throws KeyNotFoundException for a field that was never set, so
        ' this does not return Nothing for unknown names.
        Return ValueorNull(Me.GenericValues.Item(FieldName))

    End Function


    Private Function ValueorNull(ByVal value As Object) As Object
        ' clean up values for doa
        If IsNothing(value) Then
            Return Nothing
        ElseIf TypeOf (value) Is Integer AndAlso CInt(value) = Integer.MinValue Then
            Return DBNull.Value
        ElseIf TypeOf (value) Is Double AndAlso CDbl(value) = Double.MinValue Then
            Return DBNull.Value
        ElseIf TypeOf (value) Is Date AndAlso CDate(value) = Date.MinValue Then
            Return DBNull.Value ' DBNull doesn't have a min value so if empty date comes in, we just throw out the old one and put in a null.
        ElseIf TypeOf (value) Is Boolean AndAlso value.ToString = "" Then
            Return DBNull.Value
        ElseIf value.ToString = "" Then
            Return DBNull.Value
        Else
            Return value.ToString
        End If
    End Function


End Class
