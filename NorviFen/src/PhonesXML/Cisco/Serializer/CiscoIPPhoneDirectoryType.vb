' Models a directory listing screen with a title, prompt, entries and soft keys, written under a
' CiscoIPPhoneDirectory root. addDirectoryEntry and addSoftKey append to private lists. The
' DirectoryEntry and SoftKey getters copy those lists into arrays whenever they are read, so
' serialization reflects every add made before getXML runs, in add order.
Imports System
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace PhonesXML.Cisco.Serializer

    <System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneDirectory", [Namespace]:="", IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneDirectoryType

        ''' <summary>
        ''' Title and Prompt are omitted from the output when Nothing.
        ''' </summary>
        Private titleField As String

        Private promptField As String

        Private directoryEntryField() As CiscoIPPhoneDirectoryEntryType
        ''' <summary>
        ''' Entries in call order; the same name or number can be added twice and both are written.
        ''' </summary>
        Dim listEntryType As List(Of CiscoIPPhoneDirectoryEntryType) = New List(Of CiscoIPPhoneDirectoryEntryType)()


        Private softKeyField() As CiscoIPPhoneSoftKeyType
        Dim listSoftKey As List(Of CiscoIPPhoneSoftKeyType) = New List(Of CiscoIPPhoneSoftKeyType)()


        ''' <summary>
        ''' Builds one entry from the two strings and appends it; a null argument just leaves that
        ''' child element out.
        ''' </summary>
        Public Sub addDirectoryEntry(ByVal name As String, ByVal telephone As String)
            Dim msg As CiscoIPPhoneDirectoryEntryType = New CiscoIPPhoneDirectoryEntryType()
            msg.Name = name
            msg.Telephone = telephone
            listEntryType.Add(msg)
        End Sub

        ''' <summary>
        ''' Marks each key's Position as specified, so it is written even when it is 0.
        ''' </summary>
        Public Sub addSoftKey(ByVal name As String, ByVal url As String, ByVal position As UInt16)
            Dim msg As CiscoIPPhoneSoftKeyType = New CiscoIPPhoneSoftKeyType()
            msg.Name = name
            msg.URL = url
            msg.PositionSpecified = True
            msg.Position = position
            listSoftKey.Add(msg)
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Title() As String
            Get
                Return Me.titleField
            End Get
            Set(ByVal value As String)
                Me.titleField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Prompt() As String
            Get
                Return Me.promptField
            End Get
            Set(ByVal value As String)
                Me.promptField = value
            End Set
        End Property

        ''' <summary>
        ''' Rebuilt from listEntryType on each read, giving one DirectoryEntry element per entry.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DirectoryEntry", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DirectoryEntry() As CiscoIPPhoneDirectoryEntryType()
            Get
                directoryEntryField = listEntryType.ToArray()
                Return Me.directoryEntryField
            End Get
            Set(ByVal value As CiscoIPPhoneDirectoryEntryType())
                Me.directoryEntryField = value
            End Set
        End Property

        ''' <summary>
        ''' The property is named SoftKey but its elements are named SoftKeyItem, the same element
        ''' name the other screen types use.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SoftKeyItem")> _
        Public Property SoftKey() As CiscoIPPhoneSoftKeyType()
            Get
                softKeyField = listSoftKey.ToArray()
                Return Me.softKeyField
            End Get
            Set(ByVal value As CiscoIPPhoneSoftKeyType())
                Me.softKeyField = value
            End Set
        End Property
    End Class

End Namespace
