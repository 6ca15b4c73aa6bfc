' Carries one status message across process boundaries as a serializable class. It stores a
' message type, a summary, a detail text and a timestamp. Unlike ODACommon.StatusEntry, the
' timestamp is a caller-supplied String that is kept exactly as given. It is never parsed into a
' Date.
Imports System.Runtime.InteropServices
Imports TChannel = System.Runtime.Remoting.Channels

<Serializable(), ComClass("545DBA1A-032C-44C1-BE8C-A5733EA404D0", "8DC6BE69-6458-4DE3-A618-9B0377115C7B")> _
Public Class RemoteStatusEntry
    Private m_MessageType As EventLogEntryType
    Private m_Summary As String
    Private m_Detail As String
    Private m_TimeStamp As String
    ''' <summary>
    ''' A separator constant for status fields; nothing in this class joins or splits on it.
    ''' </summary>
    Public Const FieldDelimeter As String = "|"
    ''' <summary>
    ''' Implementing setter and getter methods.
    ''' </summary>
    Public Property [TimeStamp]() As String
        Get
            Return m_TimeStamp
        End Get
        Set(ByVal Value As String)
            m_TimeStamp = Value
        End Set
    End Property

    Public Property [Detail]() As String
        Get
            Return m_Detail
        End Get
        Set(ByVal Value As String)
            m_Detail = Value
        End Set
    End Property

    Public Property [MessageType]() As EventLogEntryType
        Get
            Return m_MessageType
        End Get
        Set(ByVal Value As EventLogEntryType)
            m_MessageType = Value
        End Set
    End Property

    Public Property [Summary]() As String
        Get
            Return m_Summary
        End Get
        Set(ByVal Value As String)
            m_Summary = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the only constructor, so every instance needs all four values up front; none of them
    ''' is validated.
    ''' </summary>
    Public Sub New(ByVal MsgType As EventLogEntryType, ByVal SummaryText As String, ByVal DetailText As String, ByVal Time As String)
        m_MessageType = MsgType
        m_Summary = SummaryText
        m_Detail = DetailText
        m_TimeStamp = Time
    End Sub
End Class
