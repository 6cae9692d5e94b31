''' <summary>
''' Gives a user control the iErrorProviderManager operations by forwarding each one to a
''' jErrorProviderManager, which is created on first use unless one is assigned; the string
''' overloads first look up a child control by name.
''' </summary>
Public Class jUserControl : Implements iErrorProviderManager
    Private mErrorProviderManager As jErrorProviderManager
    Public Property ErrorProviderManager() As jErrorProviderManager Implements iErrorProviderManager.ErrorProviderManager
        Get
            ' Created lazily, so every forwarding call below has a manager even if none was
            ' assigned.
            If IsNothing(mErrorProviderManager) Then
                mErrorProviderManager = New jErrorProviderManager
            End If
            Return mErrorProviderManager
        End Get
        Set(ByVal value As jErrorProviderManager)
            mErrorProviderManager = value
        End Set
    End Property

    Public Sub ClearAllErrors() Implements iErrorProviderManager.ClearAllErrors
        ErrorProviderManager.ClearAllErrors()
    End Sub

    Public Sub ClearError(ByVal ctrl As Control) Implements iErrorProviderManager.ClearError
        ErrorProviderManager.ClearError(ctrl)
    End Sub

    Public Sub SetError(ByVal control As Control, ByVal value As String) Implements iErrorProviderManager.SetError
        ErrorProviderManager.SetError(control, value)

    End Sub

    Public Sub SetWarning(ByVal control As Control, ByVal value As String) Implements iErrorProviderManager.SetWarning
        ErrorProviderManager.SetWarning(control, value)
    End Sub

    Public Sub ClearError(ByVal controlName As String)
        ErrorProviderManager.ClearError(GetControl(controlName))
    End Sub

    Public Sub SetError(ByVal controlName As String, ByVal value As String)
        ErrorProviderManager.SetError(GetControl(controlName), value)

    End Sub

    Public Sub SetWarning(ByVal controlName As String, ByVal value As String)
        ErrorProviderManager.SetWarning(GetControl(controlName), value)
    End Sub

    Private Function GetControl(ByVal controlName As String) As Control
        '
        'Get the control from the name provided.
        '
        For Each ctrl As Control In Controls
            ' Matching ignores case and covers only this control's direct children, not controls
            ' nested inside containers; the first match wins.
            If ctrl.Name.ToUpper = controlName.ToUpper Then
                Return ctrl
            End If
        Next

        ' When no name matches, this throws, so the name-based SetError, SetWarning and ClearError
        ' fail instead of acting on no control.
        Throw New Exception("Unknown control: " & controlName)

    End Function
End Class
