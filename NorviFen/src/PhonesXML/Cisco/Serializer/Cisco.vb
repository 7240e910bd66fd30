' Defines the XML shapes of the phone screens as classes for XmlSerializer. Each screen class has
' an XmlRoot that names its document element, its scalar properties become child elements, and its
' repeated children come out as flat runs of sibling elements. Screen classes with repeated
' children keep them in private Lists that their add methods fill. Each array property copies its
' List into its backing array on every get, and that array is what the serializer writes, so
' children appear in the order they were added. Optional numeric elements are paired with
' XmlIgnore'd ...Specified flags that the serializer checks before writing them, and the item
' classes for menu entries, soft keys, input and response fields are plain property holders.
Imports System.Xml.Serialization


Namespace PhonesXML.Cisco.Serializer


    ''' <summary>
    ''' Icon menu screen with title, prompt, menu entries, icon images and soft keys. Entries, icons
    ''' and keys are added only through addMenuItem, addIconItem and addSoftKey, and they reach the
    ''' XML through the MenuItem, IconItem and SoftKeyItem getters.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneIconMenu", _
                                               [Namespace]:="", _
                                               IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")> _
    Public Class CiscoIPPhoneIconMenuType

#Region "Definition"
        ''' <summary>
        ''' Title and Prompt have no add method and no default value; a screen built without setting
        ''' them has no Title or Prompt element.
        ''' </summary>
        Private titleField As String

        Private promptField As String

        ''' <summary>
        ''' Holds the last array produced by the MenuItem getter or passed to its setter; the getter
        ''' replaces it from listMenuItem on every read.
        ''' </summary>
        Private menuItemField() As CiscoIPPhoneMenuItemType

        ''' <summary>
        ''' Created with the instance, so addMenuItem can append without a null check; the order of
        ''' additions is the order of MenuItem elements in the output.
        ''' </summary>
        Private listMenuItem As New List(Of CiscoIPPhoneMenuItemType)

        Private iconItemField() As CiscoIPPhoneIconItemType

        ''' <summary>
        ''' Uses the same list-behind-array arrangement as the menu items: addIconItem fills it and
        ''' the IconItem getter copies it into iconItemField.
        ''' </summary>
        Private listIconType As New List(Of CiscoIPPhoneIconItemType)

        Private softKeyItemField() As CiscoIPPhoneSoftKeyType

        ''' <summary>
        ''' Filled by addSoftKey; an instance with no soft keys yields an empty array and so no
        ''' SoftKeyItem elements.
        ''' </summary>
        Private listSoftKey As New List(Of CiscoIPPhoneSoftKeyType)
