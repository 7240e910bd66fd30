' Holds one icon entry: an index, width, height, depth and raw data bytes. It has no root
' attribute, so when nested it is written under the element name its container gives it. Every
' numeric field is a value type with no Specified flag, so all four are written, as 0 when never
' set.
Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace PhonesXML.Cisco.Serializer

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneIconItemType

        ''' <summary>
        ''' A Short, so the index can be from -32768 to 32767.
        ''' </summary>
        Private indexField As Short

        Private widthField As UInt16

        Private heightField As UInt16

        Private depthField As UInt16

        Private dataField() As Byte

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Index() As Short
            Get
                Return Me.indexField
            End Get
            Set(ByVal value As Short)
                Me.indexField = value
            End Set
        End Property

        ''' <summary>
        ''' Width, Height and Depth are UInt16, 0 to 65535.
        ''' </summary>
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
        ''' hexBinary output: the bytes 0xFF, 0x00 are written as FF00; a Nothing array writes no
        ''' Data element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="hexBinary")> _
        Public Property Data() As Byte()
            Get
                ' Returns the caller's array itself, so later changes to it show up in the
                ' serialized output.
                Return Me.dataField
            End Get
            Set(ByVal value As Byte())
                Me.dataField = value
            End Set
        End Property
    End Class

End Namespace
