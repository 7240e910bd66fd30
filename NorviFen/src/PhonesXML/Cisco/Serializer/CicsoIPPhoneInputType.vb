' Models an input form screen for XML serialization, with a title, prompt, target URL, input
' fields and soft keys. Callers add fields and keys one at a time through addInputItems and
' addSoftKey, which append to private lists. The InputItem and SoftKeyItem getters turn those
' lists into arrays each time they are read, so the serializer writes the items in the order they
' were added. The root element is CiscoIPPhoneInput in no namespace.
Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Collections.Generic

Namespace PhonesXML.Cisco.Serializer

    <System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneInput", [Namespace]:="", IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CicsoIPPhoneInputType

        Private titleField As String

        Private promptField As String

        Private uRLField As String
        ''' <summary>
        ''' Collects input fields in call order; duplicates are kept and nothing is validated.
        ''' </summary>
        Dim listInputItems As List(Of CiscoIPPhoneInputItemType) = New List(Of CiscoIPPhoneInputItemType)()
        Private inputItemField() As CiscoIPPhoneInputItemType

        Private softKeyItemField() As CiscoIPPhoneSoftKeyType
        ''' <summary>
        ''' Soft keys in call order, read out through SoftKeyItem.
        ''' </summary>
        Dim listSoftKey As List(Of CiscoIPPhoneSoftKeyType) = New List(Of CiscoIPPhoneSoftKeyType)()

        Public Sub addInputItems(ByVal displayName As String, ByVal defaultValue As String, ByVal queryParam As String)
            Dim msg As CiscoIPPhoneInputItemType = New CiscoIPPhoneInputItemType()
            msg.DefaultValue = defaultValue
            msg.DisplayName = displayName
            msg.QueryStringParam = queryParam
            listInputItems.Add(msg)
        End Sub
        ''' <summary>
        ''' Same as the three-argument overload, plus InputFlags; the shorter overload leaves
        ''' InputFlags unset.
        ''' </summary>
        Public Sub addInputItems(ByVal displayName As String, ByVal defaultValue As String, ByVal queryParam As String, ByVal inputFlags As String)
            Dim msg As CiscoIPPhoneInputItemType = New CiscoIPPhoneInputItemType()
            msg.DefaultValue = defaultValue
            msg.DisplayName = displayName
            msg.QueryStringParam = queryParam
            msg.InputFlags = inputFlags
            listInputItems.Add(msg)
        End Sub

        ''' <summary>
        ''' Position is a UInt16, 0 to 65535. Setting PositionSpecified follows the serializer's
        ''' XxxSpecified convention, so Position is written for every key added here, even position
        ''' 0.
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
        ''' Null strings in Title, Prompt and URL are left out of the output rather than written as
        ''' empty elements.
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
        ''' Each read replaces inputItemField with a fresh array from listInputItems; with no items
        ''' added the array is empty and no InputItem elements are written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("InputItem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property InputItem() As CiscoIPPhoneInputItemType()
            Get
                inputItemField = listInputItems.ToArray()
                Return Me.inputItemField
            End Get
            Set(ByVal value As CiscoIPPhoneInputItemType())
                Me.inputItemField = value
            End Set
        End Property

        ''' <summary>
        ''' Written as SoftKeyItem elements, rebuilt from listSoftKey on every read.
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
