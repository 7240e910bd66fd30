' Models an error reply carrying one numeric code. The root attribute gives no element name, so
' the root element takes the class name, CiscoIPPhoneError, with Number as an attribute.
Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace PhonesXML.Cisco.Serializer

    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=True), _
     System.Xml.Serialization.XmlRootAttribute([Namespace]:="", IsNullable:=False), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")> _
    Public Class CiscoIPPhoneError

        Private numberField As UInt16

        ''' <summary>
        ''' A UInt16 with no Specified flag, so it is always written; when never set it appears as
        ''' Number="0".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Number() As UInt16
            Get
                Return Me.numberField
            End Get
            Set(ByVal value As UInt16)
                Me.numberField = value
            End Set
        End Property
    End Class

End Namespace
