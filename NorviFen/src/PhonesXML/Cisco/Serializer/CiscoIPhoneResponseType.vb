' Models a response screen holding a list of response items under a CiscoIPPhoneResponse root.
' addResponseItem builds each item and appends it to a private list, which the ResponseItem getter
' copies out when the serializer reads it.
Imports System
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace PhonesXML.Cisco.Serializer

    <System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneResponse", [Namespace]:="", IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPhoneResponseType

        Private responseItemField() As CiscoIPPhoneResponseItemType
        ''' <summary>
        ''' Items in call order; duplicates are kept.
        ''' </summary>
        Dim listResponseItem As List(Of CiscoIPPhoneResponseItemType) = New List(Of CiscoIPPhoneResponseItemType)()

        ''' <summary>
        ''' Empty constructor; the field initializer creates the item list, so addResponseItem can
        ''' be called right away.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Status is a Short, -32768 to 32767; dataString is stored in the item's Data property as
        ''' given.
        ''' </summary>
        Public Sub addResponseItem(ByVal dataString As String, ByVal url As String, ByVal status As Short)
            Dim msg As CiscoIPPhoneResponseItemType = New CiscoIPPhoneResponseItemType()
            msg.Data = dataString
            msg.URL = url
            msg.Status = status
            listResponseItem.Add(msg)
        End Sub

        ''' <summary>
        ''' Written as one ResponseItem element per array entry. The getter rebuilds the array from
        ''' the items that addResponseItem added, so a value given to the setter is replaced.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ResponseItem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property ResponseItem() As CiscoIPPhoneResponseItemType()
            Get
                responseItemField = listResponseItem.ToArray()
                Return Me.responseItemField
            End Get
            Set(ByVal value As CiscoIPPhoneResponseItemType())
                Me.responseItemField = value
            End Set
        End Property

    End Class

End Namespace
