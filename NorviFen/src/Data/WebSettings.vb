Imports System.Configuration
Imports System.Web.Configuration

Namespace Data
    ''' <summary>
    ''' Reads and writes settings in the appSettings section of the configuration opened for the
    ''' site named by m_SiteName. Every getter reopens that configuration, and a getter that tests a
    ''' key and then returns it opens it twice. A missing key, a blank value or a failed read gives
    ''' the default shown in that getter.
    ''' </summary>
    Public Class WebSettings


        Private Const m_SiteName As String = "NorviFen"


#Region "Licensing"

        ''' <summary>
        ''' Your Name or Your Company Name (as provided in the license email)
        ''' </summary>
        Public Shared Property LicenseName() As String
            Get
                ' LicenseName never comes back empty because an unset name becomes "Freeware
                ' Edition". GetLicenseStatus compares against this exact text, so the two literals
                ' must stay equal.
                If String.IsNullOrEmpty(GetKeyValue("License.Name")) Then Return "Freeware Edition"
                Return GetKeyValue("License.Name")
            End Get
            Set(ByVal Value As String)
                SetKeyValue("License.Name", Value)
            End Set
        End Property

        ''' <summary>
        ''' License key provided in the license email
        ''' </summary>
        Public Shared Property LicenseKey() As String
            Get
                If String.IsNullOrEmpty(GetKeyValue("License.Key")) Then Return String.Empty
                Return GetKeyValue("License.Key")
            End Get
            Set(ByVal Value As String)
                SetKeyValue("License.Key", Value)
            End Set
        End Property

        ''' <summary>
        ''' Check to see if valid license is installed
        ''' </summary>
        Public Shared ReadOnly Property Licensed() As Boolean
            Get
                Return IsLicensed()
            End Get
        End Property

        ''' <summary>
        ''' Friendly name or status for the curently installed license
        ''' </summary>
        Public Shared ReadOnly Property LicenseStatus() As String
            Get
                Return GetLicenseStatus()
            End Get
        End Property

#End Region

#Region "Logging"

        ''' <summary>
        ''' Sets whether logging is verbose
        ''' </summary>
        Public Shared Property LoggingVerbose() As Boolean
            Get
                Dim Verbose As Boolean

                ' Boolean.TryParse ignores case, so "true" and the "True" written by the setter
                ' both parse. Any other text, or a missing key, reads as False.
                If Boolean.TryParse(GetKeyValue("Logging.Verbose"), Verbose) Then
                    Return Verbose
                Else
                    Return False
                End If
            End Get
            Set(ByVal Value As Boolean)
                ' The Boolean is turned into the text "True" or "False" before it is stored.
                SetKeyValue("Logging.Verbose", Value)
            End Set
        End Property

#End Region

#Region "LDAP Directory Filtering"

        ''' <summary>
        ''' Specify the office phone number attribute used for filtering
        ''' </summary>
        Public Shared ReadOnly Property LDAPOfficeAttribute() As String
            Get
                If String.IsNullOrEmpty(GetKeyValue("LDAP.OfficeAttribute")) Then Return "proxyAddresses"
                Return GetKeyValue("LDAP.OfficeAttribute")
            End Get
        End Property

        ''' <summary>
        ''' Specify the mobile phone number attribute used for filtering
        ''' </summary>
        Public Shared ReadOnly Property LDAPMobileAttribute() As String
            Get
                If String.IsNullOrEmpty(GetKeyValue("LDAP.MobileAttribute")) Then Return "mobile"
                Return GetKeyValue("LDAP.MobileAttribute")
            End Get
        End Property

        ''' <summary>
        ''' Specifies the maximum number of listings to return to the phone
        ''' </summary>
        Public Shared ReadOnly Property LDAPMaxPageSize() As Integer
            Get
                Dim MaxPageSize As Integer

                ' A missing or non-numeric value gives 160 listings. Zero and negative numbers are
                ' passed through unchanged.
                If Integer.TryParse(GetKeyValue("LDAP.MaxPageSize"), MaxPageSize) Then
                    Return MaxPageSize
                Else
                    Return 160
                End If
            End Get
        End Property

