Imports System.Net
Imports System.Text.RegularExpressions
Imports NorviFen.Data

''' <summary>
''' Shared helpers of the pages, the data classes and the management tool: the phone screens that
''' explain why a feature can't run, and the checks and clean-up of numbers, addresses and text.
''' </summary>
Public Class Utilities

#Region "Phone Messages"

    ''' <summary>
    ''' The phone is not registered to a mailbox.
    ''' </summary>
    Public Shared Function RegFailed(ByVal PhoneName As String) As String
        Return PhoneMessage("Registration Failed", String.Format("The phone {0} is not registered to a mailbox. Ask your system administrator to register this phone with NorviFen.", PhoneName))
    End Function

    ''' <summary>
    ''' Exchange features are turned off in the site's settings.
    ''' </summary>
    Public Shared Function ExechangeDisabledMsg(ByVal PhoneName As String) As String
        Return PhoneMessage("Exchange Disabled", String.Format("Exchange features are currently disabled for the phone {0}. Ask your system administrator to enable them.", PhoneName))
    End Function

    ''' <summary>
    ''' Visual voicemail needs Exchange Server 2010 or later.
    ''' </summary>
    Public Shared Function Exechange2010Msg(ByVal PhoneName As String) As String
        Return PhoneMessage("Exchange 2010 Required", String.Format("Visual voicemail for the phone {0} requires Exchange Server 2010 or later. Ask your system administrator to change the Exchange version.", PhoneName))
    End Function

    Private Shared Function PhoneMessage(ByVal Title As String, ByVal Text As String) As String
        Dim Phone As New PhonesXML.Cisco.GenericPhone
        Phone.IPPhoneText.Title = Title
        Phone.IPPhoneText.Text = Text
        Phone.IPPhoneText.Prompt = "NorviFen"
        Return Phone.getXML
    End Function

#End Region

#Region "Validation"

    ''' <summary>
    ''' The text without its markup: "&lt;p&gt;Hello&lt;/p&gt;" gives "Hello".
    ''' </summary>
    Public Shared Function StripHtml(ByVal Text As String) As String
        If String.IsNullOrEmpty(Text) Then Return String.Empty
        Return HttpUtility.HtmlDecode(Regex.Replace(Text, "<[^>]*>", String.Empty))
    End Function

    ''' <summary>
    ''' A number the phone can dial, by the Settings tab's values. What matches Phone.RegexPattern
    ''' is removed. In a number longer than Phone.ExtensionLength a leading Phone.CountryCode code
    ''' is replaced by its pair, so with "44;0" "+44 20 7946 0018" gives "02079460018", while the
    ''' extension 4401 stays 4401; Phone.AccessCode goes in front of a number still longer than
    ''' Phone.ExtensionLength. Empty stays empty.
    ''' </summary>
    Public Shared Function ValidatePhone(ByVal PhoneNumber As String) As String
        If String.IsNullOrEmpty(PhoneNumber) Then Return String.Empty

        Dim Number As String = Regex.Replace(PhoneNumber, WebSettings.PhoneRegexPattern, String.Empty)
        Dim CountryCode As Array = WebSettings.PhoneCountryCode

        If CountryCode IsNot Nothing AndAlso Number.Length > WebSettings.PhoneExtensionLength AndAlso Number.StartsWith(CountryCode(0)) Then
            Number = If(CountryCode.Length > 1, CountryCode(1), String.Empty) & Number.Substring(CountryCode(0).Length)
        End If

        If Number.Length > WebSettings.PhoneExtensionLength Then Number = WebSettings.PhoneAccessCode & Number

        Return Number
    End Function

    Public Shared Function IsValidIP(ByVal Address As String) As Boolean
        Return Not String.IsNullOrEmpty(Address) AndAlso IPAddress.TryParse(Address, Nothing)
    End Function

    Public Shared Function IsValidEmail(ByVal Address As String) As Boolean
        Return Not String.IsNullOrEmpty(Address) AndAlso Regex.IsMatch(Address.Trim(), "^[^@\s]+@[^@\s]+\.[^@\s]+$")
    End Function

#End Region

End Class
