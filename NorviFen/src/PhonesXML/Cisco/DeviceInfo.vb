Imports System.Xml
Imports System.Xml.Linq
Imports System.Net.NetworkInformation

Namespace PhonesXML.Cisco
''' <summary>
''' Reads a phone's device details once, at construction, from its DeviceInformationX page over
''' HTTP. The properties below only read the XML loaded then.
''' </summary>
Public Class DeviceInfo

    Private m_DeviceXml As XElement
    Private m_IPAddress As String

    ''' <summary>
    ''' Invalid input clears the address to Nothing. The constructor sets the field directly, so
    ''' only later assignments are checked.
    ''' </summary>
    Public Property IP() As String
        Get
            ' Return IP Address from device
            Return m_IPAddress
        End Get
        Set(ByVal value As String)
            ' Test if IP is Valid
            ' Save IP Address string for future use
            If Utilities.IsValidIP(value) Then
                m_IPAddress = value
            Else
                m_IPAddress = Nothing
            End If
        End Set
    End Property

    Public ReadOnly Property HostName() As String
        Get
            If String.IsNullOrEmpty(GetElementValue("HostName")) Then Return String.Empty
            Return m_DeviceXml.Element("HostName")
        End Get
    End Property

    Public ReadOnly Property PhoneDN() As String
        Get
            Dim intPhoneDN As Integer
            ' Element names are case-sensitive. Leading zeros are lost in the trip through
            ' Integer, so "0123" comes back as "123".
            If Integer.TryParse(GetElementValue("phoneDN"), intPhoneDN) Then
                Return intPhoneDN
            End If
            ' Also reached when the XML did not load. It comes back as the string "-1".
            Return -1
        End Get
    End Property

    Public Sub New(ByVal IPAddress As String)
        ' Constructor

        ' We will save our IP Address string for future use
        Me.m_IPAddress = IPAddress

        ' We are going to load in the phone's DeviceInformationX XML file
        Try
            Dim settings As New XmlReaderSettings()
            ' A response carrying a DOCTYPE throws here and ends in the catch below.
            settings.DtdProcessing = DtdProcessing.Prohibit
            Using reader As XmlReader = XmlReader.Create(String.Format("http://{0}/DeviceInformationX", Me.m_IPAddress), settings)
                Me.m_DeviceXml = XElement.Load(reader)
            End Using
        Catch ex As Exception
            ' Failures are logged, not rethrown. m_DeviceXml stays Nothing, so HostName gives an
            ' empty string and PhoneDN gives "-1".
            Dim LogError As New ExceptionLogger
            LogError.Log(ex)
        End Try
    End Sub

    ' This interal function will find a node within the phone's DeviceInformationX XML file
    Private Function GetElementValue(ByVal Element As String) As String

        ' Check if our XML loaded
        If Me.m_DeviceXml Is Nothing Then Return Nothing

        ' Return the inner text of the XElement Element
        Return Me.m_DeviceXml.Element(Element)

    End Function


End Class
End Namespace
