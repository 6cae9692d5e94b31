''' <summary>
''' Base form with three separate helpers: Ctrl+J saves a picture of the form as a numbered JPEG,
''' error and warning calls are forwarded to a lazily created jErrorProviderManager, and a panel can
''' be shown as an overlay. ShowDataEntryPanel disables the other enabled controls, centres the
''' panel, puts a gray shadow under it and keeps that state in the panel's Tag. HideDataEntryPanel
''' reads the Tag back to re-enable those controls and remove the shadow, so the two calls work as a
''' pair on the same panel.
''' </summary>
Public Class ScreenGrabForm
    Implements iErrorProviderManager

    Private mPanel As Panel

#Region " Screen Grab Key Down Event "
    Public Sub me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.J Then
            Dim imageSaveFolder As String = System.IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.Desktop, "screenshots")
            ' The folder is never created here, so the key press does nothing until a
            ' "screenshots" folder exists on the desktop.
            If System.IO.Directory.Exists(imageSaveFolder) Then
                Dim screenGrb As New Bitmap(Me.Width, Me.Height)
                Dim g As Graphics = Graphics.FromImage(screenGrb)
                If Me.Modal Then
                    g.CopyFromScreen(Me.Location, New Point(0, 0), Me.Size)
                Else
                    g.CopyFromScreen(New Point(Me.Location.X + 2, Me.Location.Y + 22), New Point(0, 0), Me.Size)
                End If
                ' With screenGrab_3.jpg already in the folder, this saves screenGrab_4.jpg.
                screenGrb.Save(System.IO.Path.Combine(imageSaveFolder, "screenGrab_" & CStr(NextScreenGrabNumber(imageSaveFolder)) & ".jpg"), System.Drawing.Imaging.ImageFormat.Jpeg)
                g.Dispose()
                screenGrb.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Takes the text between the first underscore and the first dot of each matching name and
    ''' keeps the highest number. For example, screenGrab_7.jpg and screenGrab_12.jpg give 13. A
    ''' name whose part does not convert with CInt, such as screenGrab_x.jpg, is passed over by the
    ''' Catch.
    ''' </summary>
    Public Function NextScreenGrabNumber(ByVal dirPath As String) As Integer
        Dim d As New System.IO.DirectoryInfo(dirPath)
        Dim ret As Integer = 1
        ' The pattern has the case of the "screenGrab_" files saved above, so it finds them
        ' where file names match with case too.
        For Each fi As System.IO.FileInfo In d.GetFiles("screenGrab*")
            Dim fileParts() As String = fi.Name.Split("_"c)
            If fileParts.Length > 1 Then
                Try
                    Dim numParts() As String = fileParts(1).Split("."c)
                    If CInt(numParts(0)) > ret Then
                        ret = CInt(numParts(0))
                    End If
                Catch ex As Exception

                End Try
            End If
        Next
        ' Because ret starts at 1, an empty folder yields 2, so numbering starts at 2.
        Return ret + 1
    End Function
#End Region

#Region " GetToolTip "
    ''' <summary>
    ''' Each call builds a new ToolTip that shows after 100 ms, stays up 10 seconds and waits 250 ms
    ''' between controls.
    ''' </summary>
    Public Function GetToolTip() As ToolTip
        Dim lclTT As New ToolTip
        lclTT.AutoPopDelay = 10000
        lclTT.InitialDelay = 100
        lclTT.ReshowDelay = 250
        Return lclTT
    End Function
#End Region

#Region " ErrorProvider "
    Dim mErrorProviderManager As jErrorProviderManager
    Public Property ErrorProviderManager() As jErrorProviderManager Implements iErrorProviderManager.ErrorProviderManager
        Get
            ' Created on first use, so the forwarding methods below get a manager even after the
            ' setter is given Nothing.
            If IsNothing(mErrorProviderManager) Then
                mErrorProviderManager = New jErrorProviderManager
            End If
            Return mErrorProviderManager
        End Get
        Set(ByVal Value As jErrorProviderManager)
            mErrorProviderManager = Value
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

#End Region

#Region " Show/Hide Data Entry Panel "
    Public Function CenterLocationForPanel(ByVal p As Panel) As System.Drawing.Point
        ' CInt rounds halves to even, so a width of 301 and a panel of 100 gives 100.5 and then
        ' 100. A panel larger than the form gets a negative position.
        Dim xPos As Integer = CInt((Me.Width - p.Width) / 2)
        Dim yPos As Integer = CInt((Me.Height - p.Height) / 2)
        Return New System.Drawing.Point(xPos, yPos)
    End Function

    Public Sub ShowDataEntryPanel(ByVal p As Panel)
        Dim panelStateHolder As New DataEntryPanelStateHolder

        For Each ctrl As Control In Me.Controls
            ' Only controls enabled at this moment are recorded, so hiding the panel re-enables
            ' just these. The panel itself is left usable.
            If ctrl.Enabled AndAlso Not (ctrl Is p) Then
                panelStateHolder.DisabledControls.Add(ctrl)
                ctrl.Enabled = False
            End If
        Next
        p.Location = CenterLocationForPanel(p)
        p.Enabled = True
        p.Visible = True
        ' Called after the panel is centred, because the shadow takes its position from the
        ' panel's new location.
        panelStateHolder.ShadowPanel = GetShadowPanel(p)
        p.Parent.Controls.Add(panelStateHolder.ShadowPanel)
        ' Index 0 is the front of the z-order, so the panel sits on top with its shadow directly
        ' behind it.
        p.Parent.Controls.SetChildIndex(p, 0)
        p.Parent.Controls.SetChildIndex(panelStateHolder.ShadowPanel, 1)
        p.Tag = panelStateHolder
    End Sub
    Public Sub HideDataEntryPanel(ByVal p As Panel)
        ' A panel never shown through ShowDataEntryPanel has no state holder and is only hidden.
        If Not IsNothing(p.Tag) Then
            Dim panelStateHolder As DataEntryPanelStateHolder = CType(p.Tag, DataEntryPanelStateHolder)
            For Each ctrl As Control In panelStateHolder.DisabledControls
                ctrl.Enabled = True
            Next
            p.Parent.Controls.Remove(panelStateHolder.ShadowPanel)
            panelStateHolder = Nothing
        End If
        p.Visible = False
    End Sub
    Private Function GetShadowPanel(ByVal p As Panel) As Panel
        Dim ret As New Panel
        ret.BackColor = Color.Gray
        ' Offsets the shadow 4 pixels right and down from the panel, with the same size.
        ret.Location = New Point(p.Location.X + 4, p.Location.Y + 4)
        ret.Name = "pnlShader"
        ret.Size = p.Size
        ret.TabStop = False

        Return ret
    End Function

    Public Class DataEntryPanelStateHolder
        Public ShadowPanel As Panel
        Private mDisabledControls As List(Of Control)
        Public Property DisabledControls() As List(Of Control)
            Get
                If IsNothing(mDisabledControls) Then
                    mDisabledControls = New List(Of Control)
                End If
                Return mDisabledControls
            End Get
            Set(ByVal Value As List(Of Control))
                mDisabledControls = Value
            End Set
        End Property
    End Class
#End Region

End Class
