Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports NorviFen.Data.WebSettings

Namespace Data
''' <summary>
''' Keeps the site's room and device settings in one shared in-memory XmlRoot, which it loads from
''' and saves to an XML file with XmlSerializer. All state is held in Shared fields, so every
''' instance sees the same data. Constructing an instance reloads the file for all callers, and a
''' change made through any instance is visible everywhere but stays in memory until Save writes it.
''' Rooms map a numeric ID to a mailbox, and devices map a trimmed, upper-cased name to a mailbox.
''' Lookups read the lists without the lock, while adding, removing, loading and saving hold m_Lock.
''' </summary>
Public Class XmlSettings

    ''' <summary>
    ''' The default path is built from SitePath. Because the field is Shared, Load(FileName) and
    ''' Save(FileName) also change the path used by every later Load() and Save().
    ''' </summary>
    Private Shared m_FileName As String = SitePath & "data\settings.xml"
    ''' <summary>
    ''' Replaced as a whole on each Load. It becomes Nothing when FromXML fails, and the Rooms,
    ''' Devices and XMLRoot getters then return Nothing.
    ''' </summary>
    Private Shared m_XmlData As New XmlRoot
    ' Requests share m_XmlData, so reloading, saving and changing its lists take this lock.
    Private Shared ReadOnly m_Lock As New Object

    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property

    Public Property XMLRoot() As XmlRoot
        Get
            If m_XmlData Is Nothing Then
                Return Nothing
            Else
                Return m_XmlData
            End If
        End Get
        Set(ByVal value As XmlRoot)
            m_XmlData = value
        End Set
    End Property

    'Room Functions 
    Public Property Rooms() As List(Of RoomType)
        Get
            If m_XmlData Is Nothing Then
                Return Nothing
            Else
                Return m_XmlData.Settings.Rooms
            End If
        End Get
        Set(ByVal value As List(Of RoomType))
            m_XmlData.Settings.Rooms() = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the new room the lowest ID from 1 upward that no room uses, and returns 1 once it is
    ''' added. Nothing is written to disk until Save is called.
    ''' </summary>
    Public Function SetRoom(ByVal Mailbox As String) As Integer
        SyncLock m_Lock
            ' With n rooms, at most n of the n+1 candidate IDs 1..n+1 can be taken, so the loop
            ' always finds a free one.
            Dim max As Integer = m_XmlData.Settings.Rooms.Count + 1
            For i = 1 To max

                ' Example: existing IDs {1, 2, 4} give Count 3 and max 4. IDs 1 and 2 are found, 3
                ' is not, so the new room gets ID 3.
                Dim Room As RoomType = m_XmlData.Settings.Rooms.Find(Function(cnd) cnd.ID = i)
                If Room Is Nothing Then
                    m_XmlData.Settings.Rooms.Add(New RoomType(i, Mailbox.Trim()))
                    Return 1
                End If
            Next
        End SyncLock
        Return -1
    End Function

    ''' <summary>
    ''' Returns an empty string when no room has the ID. Callers test for that with IsNullOrEmpty.
    ''' </summary>
    Public Function GetRoomMailBox(ByVal ID As Integer) As String
        Dim Room As RoomType = m_XmlData.Settings.Rooms.Find(Function(cnd) cnd.ID = ID)
        If Room IsNot Nothing Then
            Return Room.MailBox
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns 1 after removing the first room with the ID, or -1 when none matches. A removed ID
    ''' becomes free again for the next SetRoom.
    ''' </summary>
    Public Function RemoveRoom(ByVal ID As Integer) As Integer
        SyncLock m_Lock
            Dim Room As RoomType = m_XmlData.Settings.Rooms.Find(Function(cnd) cnd.ID = ID)
            If Room IsNot Nothing Then
                m_XmlData.Settings.Rooms.Remove(Room)
                Return 1
            End If
        End SyncLock
        Return -1
    End Function

    'Registry Fuctions
    Public Property Devices() As List(Of DeviceType)
        Get
            If m_XmlData Is Nothing Then
                Return Nothing
            Else
                Return m_XmlData.Settings.Devices
            End If
        End Get
        Set(ByVal value As List(Of DeviceType))
            m_XmlData.Settings.Devices() = value
        End Set
    End Property

    ''' <summary>
    ''' The name is trimmed and upper-cased before it is stored. GetDeviceMailBox and RemoveDevice
    ''' normalize their argument the same way, so they match regardless of case or surrounding
    ''' spaces. An existing name is not checked for, so adding it again appends a second entry, and
    ''' lookups act on the first.
    ''' </summary>
    Public Sub SetDevice(ByVal Name As String, ByVal Mailbox As String)
        SyncLock m_Lock
            m_XmlData.Settings.Devices.Add(New DeviceType(Name.Trim().ToUpper(), Mailbox.Trim()))
        End SyncLock
    End Sub

    ''' <summary>
    ''' Returns an empty string when no device matches the normalized name.
    ''' </summary>
    Public Function GetDeviceMailBox(ByVal Name As String) As String
        Dim Device As DeviceType = m_XmlData.Settings.Devices.Find(Function(d) d.Name = Name.Trim().ToUpper())
        If Device IsNot Nothing Then
            Return Device.MailBox
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Returns 1 after removing the first matching device, or -1 when none matches.
    ''' </summary>
    Public Function RemoveDevice(ByVal Name As String) As Integer
        SyncLock m_Lock
            Dim Device As DeviceType = m_XmlData.Settings.Devices.Find(Function(d) d.Name = Name.Trim().ToUpper())
            If Device IsNot Nothing Then
                m_XmlData.Settings.Devices.Remove(Device)
                Return 1
            End If
        End SyncLock
        Return -1
    End Function

    Public Sub New()
        Load()
    End Sub

    ''' <summary>
    ''' Deserializes a fresh XmlRoot from m_FileName, replacing the shared data for every instance.
    ''' </summary>
    Public Sub Load()
        SyncLock m_Lock
            m_XmlData = FromXML(New XmlRoot)
        End SyncLock
    End Sub


    ''' <summary>
    ''' The path is set before reading so FromXML uses it, and it stays set for later saves.
    ''' </summary>
    Public Sub Load(ByVal FileName As String)
        SyncLock m_Lock
            m_FileName = FileName
            m_XmlData = FromXML(New XmlRoot)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Failures are logged inside ToXML. Its Boolean result is discarded, so callers get no sign
    ''' that the write failed.
    ''' </summary>
    Public Sub Save()
        SyncLock m_Lock
            ToXML(m_XmlData)
        End SyncLock
    End Sub

    Public Sub Save(ByVal FileName As String)
        SyncLock m_Lock
            m_FileName = FileName
            ToXML(m_XmlData)
        End SyncLock
    End Sub

    ''' <summary>
    ''' The serializability check sits outside the Try, so that error goes to the caller. Errors
    ''' from writing or serializing are logged and return False. StreamWriter replaces any existing
    ''' file content.
    ''' </summary>
    Private Function ToXML(ByVal [Object] As Object) As Boolean
        If Not [Object].GetType().IsSerializable Then
            Throw New XmlException("Value 'Object' must be serializable.")
        End If

        Try

            Using WriterObj As New StreamWriter(m_FileName)
                Dim ObjXml As New XmlSerializer([Object].GetType())
                ObjXml.Serialize(WriterObj, [Object])
            End Using
            Return True
        Catch ex As Exception
            Dim ELogger As New ExceptionLogger
            ELogger.Log(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' When the file does not exist, the empty template passed in is written first, so the read
    ''' that follows always finds a file. Every error, including the serializability check, is
    ''' logged and turns into a Nothing result.
    ''' </summary>
    Private Function FromXML(ByVal [Object] As Object) As Object
        Try
            If Not [Object].GetType().IsSerializable Then
                Throw New XmlException("Value 'Object' must be serializable.")
            End If

            If Not My.Computer.FileSystem.FileExists(m_FileName) Then
                Using WriterObj As New StreamWriter(m_FileName)
                    Dim ObjXml As New XmlSerializer([Object].GetType())
                    ObjXml.Serialize(WriterObj, [Object])
                End Using
            End If
            Using ReadObj As New StreamReader(m_FileName)
                Dim ObjXml As New XmlSerializer([Object].GetType())
                Return ObjXml.Deserialize(ReadObj)
            End Using
        Catch ex As Exception
            Dim ELogger As New ExceptionLogger
            ELogger.Log(ex)
            Return Nothing
        End Try


    End Function

End Class

''' <summary>
''' The document root element is NorviFen, and it holds a single Settings element.
''' </summary>
<Serializable()> _
<XmlRoot("NorviFen")> _
Public Class XmlRoot
    Private m_Settings As New CatagoryType

    <XmlElement("Settings")> _
    Public Property Settings() As CatagoryType
        Get
            Return m_Settings
        End Get
        Set(ByVal value As CatagoryType)
            m_Settings = value
        End Set
    End Property

End Class


''' <summary>
''' Because XmlElement is applied to each list, every item is written as a repeated RoomCalendar or
''' DeviceRegisteration element directly under Settings, with no wrapper element.
''' </summary>
<Serializable()> _
Public Class CatagoryType
    Private m_RC As New List(Of RoomType)
    Private m_DR As New List(Of DeviceType)

    <XmlElement("RoomCalendar")> _
    Public Property Rooms() As List(Of RoomType)
        Get
            Return m_RC
        End Get
        Set(ByVal value As List(Of RoomType))
            m_RC = value
        End Set
    End Property

    <XmlElement("DeviceRegisteration")> _
    Public Property Devices() As List(Of DeviceType)
        Get
            Return m_DR
        End Get
        Set(ByVal value As List(Of DeviceType))
            m_DR = value
        End Set
    End Property
End Class


''' <summary>
''' Written as ID and Mailbox child elements inside each RoomCalendar element.
''' </summary>
<Serializable()> _
Public Class RoomType
    Private m_ID As Integer
    Private m_MailBox As String

    <XmlElement("ID")> _
    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal value As Integer)
            m_ID = value
        End Set
    End Property

    <XmlElement("Mailbox")> _
    Public Property MailBox() As String
        Get
            Return m_MailBox
        End Get
        Set(ByVal value As String)
            m_MailBox = value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to create instances while reading.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal Id As Integer, ByVal Mailbox As String)
        m_ID = Id
        m_MailBox = Mailbox
    End Sub


End Class
<Serializable()> _
Public Class DeviceType
    Private m_DeviceName As String
    Private m_MailBox As String

    ''' <summary>
    ''' Holds the normalized name that SetDevice stored.
    ''' </summary>
    <XmlElement("Device")> _
    Public Property Name() As String
        Get
            Return m_DeviceName
        End Get
        Set(ByVal value As String)
            m_DeviceName = value
        End Set
    End Property

    <XmlElement("Mailbox")> _
    Public Property MailBox() As String
        Get
            Return m_MailBox
        End Get
        Set(ByVal value As String)
            m_MailBox = value
        End Set
    End Property

    ''' <summary>
    ''' Parameterless constructor needed by XmlSerializer when reading.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal MailBox As String)
        m_DeviceName = Name
        m_MailBox = MailBox
    End Sub
End Class

End Namespace
