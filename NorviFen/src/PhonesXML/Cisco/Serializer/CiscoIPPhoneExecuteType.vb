' Models a request carrying a list of execute items under a CiscoIPPhoneExecute root.
' addExecuteItem appends to a private list, and the ExecuteItem getter copies that list into an
' array on every read. The serializer therefore writes one ExecuteItem element per added item, in
' add order.
Imports System
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace PhonesXML.Cisco.Serializer

    <System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneExecute", [Namespace]:="", IsNullable:=False)> _
    Public Class CiscoIPPhoneExecuteType

        Private executeItemField() As CiscoIPPhoneExecuteItemType
        Dim listExecuteItem As List(Of CiscoIPPhoneExecuteItemType) = New List(Of CiscoIPPhoneExecuteItemType)()

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Sets PrioritySpecified, so every item added here carries a Priority attribute, including
        ''' priority 0.
        ''' </summary>
        Public Sub addExecuteItem(ByVal url As String, ByVal priority As Byte)
            Dim msg As CiscoIPPhoneExecuteItemType = New CiscoIPPhoneExecuteItemType()
            msg.URL = url
            msg.Priority = priority
            msg.PrioritySpecified = True
            listExecuteItem.Add(msg)
        End Sub

        <System.Xml.Serialization.XmlElementAttribute("ExecuteItem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ExecuteItem() As CiscoIPPhoneExecuteItemType()
            Get
                ' An empty list gives an empty array and no ExecuteItem elements.
                executeItemField = listExecuteItem.ToArray()
                Return Me.executeItemField
            End Get
            Set(ByVal value As CiscoIPPhoneExecuteItemType())
                Me.executeItemField = value
            End Set
        End Property
    End Class

End Namespace
