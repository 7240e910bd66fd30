' Builds the XML text for one phone screen object and returns it as a string. Each read-only
' property creates its object on first read and, at that moment, points the shared Serializer and
' Component fields at it, so the object created most recently is the one getXML writes. Callers
' fill the returned object, then call getXML, which serializes Component through Serializer
' without the xsi and xsd namespace declarations. Serializer starts as Nothing, so at least one
' property must be read before either getXML overload is called.
Imports System
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports Microsoft.VisualBasic
Imports NorviFen.PhonesXML.Cisco.Serializer

Namespace PhonesXML.Cisco
    Friend Class BaseCiscoPhone
        ''' <summary>
        ''' Set by each property getter at the moment it creates its object; both getXML overloads
        ''' call Serialize on it, so it must match the runtime type of Component.
        ''' </summary>
        Protected Serializer As XmlSerializer = Nothing
        ''' <summary>
        ''' The object that getXML writes. The first property read replaces the initial plain
        ''' Object, together with Serializer.
        ''' </summary>
        Protected Component As Object = New Object()

        ''' <summary>
        ''' Backing objects for the properties below. Each stays Nothing until its property is first
        ''' read and is then kept for the life of this instance, so repeated reads return and fill
        ''' the same object.
        ''' </summary>
        Dim m_ipphonemenu As CiscoIPPhoneMenuType = Nothing
        Dim m_ipphoneimage As CiscoIPPhoneImageType = Nothing
        Dim m_ipphoneimagefile As CiscoIPPhoneImageFileType = Nothing
        Dim m_ipphonetext As CiscoIPPhoneTextType = Nothing
        Dim m_ipphoneinput As CicsoIPPhoneInputType = Nothing
        Dim ipphonedirectory As CiscoIPPhoneDirectoryType = Nothing
        Dim m_ipphoneiconmenu As CiscoIPPhoneIconMenuType = Nothing
        Dim m_ipphoneexecute As CiscoIPPhoneExecuteType = Nothing
        Dim m_ipphoneresponse As CiscoIPPhoneResponseItemType = Nothing
        Dim m_ipphoneerror As CiscoIPPhoneError = Nothing

        Public ReadOnly Property IPPhoneMenu() As CiscoIPPhoneMenuType
            Get
                ' Only the creating read switches Serializer and Component. Example: reading
                ' IPPhoneMenu, then IPPhoneText, then IPPhoneMenu again leaves the text object as
                ' the one getXML writes, because the third read finds the menu already built and
                ' changes nothing.
                If m_ipphonemenu Is Nothing Then
                    m_ipphonemenu = New CiscoIPPhoneMenuType()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneMenuType))
                    Me.Component = m_ipphonemenu
                End If
                Return m_ipphonemenu
            End Get
        End Property

        Public ReadOnly Property IPPhoneImage() As CiscoIPPhoneImageType
            Get
                If m_ipphoneimage Is Nothing Then
                    m_ipphoneimage = New CiscoIPPhoneImageType()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneImageType))
                    Me.Component = m_ipphoneimage
                End If
                Return m_ipphoneimage
            End Get
        End Property

        Public ReadOnly Property IPPhoneImageFile() As CiscoIPPhoneImageFileType
            Get
                If m_ipphoneimagefile Is Nothing Then
                    m_ipphoneimagefile = New CiscoIPPhoneImageFileType()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneImageFileType))
                    Me.Component = m_ipphoneimagefile
                End If
                Return m_ipphoneimagefile
            End Get
        End Property

        Public ReadOnly Property IPPhoneText() As CiscoIPPhoneTextType
            Get
                If m_ipphonetext Is Nothing Then
                    m_ipphonetext = New CiscoIPPhoneTextType()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneTextType))
                    Me.Component = m_ipphonetext
                End If
                Return m_ipphonetext
            End Get
        End Property
        Public ReadOnly Property IPPhoneInput() As CicsoIPPhoneInputType
            Get
                If m_ipphoneinput Is Nothing Then
                    m_ipphoneinput = New CicsoIPPhoneInputType()
                    Me.Serializer = New XmlSerializer(GetType(CicsoIPPhoneInputType))
                    Me.Component = m_ipphoneinput
                End If
                Return m_ipphoneinput
            End Get
        End Property

        ''' <summary>
        ''' UTM-2041. Created a new property, and adding it to other service methods. 
        ''' </summary>
        Public ReadOnly Property IPPhoneDirecotory() As CiscoIPPhoneDirectoryType
            Get
                If ipphonedirectory Is Nothing Then
                    ipphonedirectory = New CiscoIPPhoneDirectoryType()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneDirectoryType))
                    Me.Component = ipphonedirectory
                End If
                Return ipphonedirectory
            End Get
        End Property

        Public ReadOnly Property IPPhoneIconMenu() As CiscoIPPhoneIconMenuType
            Get
                If m_ipphoneiconmenu Is Nothing Then
                    m_ipphoneiconmenu = New CiscoIPPhoneIconMenuType()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneIconMenuType))
                    Me.Component = m_ipphoneiconmenu
                End If
                Return m_ipphoneiconmenu
            End Get
        End Property

        Public ReadOnly Property IPPhoneExecute() As CiscoIPPhoneExecuteType
            Get
                If m_ipphoneexecute Is Nothing Then
                    m_ipphoneexecute = New CiscoIPPhoneExecuteType()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneExecuteType))
                    Me.Component = m_ipphoneexecute
                End If
                Return m_ipphoneexecute
            End Get
        End Property

        ''' <summary>
        ''' Exposes a single response item rather than CiscoIPhoneResponseType, so the first read
        ''' makes that item type the serialized root.
        ''' </summary>
        Public ReadOnly Property IPPhoneResponse() As CiscoIPPhoneResponseItemType
            Get
                If m_ipphoneresponse Is Nothing Then
                    m_ipphoneresponse = New CiscoIPPhoneResponseItemType()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneResponseItemType))
                    Me.Component = m_ipphoneresponse
                End If
                Return m_ipphoneresponse
            End Get
        End Property

        Public ReadOnly Property IPPhoneError() As CiscoIPPhoneError
            Get
                If m_ipphoneerror Is Nothing Then
                    m_ipphoneerror = New CiscoIPPhoneError()
                    Me.Serializer = New XmlSerializer(GetType(CiscoIPPhoneError))
                    Me.Component = m_ipphoneerror
                End If
                Return m_ipphoneerror
            End Get
        End Property

        Public Function getXML() As String
            ''UTM-2063. Modified this method for avoiding <?xml version="1.0" encoding="utf-16"?> tag this tag
            ''in all cisco phones XML's, It's incorrect for cisco and not working on push calls.
            Dim _mem As MemoryStream
            ' Mapping the empty prefix to the empty namespace stops XmlSerializer from adding
            ' xmlns:xsi and xmlns:xsd attributes to the root element.
            Dim _xmlns As XmlSerializerNamespaces = New XmlSerializerNamespaces()
            _xmlns.Add("", "")

            _mem = New MemoryStream()
            ' Writing bytes through a UTF-8 writer makes the declaration say utf-8. Serializing to
            ' a StringWriter would make it say utf-16. The writer's encoding writes no byte-order
            ' mark, so the text starts at the declaration.
            Dim _xmlTextWriter As XmlTextWriter = New XmlTextWriter(_mem, New UTF8Encoding(False))

            ' Throws if no property has been read yet, since Serializer is still Nothing. The
            ' writer keeps its default formatting, so the output has no indentation.
            Serializer.Serialize(_xmlTextWriter, Component, _xmlns)

            ' ToArray copies only the bytes actually written, not the stream's whole buffer
            ' capacity.
            Return UTF8ByteArrayToString(_mem.ToArray())
        End Function

        ''' <summary>
        ''' includeDeclaration False drops the XML declaration entirely. True gives the same output
        ''' as getXML(), with a utf-8 declaration.
        ''' </summary>
        Public Function getXML(ByVal includeDeclaration As Boolean) As String
            ' False serializes into a StringWriter with the declaration turned off, so the
            ' StringWriter's UTF-16 encoding never shows up in the text.
            If includeDeclaration = False Then
                Dim _xmlns As XmlSerializerNamespaces = New XmlSerializerNamespaces()
                _xmlns.Add("", "")

                Dim _xmlSettings As XmlWriterSettings = New XmlWriterSettings()
                _xmlSettings.OmitXmlDeclaration = True
                Dim _stringWriter As StringWriter = New StringWriter()
                Using _writer As XmlWriter = XmlWriter.Create(_stringWriter, _xmlSettings)
                    Serializer.Serialize(_writer, Component, _xmlns)
                End Using
                ' Read only after End Using, because disposing the XmlWriter flushes any buffered
                ' output into the StringWriter.
                Return _stringWriter.ToString()
            Else
                Return getXML()
            End If
        End Function

        ''' <summary>
        ''' Decodes with UTF-8 to match the encoding the writer used in getXML.
        ''' </summary>
        Private Function UTF8ByteArrayToString(ByVal bytes As Byte()) As String
            Dim encoding As New UTF8Encoding()
            Return encoding.GetString(bytes)
        End Function
    End Class
End Namespace
