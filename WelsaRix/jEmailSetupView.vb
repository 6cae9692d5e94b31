''' <summary>
''' A settings form that edits a jEmailSetup: SetValues copies the object's fields into the text
''' boxes, check boxes and recipient list view, and reading Setup copies the controls back into the
''' same object. Recipients are added and removed through the object and then redisplayed with
''' LoadListview. The test button builds and sends a message straight from the current control
''' values. Outside design mode, the Setup getter is the only path that pulls control values into
''' mSetup, so callers must read it to see the user's edits.
''' </summary>
Public Class jEmailSetupView
    Private mSetup As jEmailSetup = Nothing
    Private mRecipientList As ArrayList = Nothing

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSetup = New jEmailSetup
    End Sub

    Public Sub New(ByRef pSetup As jEmailSetup)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mSetup = pSetup

    End Sub

    Public Property Setup() As jEmailSetup
        Get
            ' In the designer the controls are not synced and the stored object is returned
            ' unchanged.
            If Not Me.DesignMode Then
                If IsNothing(mSetup) Then
                    mSetup = New jEmailSetup
                End If
                ' The recipient list is rebuilt from the list view on every read, so an add or
                ' remove made through the returned object persists only if LoadListview then shows
                ' that list again.
                Dim lList As ArrayList = New ArrayList
                Dim item As ListViewItem
                For Each item In ListView1.Items
                    lList.Add(item.Text)
                Next

                With mSetup
                    .ServerAddress = txtServer.Text
                    .RequiresAuthentication = chkAuthentication.Checked
                    .UserName = txtUserName.Text
                    .Password = txtPassword.Text
                    .RecipientList = lList
                    .RequiresSSL = chkUseSSL.Checked
                    .FromEmail = txtFromEmail.Text
                End With
            End If
            Return mSetup
        End Get
        Set(ByVal value As jEmailSetup)
            mSetup = value
            ' A Nothing value is replaced by a fresh jEmailSetup, so SetValues and LoadListview
            ' always have an object to read.
            If IsNothing(mSetup) Then
                mSetup = New jEmailSetup
            End If
            SetValues()
        End Set
    End Property

    Private Sub jEmailSetupView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.DesignMode Then
            SetValues()
        End If
    End Sub

    Private Sub chkAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAuthentication.CheckedChanged
        Try
            txtUserName.Enabled = chkAuthentication.Checked
            txtPassword.Enabled = chkAuthentication.Checked
        Catch Ex As Exception
            MsgBox("Error in check-changed:" & Ex.Message)
        End Try

    End Sub

    Private Sub btnAddRecipient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRecipient.Click
        Try
            ' MailAddress throws on a badly formed address, so only parsed addresses reach the
            ' list; the normalized Address form is what gets stored.
            If Not txtRecipient.Text.Trim = "" Then
                Dim ma As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(txtRecipient.Text.Trim)
                ' Setup here returns a list freshly built from the list view, and LoadListview
                ' below redraws from that same list.
                Me.Setup.RecipientList.Add(ma.Address)
                txtRecipient.Text = ""
                LoadListview()
            End If
        Catch Ex As Exception
            MsgBox("Error adding recipient:" & Ex.Message)
        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Try
            ' Only the first selected item is removed when several are selected.
            If ListView1.SelectedItems.Count > 0 Then
                Dim email As String = ListView1.SelectedItems(0).Text
                Setup.RemoveRecipient(email)
                LoadListview()
            End If

        Catch Ex As Exception
            MsgBox("Error removing recipient:" & Ex.Message)
        End Try
    End Sub

    Private Sub btnSendTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendTest.Click
        Try
            Dim client As System.Net.Mail.SmtpClient
            Dim ml As System.Net.Mail.MailMessage
            ml = New System.Net.Mail.MailMessage

            ml.Subject = "NorvaNor test email"
            ml.Body = "This is a test email from the S&F automation setup. This email address is configured correctly."

            ' Any malformed recipient throws here and is reported by the outer handler as a test
            ' error.
            For Each item As String In Setup.RecipientList
                ml.To.Add(New System.Net.Mail.MailAddress(item))
            Next

            Try
                ml.From = New System.Net.Mail.MailAddress(txtFromEmail.Text)
            Catch Ex As Exception
                MsgBox("From email is not in a valid email format")
                txtFromEmail.Focus()
                Exit Sub
            End Try

            client = New System.Net.Mail.SmtpClient()

            client.Host = txtServer.Text
            client.EnableSsl = chkUseSSL.Checked
            ' Credentials are assigned after UseDefaultCredentials, so when authentication is
            ' checked the typed user name and password replace the default credentials.
            client.UseDefaultCredentials = True
            If chkAuthentication.Checked Then
                client.Credentials = New System.Net.NetworkCredential(txtUserName.Text, txtPassword.Text)
            End If

            client.Send(ml)
            MsgBox("Test email successfully sent")

        Catch Ex As Exception
            ' The inner exception is appended because SmtpClient often wraps the underlying
            ' network cause in it.
            Dim s As String = Ex.Message
            If Not IsNothing(Ex.InnerException) Then
                s += vbCrLf + Ex.InnerException.Message
            End If
            MsgBox("Email test error: " & s)
        End Try
    End Sub

    ''' <summary>
    ''' Assigning chkAuthentication.Checked raises CheckedChanged when the value changes, which
    ''' enables or disables the user name and password boxes to match.
    ''' </summary>
    Public Sub SetValues()
        txtServer.Text = mSetup.ServerAddress
        chkAuthentication.Checked = mSetup.RequiresAuthentication
        txtUserName.Text = mSetup.UserName
        txtPassword.Text = mSetup.Password
        chkUseSSL.Checked = mSetup.RequiresSSL
        txtFromEmail.Text = mSetup.FromEmail
        LoadListview()
    End Sub

    ''' <summary>
    ''' Reads mSetup directly rather than Setup, so it shows the stored list without first resyncing
    ''' from the controls.
    ''' </summary>
    Public Sub LoadListview()
        'items to Listview control
        ListView1.Items.Clear()

        Dim item As ListViewItem

        For Each email As String In mSetup.RecipientList
            item = New ListViewItem(email)
            ListView1.Items.Add(item)
        Next
        ListView1.Refresh()

    End Sub

    Public Function RecipientString() As String
        RecipientString = ""

        ' Setup gives the recipients now in the list view.
        If Not IsNothing(Setup.RecipientList) Then
            For Each email As String In Setup.RecipientList
                If RecipientString <> "" Then
                    RecipientString += ","
                End If
                RecipientString += email
            Next
        End If

    End Function


End Class
