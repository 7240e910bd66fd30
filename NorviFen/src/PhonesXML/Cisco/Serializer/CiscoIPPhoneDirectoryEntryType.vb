' Holds one directory name and telephone number. It has no root attribute, so when nested it is
' written under the element name its containing property gives it.
Imports System
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace PhonesXML.Cisco.Serializer

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneDirectoryEntryType

        Private nameField As String

        Private telephoneField As String

        ''' <summary>
        ''' Both strings are written as plain child elements; a null value is left out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as a string, so leading zeros and symbols pass through unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Telephone() As String
            Get
                Return Me.telephoneField
            End Get
            Set(ByVal value As String)
                Me.telephoneField = value
            End Set
        End Property
    End Class

End Namespace