#End Region

#Region "Phone Number Registration"

        ''' <summary>
        ''' Set if the mailbox should automatically be registered with NorviFen when someone logins
        ''' </summary>
        Public Shared Property PhoneAutoRegister() As Boolean
            Get
                Dim AutoRegister As Boolean

                ' Unlike most flags here, a missing or unparsable value turns auto-registration
                ' on.
                If Boolean.TryParse(GetKeyValue("Phone.AutoRegister"), AutoRegister) Then
                    Return AutoRegister
                Else
                    Return True
                End If
            End Get
            Set(ByVal Value As Boolean)
                SetKeyValue("Phone.AutoRegister", Value)
            End Set
        End Property

        ''' <summary>
        ''' Specifies the allowable country codes when registering a phone extension
        ''' </summary>
        Public Shared Property PhoneCountryCode() As Array
            Get
                If String.IsNullOrEmpty(GetKeyValue("Phone.CountryCode")) Then Return Nothing
                ' "44;1;33" gives "44", "1" and "33". An unset key returns Nothing, and callers must
                ' check for that before indexing.
                Return Split(GetKeyValue("Phone.CountryCode"), ";")
            End Get
            Set(ByVal Value As Array)
                If Value Is Nothing Then
                    SetKeyValue("Phone.CountryCode", String.Empty)
                Else
                    ' The setter needs a String array. Any other array type fails this cast, and
                    ' the exception is raised outside SetKeyValue's handler.
                    SetKeyValue("Phone.CountryCode", String.Join(";", CType(Value, String())))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Number to prepend to the phone extension when calling
        ''' </summary>
        Public Shared Property PhoneAccessCode() As String
            Get
                If String.IsNullOrEmpty(GetKeyValue("Phone.AccessCode")) Then Return String.Empty
                Return GetKeyValue("Phone.AccessCode")
            End Get
            Set(ByVal Value As String)
                SetKeyValue("Phone.AccessCode", Value)
            End Set
        End Property

        ''' <summary>
        ''' Number to prepend to the Exchange extension for incoming forwarded calls
        ''' </summary>
        Public Shared Property PhonePrefix() As String
            Get
                If String.IsNullOrEmpty(GetKeyValue("Phone.Prefix")) Then Return String.Empty
                Return GetKeyValue("Phone.Prefix")
            End Get
            Set(ByVal Value As String)
                SetKeyValue("Phone.Prefix", Value)
            End Set
        End Property

        ''' <summary>
        ''' Determine's how NorviFen validates the mailbox address
        ''' </summary>
        Public Shared Property PhoneAutoField() As String
            Get
                ' The default "proxyAddresses" makes LDAP.GetMailBox search for an "EUM:" entry
                ' rather than a plain attribute value.
                If String.IsNullOrEmpty(GetKeyValue("Phone.AutoField")) Then Return "proxyAddresses"
                Return GetKeyValue("Phone.AutoField")
            End Get
            Set(ByVal Value As String)
                SetKeyValue("Phone.AutoField", Value)
            End Set
        End Property

        ''' <summary>
        ''' NorviFen will only allow phone numbers that match the specified regex
        ''' </summary>
        Public Shared ReadOnly Property PhoneRegexPattern() As String
            Get
                ' The default pattern matches any single character that is not a digit.
                If String.IsNullOrEmpty(GetKeyValue("Phone.RegexPattern")) Then Return "[^0-9]"
                Return GetKeyValue("Phone.RegexPattern")
            End Get
        End Property

        ''' <summary>
        ''' The length of the extension length, used to prompt the calling user for the extension number
        ''' </summary>
        Public Shared Property PhoneExtensionLength() As Integer
            Get
                Dim ExtensionLength As Integer

                ' Zero means the setting is missing or unparsable.
                If Integer.TryParse(GetKeyValue("Phone.ExtensionLength"), ExtensionLength) Then
                    Return ExtensionLength
                Else
                    Return 0
                End If
            End Get
            Set(ByVal Value As Integer)
                SetKeyValue("Phone.ExtensionLength", Value)
            End Set
        End Property

        ''' <summary>
        ''' Page/Room refresh in seconds
        ''' </summary>
        Public Shared ReadOnly Property RoomRefresh() As Integer
            Get
                Dim Refresh As Integer

                If Integer.TryParse(GetKeyValue("Room.Refresh"), Refresh) Then
                    Return Refresh

                Else
                    Return 10
                End If
            End Get
        End Property

