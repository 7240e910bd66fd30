' Holds one execute request: a URL attribute and an optional Priority attribute, written as a
' nested element under its container's element name.
Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace PhonesXML.Cisco.Serializer

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneExecuteItemType

        ''' <summary>
        ''' A Byte, so Priority ranges from 0 to 255.
        ''' </summary>
        Private priorityField As Byte

        Private priorityFieldSpecified As Boolean

        Private uRLField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property Priority() As Byte
            Get
                Return Me.priorityField
            End Get
            Set(ByVal value As Byte)
                Me.priorityField = value
            End Set
        End Property

        ''' <summary>
        ''' Under the serializer's XxxSpecified convention, Priority is written only while this is
        ''' True. It starts False, so a freshly created item has no Priority attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PrioritySpecified() As Boolean
            Get
                Return Me.priorityFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.priorityFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Left out when Nothing; any other string is written with XML escaping applied by the
        ''' writer.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set(ByVal value As String)
                Me.uRLField = value
            End Set
        End Property
    End Class

End Namespace
