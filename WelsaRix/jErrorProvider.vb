Imports System.Windows.Forms
Imports System.Drawing

Public Class jErrorProvider
    Inherits System.Windows.Forms.ErrorProvider

    Public Sub New()
        MyBase.New()
        ' Kept so SetError can put the default icon back after SetWarning has swapped in the
        ' warning icon.
        mOriginalIcon = Me.Icon
    End Sub

    Public Sub New(ByVal components As System.ComponentModel.IContainer)
        MyBase.New(components)
        mOriginalIcon = Me.Icon
    End Sub


#Region " Members "

    Public Shadows Sub SetError(ByVal control As System.Windows.Forms.Control, ByVal value As String)
        ' Icon is one setting for the whole provider, so switching it here also changes the icon
        ' of every other control this provider currently marks.
        Me.Icon = mOriginalIcon
        Me.BlinkStyle = ErrorBlinkStyle.BlinkIfDifferentError
        Me.BlinkRate = 550
        MyBase.SetError(control, value)
    End Sub

    Public Sub SetWarning(ByVal control As System.Windows.Forms.Control, ByVal value As String)
        ' The icon file is read relative to the current directory on the first call and kept; the
        ' constructor throws if it cannot be found there.
        If IsNothing(mWarningIcon) Then mWarningIcon = New Icon("CW021.ICO")
        Me.Icon = mWarningIcon
        Me.BlinkStyle = ErrorBlinkStyle.NeverBlink
        Me.SetIconAlignment(control, ErrorIconAlignment.MiddleRight)
        MyBase.SetError(control, value)
    End Sub

    Private mOriginalIcon As Icon
    Private mWarningIcon As Icon

#End Region

End Class