#End Region

#Region "LDAP"

        ''' <summary>
        ''' Available to turn off all directory lookups
        ''' </summary>
        Public Shared ReadOnly Property LDAPDisabled() As Boolean
            Get
                Dim Disabled As Boolean

                If Boolean.TryParse(GetKeyValue("LDAP.Disabled"), Disabled) Then
                    Return Disabled
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Set to the name of the LDAP server you are directly binding to
        ''' </summary>
        Public Shared ReadOnly Property LDAPServerName() As String
            Get
                Return GetKeyValue("LDAP.ServerName")
            End Get
        End Property

        ''' <summary>
        ''' Optional Base DN to specify which domain or ou to search against
        ''' </summary>
        Public Shared Property LDAPBaseDN() As String
            Get
                Return GetKeyValue("LDAP.BaseDN")
            End Get
            Set(ByVal Value As String)
                SetKeyValue("LDAP.BaseDN", Value)
            End Set
        End Property

#End Region

#Region "IVR and Menu Titles"

        ''' <summary>
        ''' Specify alternative menu item titles and folders
        ''' </summary>
        ''' <remarks>
        ''' If weekdays and weekends are differnt, create a folder inside of the voicemail folder
        ''' and create a menu item for each folder.  The top-level voicemail folder will always
        ''' be added as the first item.
        ''' Use the following format:
        ''' /My Weekday Greetings;My Weekday Greetings;/My Weekend Greetings;My Weekend Greetings;/Out of the Office;Out of the Office
        ''' When a customer calls in they will be prompted the following:
        ''' "For vm.MenuTitle press 1.  For My Weekday Greetings press 2.  For My Weekend Greetings press 3. or For Out of the Office press 4."  
        ''' </remarks>
        Public Shared ReadOnly Property ServicesMenuItems() As Array
            Get
                If String.IsNullOrEmpty(GetKeyValue("Services.MenuItems")) Then Return Nothing
                ' The limit of 9 caps the array at nine parts, and any further text, semicolons
                ' included, stays in the ninth. For example, "/A;A;/B;B" gives four parts,
                ' alternating folder and title.
                Return Split(GetKeyValue("Services.MenuItems"), ";", 9)
            End Get
        End Property

        ''' <summary>
        ''' Specify an alternative menu item title if the caller has multiple voicemail greetings
        ''' </summary>
        ''' <remarks>
        ''' When a customer calls in they will be prompted as follows:
        ''' "For {ServicesMenuTitle} press 1. or For Forward Calls press 2. ..."
        ''' </remarks>
        Public Shared ReadOnly Property ServicesMenuTitle() As String
            Get
                Return GetKeyValue("Services.MenuTitle")
            End Get
        End Property

#End Region

