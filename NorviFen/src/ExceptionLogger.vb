''' <summary>
''' Writes the site's events to the event log under the source NorviFen, with the entry type,
''' event ID and category that the caller sets. Verbose entries are written only while
''' Logging.Verbose is on; a failure to log never breaks a page.
''' </summary>
Public Class ExceptionLogger

    Public Enum loglevel
        Normal
        Verbose
    End Enum

    Private Const m_Source As String = "NorviFen"
    Private Const m_LogName As String = "Application"

    Private m_LoggingLevel As loglevel = loglevel.Normal
    Private m_EntryType As EventLogEntryType = EventLogEntryType.Information
    Private m_EventID As Integer = 100
    Private m_Category As Short = 0

#Region "Properties"

    Public Property LoggingLevel() As loglevel
        Get
            Return m_LoggingLevel
        End Get
        Set(ByVal Value As loglevel)
            m_LoggingLevel = Value
        End Set
    End Property

    Public Property EntryType() As EventLogEntryType
        Get
            Return m_EntryType
        End Get
        Set(ByVal Value As EventLogEntryType)
            m_EntryType = Value
        End Set
    End Property

    Public Property EventID() As Integer
        Get
            Return m_EventID
        End Get
        Set(ByVal Value As Integer)
            m_EventID = Value
        End Set
    End Property

    Public Property Category() As Short
        Get
            Return m_Category
        End Get
        Set(ByVal Value As Short)
            m_Category = Value
        End Set
    End Property

#End Region

#Region "Public Methods"

    Public Sub Log(ByVal Message As String)
        Try
            If m_LoggingLevel = loglevel.Verbose AndAlso Not Data.WebSettings.LoggingVerbose Then Exit Sub
            EventLog.WriteEntry(m_Source, Message, m_EntryType, m_EventID, m_Category)
        Catch
            'logging must never break the page that logs
        End Try
    End Sub

    ''' <summary>
    ''' An Error entry with the exception's message and stack trace.
    ''' </summary>
    Public Sub Log(ByVal ex As Exception)
        m_EntryType = EventLogEntryType.Error
        Log(String.Format("{0}{1}{1}{2}", ex.Message, vbNewLine, ex.StackTrace))
    End Sub

    ''' <summary>
    ''' Creates the NorviFen source in the Application log; the management tool asks for it at
    ''' its start.
    ''' </summary>
    Public Sub RegisterEventSource()
        If Not EventLog.SourceExists(m_Source) Then EventLog.CreateEventSource(m_Source, m_LogName)
    End Sub

#End Region

End Class
