' Stand-in for System.Net.Mail.SmtpClient where Mono cannot take default credentials (its
' UseDefaultCredentials = True throws "Default credentials are not supported"). Compiled only when
' not building on Windows. Every call is handed on to Mono's own SmtpClient, except that default
' credentials, which a Windows logon would supply, are left out. Only the members this program
' calls are here.
Imports System.Net

Namespace Global.System.Net.Mail

    Friend Class SmtpClient

        Private ReadOnly mClient As Object = Activator.CreateInstance(GetType(MailMessage).Assembly.GetType("System.Net.Mail.SmtpClient"))

        Public Property Host() As String
            Get
                Return mClient.Host
            End Get
            Set(ByVal value As String)
                mClient.Host = value
            End Set
        End Property

        Public Property EnableSsl() As Boolean
            Get
                Return mClient.EnableSsl
            End Get
            Set(ByVal value As Boolean)
                mClient.EnableSsl = value
            End Set
        End Property

        ''' <summary>
        ''' Kept but not handed on: there are no default credentials to send here.
        ''' </summary>
        Public Property UseDefaultCredentials() As Boolean

        Public Property Credentials() As ICredentialsByHost
            Get
                Return mClient.Credentials
            End Get
            Set(ByVal value As ICredentialsByHost)
                mClient.Credentials = value
            End Set
        End Property

        Public Sub Send(ByVal pMessage As MailMessage)
            mClient.Send(pMessage)
        End Sub

    End Class

End Namespace