#Region "Exchange"

        ''' <summary>
        ''' Available to turn off all exchange listings 
        ''' </summary>
        Public Shared ReadOnly Property ExchangeDisabled() As Boolean
            Get
                Dim Disabled As Boolean

                If Boolean.TryParse(GetKeyValue("Exchange.Disabled"), Disabled) Then
                    Return Disabled
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Version of exchange being used
        ''' </summary>
        Public Shared Property ExchangeVersion() As Integer
            Get
                Dim Version As Integer

                If Integer.TryParse(GetKeyValue("Exchange.Version"), Version) Then
                    Return Version
                Else
                    ' A missing or unparsable version reads as 1.
                    Return 1
                End If
            End Get
            Set(ByVal Value As Integer)
                SetKeyValue("Exchange.Version", Value)
            End Set
        End Property

        ''' <summary>
        ''' Set if you get invalid certificate errors from the Exchange Web Service url using a self-signed certificate
        ''' </summary>
        Public Shared Property ExchangeIgnoreSelfSignedCert() As Boolean
            Get
                Dim IgnoreCert As Boolean

                ' A missing or unparsable value defaults to True, not False.
                If Boolean.TryParse(GetKeyValue("Exchange.IgnoreSelfSignedCert"), IgnoreCert) Then
                    Return IgnoreCert
                Else
                    Return True
                End If
            End Get
            Set(ByVal Value As Boolean)
                SetKeyValue("Exchange.IgnoreSelfSignedCert", Value)
            End Set
        End Property


        ''' <summary>
        ''' Specifies the maximum number of listings on a page to present to your NorviFen Customer
        ''' </summary>
        Public Shared ReadOnly Property ExchangeMaxPageSize() As Integer
            Get
                Dim MaxPageSize As Integer

                If Integer.TryParse(GetKeyValue("Exchange.MaxPageSize"), MaxPageSize) Then
                    Return MaxPageSize
                Else
                    Return 160
                End If
            End Get
        End Property

        ''' <summary>
        ''' Gets the office phone attribute mapped to the Exchange BusinessPhone property 
        ''' </summary>
        Public Shared ReadOnly Property ExchangeOfficeAttribute() As String
            Get
                If String.IsNullOrEmpty(GetKeyValue("Exchange.OfficeAttribute")) Then Return "BusinessPhone"
                Return GetKeyValue("Exchange.OfficeAttribute")
            End Get
        End Property


        ''' <summary>
        ''' Gets the mobile phone attribute mapped to the Exchange Mobile Phone property
        ''' </summary>
        Public Shared ReadOnly Property ExchangeMobileAttribute() As String
            Get
                If String.IsNullOrEmpty(GetKeyValue("Exchange.MobileAttribute")) Then Return "MobilePhone"
                Return GetKeyValue("Exchange.MobileAttribute")
            End Get
        End Property

        ''' <summary>
        ''' Email address of an exchange admin
        ''' </summary>
        Public Shared ReadOnly Property ExchangeWebServiceUserName() As String
            Get
                Return GetKeyValue("Exchange.WebServiceUserName")
            End Get
        End Property

        ''' <summary>
        ''' Password for the exchange web service user
        ''' </summary>
        Public Shared ReadOnly Property ExchangeWebServicePassword() As String
            Get
                Return GetKeyValue("Exchange.WebServicePassword")
            End Get
        End Property

        ''' <summary>
        ''' Exchange Web Service Domain (computer or domain name)
        ''' </summary>
        Public Shared ReadOnly Property ExchangeWebServiceDomain() As String
            Get
                Return GetKeyValue("Exchange.WebServiceDomain")
            End Get
        End Property

        ''' <summary>
        ''' Exchange Web Service Url
        ''' </summary>
        Public Shared ReadOnly Property ExchangeWebServiceURL() As String
            Get
                Return GetKeyValue("Exchange.WebServiceURL")
            End Get
        End Property

        ''' <summary>
        ''' Optional param, mail box use to lookup ews url
        ''' </summary>
        Public Shared ReadOnly Property ExchangeWebServiceEmail() As String
            Get
                Return GetKeyValue("Exchange.WebServiceEmail")
            End Get
        End Property

#End Region

#Region "Application/Site Info"

        ''' <summary>
        ''' Path of the currently executing application
        ''' </summary>
        Public Shared ReadOnly Property SitePath() As String
            Get
                Try
                    ' FilePath ends in "web.config", so "C:\Sites\NorviFen\web.config" becomes
                    ' "C:\Sites\NorviFen\".
                    Dim Path As String = WebConfigurationManager.OpenWebConfiguration("/", m_SiteName).FilePath.Replace("web.config", "")

                    If String.IsNullOrEmpty(Path) Then
                        ' A BaseDirectory of "C:\Sites\NorviFen\bin\" becomes
                        ' "C:\Sites\NorviFen\".
                        Path = AppDomain.CurrentDomain.BaseDirectory.Replace("bin\", "")
                        If String.IsNullOrEmpty(Path) Then Path = String.Empty
                    End If

                    Return Path

                Catch
                    ' Any failure while opening the configuration falls back to the application
                    ' base directory.
                    Return AppDomain.CurrentDomain.BaseDirectory.Replace("bin\", "")
                End Try
            End Get
        End Property

#End Region

#Region "Web.Config Configuration Helpers"

        Private Shared Function GetKeyValue(ByVal Key As String) As String
            Try
                Dim webConfig As Configuration = WebConfigurationManager.OpenWebConfiguration("/", m_SiteName)

                ' A key absent from appSettings reads as empty, just like a blank value, so
                ' getters cannot tell the two apart.
                If webConfig.AppSettings.Settings(Key) Is Nothing Then Return String.Empty

                ' Values are trimmed, so spaces around a value in the file never reach callers.
                Return webConfig.AppSettings.Settings(Key).Value.Trim()
            Catch
                ' Read errors are swallowed and read as empty, so the calling getter returns its
                ' default.
                Return String.Empty
            End Try
        End Function

        ''' <summary>
        ''' Stores Value trimmed and adds the key when it is absent. The Boolean and Integer setters
        ''' reach this method through implicit conversion to text.
        ''' </summary>
        Private Shared Sub SetKeyValue(ByVal Key As String, ByVal Value As String)
            Try
                Dim webConfig As Configuration = WebConfigurationManager.OpenWebConfiguration("/", m_SiteName)
                Dim KeyValue As String

                If webConfig IsNot Nothing Then

                    If webConfig.AppSettings.Settings(Key) Is Nothing Then
                        webConfig.AppSettings.Settings.Add(Key, Value.Trim())
                        webConfig.Save()
                    Else
                        KeyValue = webConfig.AppSettings.Settings(Key).Value.Trim()
                        ' The file is saved only when the trimmed value differs, so setting an
                        ' unchanged value never rewrites the configuration. Saving web.config
                        ' normally restarts the ASP.NET application. The key is removed and added
                        ' again with the new value: Mono saves a changed value without its key.
                        If KeyValue <> Value.Trim() Then

                            webConfig.AppSettings.Settings.Remove(Key)
                            webConfig.AppSettings.Settings.Add(Key, Value.Trim())
                            webConfig.Save()
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Write failures are logged and not rethrown, so a setter's caller gets no sign
                ' that the value was not stored.
                Dim CustomLogger As New ExceptionLogger()
                Call CustomLogger.Log(ex)
            End Try
        End Sub

#End Region

#Region "Licensing Logic"

        Private Shared Function IsLicensed() As Boolean
            ' LicenseName is never empty, so in practice only a missing key ends the check here.
            If String.IsNullOrEmpty(LicenseName) Or String.IsNullOrEmpty(LicenseKey) Then Return False

            Dim Password As String = "LICENSE_PASSWORD_PLACEHOLDER"
            ' The expected text is the upper-cased name cut to 15 characters. For example,
            ' "Example Name Holdings" gives "EXAMPLE NAME HO". Names shorter than 15 characters
            ' are used whole.
            Dim ExpectedPlainText As String = Left(LicenseName.ToUpper, 15)
            ' Dashes only group the key: "AB12-CD34" is decrypted as "AB12CD34".
            Dim ActualCipherText As String = LicenseKey.Replace("-", "")
            Dim ActualPlainText As String = NorviFen.Crypto.Encryption.Decrypt(Password, ActualCipherText)

            If ExpectedPlainText = ActualPlainText Then Return True
            Return False
        End Function

        Private Shared Function GetLicenseStatus() As String
            Dim LicenseAuth As String = "NorviFen license information is missing or invalid."

            ' The freeware test runs after the license test, so an unset name always ends with the
            ' purchase message.
            If Licensed Then LicenseAuth = "Licensed - Thank you for purchasing NorviFen for Microsoft Exchange."
            If LicenseName = "Freeware Edition" Then LicenseAuth = "Visit the NorviFen website to purchase a license key."

            Return LicenseAuth
        End Function

#End Region

    End Class
End Namespace
