Imports NorviFen.Data
Imports NorviFen.PhonesXML.Cisco

Namespace Register
    ''' <summary>
    ''' Registers the phone that opens a session: its name, its extension (DN) and the mailbox that
    ''' the pages use for it.
    ''' </summary>
    Public Class Device

        Private m_Name As String
        Private m_DN As String
        Private m_MailBox As String

#Region "Properties"

        Public ReadOnly Property Name() As String
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property DN() As String
            Get
                Return m_DN
            End Get
        End Property

        Public ReadOnly Property MailBox() As String
            Get
                Return m_MailBox
            End Get
        End Property

        Public ReadOnly Property IsRegistered() As Boolean
            Get
                Return Not String.IsNullOrEmpty(m_MailBox)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' The name is the query's, else the phone's HostName; the DN is the phone's. The mailbox
        ''' is the device's registration in settings.xml. Without one, and with Phone.AutoRegister
        ''' on, the directory is asked for the extension Phone.Prefix + DN, and the mailbox found
        ''' is saved as the device's registration.
        ''' </summary>
        Public Sub OnRegister(ByVal Name As String, ByVal IP As String)
            Dim Phone As New DeviceInfo(IP)
            Dim Settings As New XmlSettings

            m_Name = If(String.IsNullOrEmpty(Name), Phone.HostName, Name)
            m_DN = Phone.PhoneDN
            m_MailBox = Settings.GetDeviceMailBox(m_Name)

            If String.IsNullOrEmpty(m_MailBox) AndAlso WebSettings.PhoneAutoRegister Then
                m_MailBox = New LDAP().GetMailBox(WebSettings.PhonePrefix & m_DN)
                If Not String.IsNullOrEmpty(m_MailBox) Then
                    Settings.SetDevice(m_Name, m_MailBox)
                    Settings.Save()
                End If
            End If
        End Sub

    End Class
End Namespace
