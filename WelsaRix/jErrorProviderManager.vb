Imports System.Windows.Forms
Imports System.Drawing


''' <summary>
''' This class manages the processing of error and warning indicators for
''' a caller's given set of controls.  Error messages are also managed 
''' for each control so that upon request, the project layer may determine
''' the last error message set.
''' </summary>
''' <remarks></remarks>
Public Class jErrorProviderManager

#Region " Members "
    '--------------------------------------------------------------
    '--  Here we wish to do 5 things:
    '--  1. allow the caller to control a list of controls for which
    '--     errors or warnings may be managed.
    '--  2. If the control has a partner error signaling object to
    '--     the right of it, then for error and warning events, we
    '--     will display an error or warning icon in the empty
    '--     space between the control and the signaling object
    '--     and true controls to the right.
    '--  3. If the control has a partner error signaling object to
    '--     the right of it, then for error and warning events, we
    '--     will display an error or warning icon in the empty
    '--     space between the control and the signaling object
    '--     and overlapping controls to the right.
    '--  4. If the control has a partner error signaling object to
    '--     the right of it, but there are actual controls preventing
    '--     the placement of error and warning icons, then we will 
    '--     reduce the width of the control.
    '--  5. If the control does not have an external signaling object
    '--     then if the meat of the control is in the left half of the
    '--     internal space of the control, perform case 2, else 
    '--     perform case 3.
    '--------------------------------------------------------------
    Private mErrorControls As New Dictionary(Of Control, Integer)
    ''' <summary>
    ''' Errors and warnings use separate providers because each provider has a single icon; one
    ''' shared provider would redraw every error with the warning icon.
    ''' </summary>
    Private mErrorProvider As New jErrorProvider
    Private mWarningProvider As New jErrorProvider
    ''' <summary>
    ''' Room in pixels kept free for an icon; a control with a neighbour in that space is narrowed
    ''' by this much.
    ''' </summary>
    Private Const ICON_OFFSET As Integer = 16

#End Region

#Region " Methods "
    Public Sub SetWarning(ByVal control As System.Windows.Forms.Control, ByVal value As String)
        ' An empty message clears the control instead of showing an empty icon.
        If value = "" Then
            Call ClearError(control)
            Return
        End If

        ' If we have a partner Warning Provider, let's use it.

        If IsNothing(mWarningProvider) Then 'only for non-winforms apps.
            mWarningProvider = New jErrorProvider()
            mWarningProvider.SetIconAlignment(control, ErrorIconAlignment.MiddleRight)
        End If


        SyncLock mErrorControls
            ' A control that is already tracked keeps the first recorded width as the original, so
            ' repeated calls do not shrink it again; only the message changes, replacing any error.
            If mErrorControls.ContainsKey(control) Then
                mErrorProvider.SetError(control, "")
                mWarningProvider.SetWarning(control, value)
                Return
            End If

            ' Add the control and restore the control's previous width.  
            ' We may shorten it below if we find an overlapping control during
            ' an Error or Warning Set.

            mErrorControls.Add(control, control.Width)

        End SyncLock


        ' Narrowed only after the original width is recorded, so clearing can restore it. For
        ' example, width 200 becomes 184.
        If OverlappingControlExists(control) Then control.Width = control.Width - ICON_OFFSET

        mWarningProvider.SetWarning(control, value)
    End Sub

    Public Sub SetError(ByVal control As System.Windows.Forms.Control, ByVal value As String)
        If value = "" Then
            Call ClearError(control)
            Return
        End If


        'if we have a partner Error Provider, Lets Use it
        If IsNothing(mErrorProvider) Then 'only for nonWinFormsapps
            mErrorProvider = New jErrorProvider()
            mErrorProvider.SetIconAlignment(control, ErrorIconAlignment.MiddleRight)
        End If

        SyncLock mErrorControls

            ' As in SetWarning: the width stays, and the message replaces any warning.
            If mErrorControls.ContainsKey(control) Then
                mWarningProvider.SetWarning(control, "")
                mErrorProvider.SetError(control, value)
                Return
            End If

            ' Add the control and restore the control's previous width.  
            ' We may shorten it below if we find an overlapping control during
            ' an Error or Warning Set.  But we must first store the original width.

            mErrorControls.Add(control, control.Width)
        End SyncLock

        ' Same order as in SetWarning: record the width first, then narrow.
        If OverlappingControlExists(control) Then control.Width = control.Width - ICON_OFFSET


        mErrorProvider.SetError(control, value)
    End Sub

    Public Sub ClearAllErrors()
        'if we have a partner error provider, rock on.
        If Not IsNothing(mErrorProvider) Then mErrorProvider.Clear()
        If Not IsNothing(mWarningProvider) Then
            mWarningProvider.Clear()
        End If

        SyncLock mErrorControls
            For Each ctrl As Control In mErrorControls.Keys
                ' Puts back the widths recorded before any narrowing.
                ctrl.Width = mErrorControls(ctrl)
            Next

            mErrorControls.Clear()
        End SyncLock
    End Sub

    Public Sub ClearError(ByVal ctrl As Control)
        SyncLock mErrorControls
            If mErrorControls.ContainsKey(ctrl) Then
                ' If we have a partner Error Provider, rock on, baby!!!
                If Not IsNothing(mErrorProvider) Then mErrorProvider.SetError(ctrl, "")
                ' Both providers are cleared because the dictionary does not record which of them
                ' marked the control.
                If Not IsNothing(mWarningProvider) Then mWarningProvider.SetWarning(ctrl, "")

                ctrl.Width = mErrorControls(ctrl)
                ' Once removed, the next SetError or SetWarning records the width again.
                mErrorControls.Remove(ctrl)
            End If
        End SyncLock
    End Sub

#End Region

    ''' <summary>
    ''' The control must have a parent, or the loop throws. Returns True when a sibling sits in the
    ''' icon space, or when the icon would pass the parent's edge. For example, with Right 290 and
    ''' parent width 300, 306 &gt;= 300 gives True.
    ''' </summary>
    Public Function OverlappingControlExists(ByVal pControl As Control) As Boolean

        'Determine if a control in the pControl's parent's scope of interest is positioned
        'within ICON_OFFSET pixels to the right of the pControl's right boundary and is
        'vertically aligned with the pControl.
        'If so, return true, else return whether the icon would extend past the parent's width.

        Dim pParent As Control = pControl.Parent
        Dim pCandidate As Control

        For Each pCandidate In pParent.Controls
            If Not pCandidate Is pControl Then

                ' Edges that only touch count as overlap. For a control with Right 100, a sibling
                ' at Left 116 matches and one at Left 117 does not.
                If pCandidate.Left <= pControl.Right + ICON_OFFSET AndAlso   'part of the control is to the right of the control...
                pCandidate.Right >= pControl.Right AndAlso                'Is not to the left of the left boundary of the control.
                pCandidate.Top <= pControl.Bottom AndAlso                 'Is vertically above the bottom of pcontrol
                pCandidate.Bottom >= pControl.Top Then                    'and   if it is below the top.
                    ' The first match is enough; later siblings are not examined.
                    Return True
                End If
            End If
        Next


        'Here no other controls in the Parent's collection are to the right
        'of the current control.

        Return (pControl.Right + ICON_OFFSET >= pParent.Width)
    End Function

    Sub New()

    End Sub
End Class
