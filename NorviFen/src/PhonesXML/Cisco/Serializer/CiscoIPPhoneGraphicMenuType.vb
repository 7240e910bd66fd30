' Models a graphic menu screen that carries its own Data bytes inline, with a title, prompt,
' optional location, width, height, depth, menu items and soft keys, under a
' CiscoIPPhoneGraphicMenu root. Callers set the dimension fields and Data directly. They append
' menu items and soft keys through addMenuItem and addSoftKey, and the MenuItem and SoftKeyItem
' getters copy those lists into arrays on each read. LocationX and LocationY are written only when
' their Specified flags are set, which nothing here does, while Width, Height and Depth are always
' written.
Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Collections.Generic

Namespace PhonesXML.Cisco.Serializer

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneGraphicMenu", [Namespace]:="", IsNullable:=False)> _
    Public Class CiscoIPPhoneGraphicMenuType

        Private titleField As String

        Private promptField As String

        ''' <summary>
        ''' Short coordinates, -32768 to 32767, each paired with a Specified flag that starts False.
        ''' </summary>
        Private locationXField As Short

        Private locationXFieldSpecified As Boolean

        Private locationYField As Short

        Private locationYFieldSpecified As Boolean

        ''' <summary>
        ''' UInt16 values with no Specified flag, so they are always written, as 0 when never set.
        ''' </summary>
        Private widthField As UInt16

        Private heightField As UInt16

        Private depthField As UInt16

        ''' <summary>
        ''' Stored and returned by reference, not copied.
        ''' </summary>
        Private dataField() As Byte

        ''' <summary>
        ''' Menu items wait in listMenuItem until the MenuItem getter copies them out; menuItemField
        ''' holds only the last copy or a value given to the setter.
        ''' </summary>
        Private menuItemField() As CiscoIPPhoneMenuItemType
        Dim listMenuItem As List(Of CiscoIPPhoneMenuItemType) = New List(Of CiscoIPPhoneMenuItemType)()

        Private softKeyItemField() As CiscoIPPhoneSoftKeyType
        Dim listSoftKey As List(Of CiscoIPPhoneSoftKeyType) = New List(Of CiscoIPPhoneSoftKeyType)()

        ''' <summary>
        ''' Appends one menu item in call order; duplicates are kept.
        ''' </summary>
        Public Sub addMenuItem(ByVal name As String, ByVal url As String)
            Dim msg As CiscoIPPhoneMenuItemType = New CiscoIPPhoneMenuItemType()
            msg.Name = name
            msg.URL = url
            listMenuItem.Add(msg)
        End Sub

        ''' <summary>
        ''' Position is a UInt16 and is always marked specified, so every added key writes it.
        ''' </summary>
        Public Sub addSoftKey(ByVal name As String, ByVal url As String, ByVal position As UInt16)
            Dim msg As CiscoIPPhoneSoftKeyType = New CiscoIPPhoneSoftKeyType()
            msg.Name = name
            msg.URL = url
            msg.PositionSpecified = True
            msg.Position = position
            listSoftKey.Add(msg)
        End Sub

        ''' <summary>
        ''' Title and Prompt are left out of the output when Nothing.
        ''' </summary>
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
        ''' Written only when LocationXSpecified is True; for example, LocationX = -5 with the flag
        ''' False gives no LocationX element.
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
        ''' Same rule as LocationX, controlled by LocationYSpecified.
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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Width() As UInt16
            Get
                Return Me.widthField
            End Get
            Set(ByVal value As UInt16)
                Me.widthField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Height() As UInt16
            Get
                Return Me.heightField
            End Get
            Set(ByVal value As UInt16)
                Me.heightField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Depth() As UInt16
            Get
                Return Me.depthField
            End Get
            Set(ByVal value As UInt16)
                Me.depthField = value
            End Set
        End Property

        ''' <summary>
        ''' hexBinary writes each byte as two hex digits, so the bytes 0x0F, 0xA0, 0x01 become the
        ''' text 0FA001; a Nothing array is left out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="hexBinary")> _
        Public Property Data() As Byte()
            Get
                Return Me.dataField
            End Get
            Set(ByVal value As Byte())
                Me.dataField = value
            End Set
        End Property

        ''' <summary>
        ''' Rebuilt from listMenuItem on every read, giving one MenuItem element per added item in
        ''' add order.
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

        ''' <summary>
        ''' Rebuilt from listSoftKey on every read; an empty list writes no SoftKeyItem elements.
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
    End Class

End Namespace