#End Region

        ''' <summary>
        ''' Builds one icon item from the given bytes, size and index and appends it. The list
        ''' accepts duplicate indexes and any data length, so each call adds one more IconItem
        ''' element. Height and width are UInt16 (0 to 65535) and index is Int16.
        ''' </summary>
        Public Sub addIconItem(ByVal data As Byte(), _
                               ByVal height As UInt16, _
                               ByVal width As UInt16, _
                               ByVal index As Int16)

            Dim oIconItem As New CiscoIPPhoneIconItemType
            oIconItem.Data = data
            oIconItem.Height = height
            oIconItem.Width = width
            oIconItem.Index = index
            ' Appending to the list is the only way icons reach the output; the IconItem getter
            ' copies the list later.
            listIconType.Add(oIconItem)

        End Sub

        ''' <summary>
        ''' Appends one entry. A Nothing name or url is kept as is, and the serializer then leaves
        ''' that child element out of the entry.
        ''' </summary>
        Public Sub addMenuItem(ByVal name As String, _
                               ByVal url As String)

            Dim oMenu As New CiscoIPPhoneMenuItemType
            oMenu.Name = name
            oMenu.URL = url
            listMenuItem.Add(oMenu)

        End Sub

        ''' <summary>
        ''' Turns PositionSpecified on, so the Position element is written for every key added here;
        ''' a key with Position 3 but the flag left False would lose the 3 in the XML. Keys are
        ''' written in the order they were added, not sorted by position.
        ''' </summary>
        Public Sub addSoftKey(ByVal name As String, _
                              ByVal url As String, _
                              ByVal position As UInt16)

            Dim oSoftKey As New CiscoIPPhoneSoftKeyType
            oSoftKey.Name = name
            oSoftKey.URL = url
            oSoftKey.PositionSpecified = True
            oSoftKey.Position = position
            listSoftKey.Add(oSoftKey)

        End Sub

        ''' <summary>
        ''' Unqualified form writes the element with no namespace prefix, matching the empty root
        ''' namespace; a Nothing title is left out.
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
        ''' An array with XmlElement is flattened: three entries become three sibling MenuItem
        ''' elements under the root, with no wrapping element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("MenuItem")> _
        Public Property MenuItem() As CiscoIPPhoneMenuItemType()
            Get
                ' The copy happens here, so the getter is the point where list contents become
                ' serializable; an array obtained before later adds will not contain them.
                menuItemField = listMenuItem.ToArray
                Return Me.menuItemField
            End Get
            Set(ByVal value As CiscoIPPhoneMenuItemType())
                Me.menuItemField = value
            End Set
        End Property

        ''' <summary>
        ''' Flattened like MenuItem into sibling IconItem elements, written in the order addIconItem
        ''' was called.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("IconItem", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property IconItem() As CiscoIPPhoneIconItemType()
            Get
                ' Array order follows the order of additions and does not depend on the Index
                ' values given to addIconItem; nothing renumbers them.
                iconItemField = listIconType.ToArray
                Return Me.iconItemField
            End Get
            Set(ByVal value As CiscoIPPhoneIconItemType())
                Me.iconItemField = value
            End Set
        End Property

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

    ''' <summary>
    ''' Image screen that carries a URL for the image instead of its bytes, plus optional position
    ''' and soft keys; soft keys come only from addSoftKey.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneImageFile", _
                                               [Namespace]:="", _
                                               IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneImageFileType

#Region "Definition"
        Private titleField As String

        Private promptField As String

        Private locationXField As Short

        ''' <summary>
        ''' False by default, so LocationX is left out unless LocationXSpecified is set; setting
        ''' LocationX alone changes nothing in the XML.
        ''' </summary>
        Private locationXFieldSpecified As Boolean

        Private locationYField As Short

        Private locationYFieldSpecified As Boolean

        ''' <summary>
        ''' URL of the image to display, written as a plain element; Nothing leaves it out.
        ''' </summary>
        Private uRLField As String

        Private softKeyItemField() As CiscoIPPhoneSoftKeyType

        Private listSoftKey As New List(Of CiscoIPPhoneSoftKeyType)
#End Region

        ''' <summary>
        ''' Works like the icon menu's addSoftKey: the key gets PositionSpecified True and is
        ''' appended to listSoftKey.
        ''' </summary>
        Public Sub addSoftKey(ByVal name As String, _
                              ByVal url As String, _
                              ByVal position As UInt16)

            Dim oSoftKey As New CiscoIPPhoneSoftKeyType
            oSoftKey.Name = name
            oSoftKey.URL = url
            oSoftKey.PositionSpecified = True
            oSoftKey.Position = position
            listSoftKey.Add(oSoftKey)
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
        ''' Short, so the range is -32768 to 32767; the serializer writes it only when
        ''' LocationXSpecified is True.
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

        ''' <summary>
        ''' XmlIgnore keeps the flag out of the document. XmlSerializer pairs a Boolean member named
        ''' after another member plus Specified with that member, and skips the member while the
        ''' flag is False.
        ''' </summary>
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
        ''' Written only while LocationYSpecified is True; the two flags are independent, so one
        ''' coordinate can appear without the other.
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
        ''' Plain string element written with XML escaping, so &amp; becomes &amp;amp;; Nothing
        ''' leaves it out.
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

        <System.Xml.Serialization.XmlElementAttribute("SoftKeyItem")> _
        Public Property SoftKeyItem() As CiscoIPPhoneSoftKeyType()
            Get
                ' Rebuilt from listSoftKey on each read, so the serializer sees every addSoftKey
                ' call made before serialization.
                softKeyItemField = listSoftKey.ToArray
                Return Me.softKeyItemField
            End Get
            Set(ByVal value As CiscoIPPhoneSoftKeyType())
                Me.softKeyItemField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Image screen that carries the pixels themselves in Data, with their Width, Height and Depth,
    ''' plus optional position and soft keys.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneImage", _
                                               [Namespace]:="", _
                                               IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneImageType

#Region "Definition"
        Private titleField As String

        Private promptField As String

        ''' <summary>
        ''' The coordinate fields follow the image file screen: each Short value has its own
        ''' Specified flag.
        ''' </summary>
        Private locationXField As Short

        Private locationXFieldSpecified As Boolean

        Private locationYField As Short

        Private locationYFieldSpecified As Boolean

        ''' <summary>
        ''' Width, Height and Depth are UInt16 with no Specified flags, so each is always written,
        ''' as 0 when never set.
        ''' </summary>
        Private widthField As UInt16

        Private heightField As UInt16

        Private depthField As UInt16

        ''' <summary>
        ''' Raw image bytes, serialized as hexBinary by the Data property.
        ''' </summary>
        Private dataField As Byte()

        Private softKeyItemField() As CiscoIPPhoneSoftKeyType

        Private listSoftKey As New List(Of CiscoIPPhoneSoftKeyType)
#End Region

        ''' <summary>
        ''' Appends a key with PositionSpecified True, as the other screens do.
        ''' </summary>
        Public Sub addSoftKey(ByVal name As String, _
                              ByVal url As String, _
                              ByVal position As UInt16)

            Dim oSoftKey As New CiscoIPPhoneSoftKeyType
            oSoftKey.Name = name
            oSoftKey.URL = url
            oSoftKey.PositionSpecified = True
            oSoftKey.Position = position
            listSoftKey.Add(oSoftKey)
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
        ''' Follows the same optional-coordinate rule as the image file screen: it is written only
        ''' when LocationXSpecified is True.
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
        ''' hexBinary writes each byte as two hex digits, so bytes 15 and 160 become 0FA0 and the
        ''' text is twice as long as the byte count; Nothing leaves the element out.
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

        <System.Xml.Serialization.XmlElementAttribute("SoftKeyItem")> _
        Public Property SoftKeyItem() As CiscoIPPhoneSoftKeyType()
            Get
                ' A copy of listSoftKey taken at read time.
                softKeyItemField = listSoftKey.ToArray
                Return Me.softKeyItemField
            End Get
            Set(ByVal value As CiscoIPPhoneSoftKeyType())
                Me.softKeyItemField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Input field description that holds only strings; with no XmlRoot, serializing it on its own
    ''' uses the class name as the root element. A Nothing value leaves its element out, and
    ''' InputFlags and DefaultValue are written as given without any checking.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneInputItemType

#Region "Definition"
        Private displayNameField As String

        Private queryStringParamField As String

        Private inputFlagsField As String

        Private defaultValueField As String
#End Region

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DisplayName() As String
            Get
                Return Me.displayNameField
            End Get
            Set(ByVal value As String)
                Me.displayNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property QueryStringParam() As String
            Get
                Return Me.queryStringParamField
            End Get
            Set(ByVal value As String)
                Me.queryStringParamField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property InputFlags() As String
            Get
                Return Me.inputFlagsField
            End Get
            Set(ByVal value As String)
                Me.inputFlagsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property DefaultValue() As String
            Get
                Return Me.defaultValueField
            End Get
            Set(ByVal value As String)
                Me.defaultValueField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Single menu entry. XmlRoot applies only when it is serialized on its own; inside a menu, its
    ''' element name comes from the parent's XmlElement attribute, which is also MenuItem.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute("MenuItem", _
                                               [Namespace]:="", _
                                               IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneMenuItemType

#Region "Definition"
        Private nameField As String

        Private uRLField As String
#End Region

        ''' <summary>
        ''' Name and URL are plain strings, and each is optional in the output because a Nothing
        ''' value is left out.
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

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property URL() As String
            Get
                Return Me.uRLField
            End Get
            Set(ByVal value As String)
                Me.uRLField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Plain menu screen with title, prompt, entries and soft keys; it uses the same list-to-array
    ''' mechanism as the icon menu but has no icons.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneMenu", _
                                               [Namespace]:="", _
                                               IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneMenuType

#Region "Definition"
        Private titleField As String

        Private promptField As String

        Private menuItemField() As CiscoIPPhoneMenuItemType

        ''' <summary>
        ''' Filled by addMenuItems and copied into menuItemField by the MenuItem getter.
        ''' </summary>
        Private listMenuItem As New List(Of CiscoIPPhoneMenuItemType)

        Private softKeyItemField() As CiscoIPPhoneSoftKeyType

        Private listSoftKey As New List(Of CiscoIPPhoneSoftKeyType)
#End Region

        ''' <summary>
        ''' Adds a single entry per call despite the plural name; calling it twice with the same
        ''' name and url yields two identical MenuItem elements.
        ''' </summary>
        Public Sub addMenuItems(ByVal name As String, _
                                ByVal url As String)

            Dim oMenu As New CiscoIPPhoneMenuItemType
            oMenu.Name = name
            oMenu.URL = url
            listMenuItem.Add(oMenu)

        End Sub

        ''' <summary>
        ''' Appends a soft key with PositionSpecified True after any keys already added.
        ''' </summary>
        Public Sub addSoftKey(ByVal name As String, _
                              ByVal url As String, _
                              ByVal position As UInt16)

            Dim oSoftKey As New CiscoIPPhoneSoftKeyType
            oSoftKey.Name = name
            oSoftKey.URL = url
            oSoftKey.PositionSpecified = True
            oSoftKey.Position = position
            listSoftKey.Add(oSoftKey)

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
        ''' Flattened into sibling MenuItem elements in the order they were added.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("MenuItem")> _
        Public Property MenuItem() As CiscoIPPhoneMenuItemType()
            Get
                menuItemField = listMenuItem.ToArray
                Return Me.menuItemField
            End Get
            Set(ByVal value As CiscoIPPhoneMenuItemType())
                Me.menuItemField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("SoftKeyItem")> _
        Public Property SoftKeyItem() As CiscoIPPhoneSoftKeyType()
            Get
                softKeyItemField = listSoftKey.ToArray
                ' Rebuilt from listSoftKey on every read, as in the other screens.
                Return Me.softKeyItemField
            End Get
            Set(ByVal value As CiscoIPPhoneSoftKeyType())
                Me.softKeyItemField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Result entry with status, data and URL; with no XmlRoot, its own root element would take the
    ''' class name.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneResponseItemType

#Region "Definition"
        Private statusField As Short

        Private dataField As String

        Private uRLField As String
#End Region

        ''' <summary>
        ''' Short with no Specified flag, so Status is always written, as 0 when unset; the type
        ''' allows negative values.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Status() As Short
            Get
                Return Me.statusField
            End Get
            Set(ByVal value As Short)
                Me.statusField = value
            End Set
        End Property

        ''' <summary>
        ''' Written as text, unlike the image screens' hexBinary byte data.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Data() As String
            Get
                Return Me.dataField
            End Get
            Set(ByVal value As String)
                Me.dataField = value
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
    End Class

    ''' <summary>
    ''' Soft key entry. The add methods on the screens fill Name, URL and Position and set
    ''' PositionSpecified; they never set URLDown.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute("SoftKeyItem", _
                                               [Namespace]:="", _
                                               IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneSoftKeyType

#Region "Definition"
        Private nameField As String

        Private uRLField As String

        Private PositionField As UInt16

        ''' <summary>
        ''' False on a new instance; the add methods set it to True so that Position is serialized.
        ''' </summary>
        Private PositionFieldSpecified As Boolean

        Private uRLDownField As String
#End Region

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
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
        ''' UInt16, so the range is 0 to 65535; it is left out of the XML while PositionSpecified is
        ''' False, even when nonzero.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Position() As UInt16
            Get
                Return Me.PositionField
            End Get
            Set(ByVal value As UInt16)
                Me.PositionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property PositionSpecified() As Boolean
            Get
                Return Me.PositionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.PositionFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Optional second URL; the add methods leave it Nothing, so it is left out unless assigned
        ''' directly.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property URLDown() As String
            Get
                Return Me.uRLDownField
            End Get
            Set(ByVal value As String)
                Me.uRLDownField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Status screen with text, an optional timer, optional position and inline image data. It has
    ''' no soft keys and no add methods, so every value is set through its properties.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneStatus", _
                                               [Namespace]:="", _
                                               IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneStatusType

#Region "Definition"
        Private textField As String

        Private timerField As UInt16

        ''' <summary>
        ''' False by default, which leaves Timer out of the XML until TimerSpecified is set to True.
        ''' </summary>
        Private timerFieldSpecified As Boolean

        Private locationXField As Short

        Private locationXFieldSpecified As Boolean

        Private locationYField As Short

        Private locationYFieldSpecified As Boolean

        ''' <summary>
        ''' Width, Height and Depth carry no Specified flags and are always written, even as 0.
        ''' </summary>
        Private widthField As UInt16

        Private heightField As UInt16

        Private depthField As UInt16

        Private dataField As Byte()
#End Region

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set(ByVal value As String)
                Me.textField = value
            End Set
        End Property

        ''' <summary>
        ''' UInt16, 0 to 65535. A Timer of 0 is still written when TimerSpecified is True, which
        ''' differs from leaving it out.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Timer() As UInt16
            Get
                Return Me.timerField
            End Get
            Set(ByVal value As UInt16)
                Me.timerField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property TimerSpecified() As Boolean
            Get
                Return Me.timerFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.timerFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' The position elements follow the same Specified rule as Timer.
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
        ''' Uses the same hexBinary encoding as the image screen's Data: two hex digits per byte.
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
    End Class

    ''' <summary>
    ''' Text screen with a title, a prompt, a body of text and soft keys.
    ''' </summary>
    <System.SerializableAttribute(), _
     System.Xml.Serialization.XmlRootAttribute("CiscoIPPhoneText", _
                                               [Namespace]:="", _
                                               IsNullable:=False), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code")> _
    Public Class CiscoIPPhoneTextType

#Region "Definition"
        Private titleField As String

        Private promptField As String

        Private textField As String

        Private softKeyField() As CiscoIPPhoneSoftKeyType

        ''' <summary>
        ''' Backs the SoftKey property and is filled by addSoftKey.
        ''' </summary>
        Private listSoftKey As New List(Of CiscoIPPhoneSoftKeyType)
#End Region

        ''' <summary>
        ''' Adds one soft key with its position marked as specified.
        ''' </summary>
        Public Sub addSoftKey(ByVal name As String, _
                              ByVal url As String, _
                              ByVal position As UInt16)

            Dim oSoftKey As New CiscoIPPhoneSoftKeyType
            oSoftKey.Name = name
            oSoftKey.URL = url
            oSoftKey.PositionSpecified = True
            oSoftKey.Position = position
            listSoftKey.Add(oSoftKey)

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
        ''' Written as one element; markup characters such as &lt; are escaped by the serializer
        ''' rather than interpreted.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set(ByVal value As String)
                Me.textField = value
            End Set
        End Property

        ''' <summary>
        ''' The property is called SoftKey, but XmlElement names its elements SoftKeyItem, matching
        ''' the other screens; code reading it must still use SoftKey.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("SoftKeyItem")> _
        Public Property SoftKey() As CiscoIPPhoneSoftKeyType()
            Get
                ' Copied from listSoftKey at each read.
                softKeyField = listSoftKey.ToArray
                Return Me.softKeyField
            End Get
            Set(ByVal value As CiscoIPPhoneSoftKeyType())
                Me.softKeyField = value
            End Set
        End Property
    End Class

End Namespace
