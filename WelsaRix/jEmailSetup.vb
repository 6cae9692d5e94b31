''' <summary>
''' Holds mail server, sign-in and sender settings plus a recipient list as one serializable object.
''' Recipients are added or removed without duplicates, and only those edits set HasChanges.
''' GetRecipientString joins the list into one comma-separated string.
''' </summary>
<Serializable()> _
Public Class jEmailSetup
    Private mRecipientList As ArrayList = Nothing

    Public Property RecipientList() As ArrayList
        Get
            ' Created on first read, so the getter never returns Nothing, even after Nothing was
            ' assigned.
            If IsNothing(mRecipientList) Then
                mRecipientList = New ArrayList
            End If
            Return mRecipientList
        End Get
        Set(ByVal value As ArrayList)
            mRecipientList = value
        End Set
    End Property

    Public Sub AddRecipient(ByVal recipientAddress As String)
        ' Contains compares strings case-sensitively, so "A@x" and "a@x" are both kept; repeating
        ' an existing address leaves HasChanges untouched.
        If Not RecipientList.Contains(recipientAddress) Then
            RecipientList.Add(recipientAddress)
            HasChanges = True
        End If
    End Sub

    Public Sub RemoveRecipient(ByVal recipientAddress As String)
        If RecipientList.Contains(recipientAddress) Then
            RecipientList.Remove(recipientAddress)
            HasChanges = True
        End If
    End Sub

    Public ServerAddress As String = ""
    Public RequiresAuthentication As Boolean = False
    Public UserName As String = ""
    Public Password As String = ""
    Public RequiresSSL As Boolean = False
    Public FromEmail As String = ""
    Public HasChanges As Boolean = False

    Public Sub New()
        HasChanges = False
    End Sub

    Public Function GetRecipientString() As String
        Dim result As String = ""
        For Each address As String In RecipientList
            ' A comma goes only between entries: ["a","b"] gives "a,b", and an empty list gives
            ' "".
            If result <> "" Then
                result &= ","
            End If
            result &= address
        Next
        Return result
    End Function

End Class
