' Models a graphic file menu screen with a title, prompt, URL, optional location, menu items and
' soft keys, under a CiscoIPPhoneGraphicFileMenu root. addMenuItem and addSoftKey append menu
' items and soft keys to private lists, and the MenuItem and SoftKeyItem getters turn those lists
' into fresh arrays each time they are read. The location coordinates are written only when their
' Specified flags are set. Nothing in this type sets those flags, so callers must set them along
' with the values.
Imports System
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace PhonesXML.Cisco.Serializer

    <System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneGraphicFileMenu", [Namespace]:="", IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneGraphicFileMenuType

        ''' <summary>
        ''' Title and Prompt are omitted when Nothing.
        ''' </summary>
        Private titleField As String

        Private promptField As String

        ''' <summary>
        ''' A Short, so -32768 to 32767; written only when locationXFieldSpecified is True.
        ''' </summary>
        Private locationXField As Short

        Private locationXFieldSpecified As Boolean

        Private locationYField As Short

        Private locationYFieldSpecified As Boolean

        Private uRLField As String

        Private softKeyItemField() As CiscoIPPhoneSoftKeyType
        ''' <summary>
        ''' Soft keys and menu items stay in these lists until a getter copies them out.
        ''' </summary>
        Dim listSoftKey As List(Of CiscoIPPhoneSoftKeyType) = New List(Of CiscoIPPhoneSoftKeyType)()

        Private menuItemField() As CiscoIPPhoneMenuItemType
        Dim listMenuItem As List(Of CiscoIPPhoneMenuItemType) = New List(Of CiscoIPPhoneMenuItemType)()

        ''' <summary>
        ''' Appends one menu item in call order; the name and URL are stored as given.
        ''' </summary>
        Public Sub addMenuItem(ByVal name As String, ByVal url As String)
            Dim msg As CiscoIPPhoneMenuItemType = New CiscoIPPhoneMenuItemType()
            msg.Name = name
            msg.URL = url
            listMenuItem.Add(msg)
        End Sub

        ''' <summary>
        ''' Sets PositionSpecified with Position, so the position is written for each key added
        ''' here.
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
        ''' Example: LocationX = 10 with LocationXSpecified left False produces no LocationX
        ''' element; setting the flag True writes &lt;LocationX&gt;10&lt;/LocationX&gt;.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property LocationX() As Short
            Get
                Return Me.locationXField
            End Get
            Set(ByVal value As Short)
                Me.locationXField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property LocationXSpecified() As Boolean
            Get
                Return Me.locationXFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.locationXFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Same rule as LocationX: the value appears only when LocationYSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property LocationY() As Short
            Get
                Return Me.locationYField
            End Get
            Set(ByVal value As Short)
                Me.locationYField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property LocationYSpecified() As Boolean
            Get
                Return Me.locationYFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.locationYFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Omitted from the output when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set(ByVal value As String)
                Me.uRLField = value
            End Set
        End Property

        ''' <summary>
        ''' Rebuilt from listSoftKey on each read, so the array holds every key added so far.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SoftKeyItem")> _
        Public Property SoftKeyItem() As CiscoIPPhoneSoftKeyType()
            Get
                softKeyItemField = listSoftKey.ToArray
                Return Me.softKeyItemField
            End Get
            Set(ByVal value As CiscoIPPhoneSoftKeyType())
                Me.softKeyItemField = value

            End Set
        End Property

        ''' <summary>
        ''' Rebuilt from listMenuItem on each read; with no items added, no MenuItem elements are
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("MenuItem")> _
        Public Property MenuItem() As CiscoIPPhoneMenuItemType()
            Get
                menuItemField = listMenuItem.ToArray()
                Return Me.menuItemField
            End Get
            Set(ByVal value As CiscoIPPhoneMenuItemType())
                Me.menuItemField = value

            End Set
        End Property
    End Class

End Namespace
