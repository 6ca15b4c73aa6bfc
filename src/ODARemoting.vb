' Holds the two values a client and a host need to agree on, a port number and an object URI, and
' turns them into an http address with RemoteServerUrl. The class also declares the delegate
' signatures used for events across the remoting link. It declares each event signature twice. The
' Blittable group passes Integer in place of every enum and adds a trailing Boolean BogusEvent.
' The typed group takes the ODACommon enums directly. Because the class is Serializable and does
' not derive from MarshalByRefObject, remoting copies an instance by value to the other side.
Imports System.IO.Ports
Imports System.ComponentModel
Imports TChannel = System.Runtime.Remoting.Channels
Imports System.Runtime.Remoting
Imports System.Runtime.Remoting.Channels
Imports System.Runtime.InteropServices

''' <summary>
''' This class represents methods and events used to setup and maintain 
''' remote channels to an instance of the ODA COM server 
''' for the purpose of inter-process communication.
''' An instance of this object needs to be marshalled for the server and the client.
''' </summary>
''' <remarks>
''' Tentatively the ODARemoting Object as .Net Serializable.
''' </remarks>
<Serializable(), ComClass("1BF1801D-ED30-437D-9564-7AC8EB77BC6B", "452B5694-7A67-4A78-A4EC-9B2F215F8691")> _
Public Class ODARemoting
    ''' <summary>
    ''' Last path segment of the address built by RemoteServerUrl; the constructor sets it to
    ''' RemoteControlObjuri.
    ''' </summary>
    Private m_ObjectUri As String
    ''' <summary>
    ''' Despite its name this is the port number written into the address, not a channel object; the
    ''' constructor sets 8082 and no range check is made.
    ''' </summary>
    Private m_HttpChannel As Integer
    ''' <summary>
    ''' Gets or sets the name of the marshalled object with which the server will communicate
    ''' </summary>
    Public Property ObjectUri() As String
        Get
            Return m_ObjectUri
        End Get
        Set(ByVal Value As String)
            m_ObjectUri = Value
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets the number of the channel by which the remoting communication with the host will occur.
    ''' </summary>
    Public Property HttpChannel() As Integer
        Get
            Return m_HttpChannel
        End Get
        Set(ByVal Value As Integer)
            m_HttpChannel = Value
        End Set
    End Property

    ''' <summary>
    ''' Concatenates scheme, host, port and URI, so with the defaults and a server name of lab1 the
    ''' result has host lab1, port 8082 and path RemoteControlObjuri. A Nothing server name or URI
    ''' concatenates as an empty string. The value is a String even though the declared return type
    ''' is Object.
    ''' </summary>
    Function RemoteServerUrl(ByVal serverName As String) As Object
        Return "http://" & serverName & ":" & m_HttpChannel.ToString() & "/" & m_ObjectUri
    End Function

    ''' <summary>
    ''' Sets the defaults through the property setters, so both ends produce matching addresses only
    ''' while neither changes these values.
    ''' </summary>
    Public Sub New()
        HttpChannel = 8082
        ObjectUri = "RemoteControlObjuri"
    End Sub

#Region "ODA Events to be marshalled by Value"
    ''' <summary>
    ''' EditorBrowsable Never hides these delegate types from IntelliSense without making them any
    ''' less public.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub AbortMeasurementDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub AnnounceRemoteDelegate(ByVal remoteHasControl As Boolean)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub AutoscaleDelegate(ByVal enabled As Boolean)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ClientConnectedDelegate(ByVal clientName As String, ByVal remotingVersionNumber As String)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ClientDisconnectedDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ConnectionCheckDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub DefineTraceDelegate(ByVal graphNumber As Integer, ByVal trace As ODACommon.eTraceLetter, ByVal port As ODACommon.eODAPort, ByVal measurementType As ODACommon.eMeasurementType)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub DriftMonitorDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub FileExportDelegate(ByVal filename As String)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub FileExportEnvironDelegate(ByVal filename As String)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ForceLambdaZeroDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub LaserStateDelegate(ByVal onOffState As ODACommon.enumOnOff)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ModBiasDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub NewStatusLogEventDelegate(ByVal Exc As ODAValidationException)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub NewStatusLogMsgDelegate(ByVal MsgSummary As String, ByVal MsgDetails As String, ByVal MessageType As EventLogEntryType)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub PresetDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub PrintDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub RecallDelegate(ByVal filename As String)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub SaveDelegate(ByVal filename As String)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub StartLengthMeasurementDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub StartNormDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub StartSweepDelegate()
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ToggleModeDelegate(ByVal mode As ODACommon.eLayoutMode)
#End Region

#Region "Marshalled Blittable Delegates"
    ''' <summary>
    ''' Mirrors ConnectedDelegate with an extra trailing BogusEvent flag.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ConnectedBlittable(ByVal connected As Boolean, ByVal BogusEvent As Boolean)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub EstimatedTestTimeDelegateBlittable _
    (ByVal sTestName As String, _
        ByVal tsEstimate As Double, _
        ByVal BogusEvent As Boolean)
    ''' <summary>
    ''' Unlike NewDataUpdateDelegate, this carries two port indices. Its enum arguments travel as
    ''' Integer: eLaserMode 0 is eStepped and 1 is eSwept, and eAcquisitionMode runs from 0
    ''' (eMeasurement) to 4 (eDriftMonitor).
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub NewDataUpdateDelegateBlittable( _
       ByVal port1Index As Integer, _
       ByVal port2Index As Integer, _
       ByVal eLaserMode As Integer, _
       ByVal eAcquisitionMode As Integer, _
       ByVal BogusEvent As Boolean)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub NewRealTimePortMonitorDataDelegateBlittable( _
     ByVal Port1InsertionLoss As Double, _
     ByVal Port2InsertionLoss As Double, _
     ByVal Port1GroupDelay As Double, _
     ByVal Port2GroupDelay As Double, _
     ByVal BogusEvent As Boolean)
    ''' <summary>
    ''' MessageType carries an eEventLogType number, so a warning arrives as 2, matching the typed
    ''' NewStatusDelegate.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub NewStatusDelegateBlittable _
       (ByVal Message As String, _
         ByVal MessageType As Integer, _
         ByVal BogusEvent As Boolean)
    ''' <summary>
    ''' For example, a progress of 1 means START and 2 means ABORTED.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ProgressDelegateBlittable _
        (ByVal progress As Integer, _
        ByVal BogusEvent As Boolean)  'progress variable contains one of the enumStatus values
    <EditorBrowsable(EditorBrowsableState.Never)> Public Delegate Sub RemotingDelegateBlittable( _
        ByVal remoting As Boolean, _
        ByVal BogusEvent As Boolean)
    ''' <summary>
    ''' eTestType carries enumTestType values 0 to 8. Per SweepProgressDelegate, eTriggerMode holds
    ''' an enumAcquisitionMode value, not an eTriggerType value.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub SweepProgressDelegateBlittable _
        (ByVal progress As Integer, _
         ByVal eTestType As Integer, _
         ByVal eTriggerMode As Integer, _
         ByVal BogusEvent As Boolean)
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub TriggerProgressDelegateBlittable _
        (ByVal progress As Integer, _
        ByVal eTriggerMode As Integer, _
        ByVal BogusEvent As Boolean)
    ''' <summary>
    ''' An eProbability of 2 corresponds to eHigh.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub TLSSettlingProbabilityDelegateBlittable _
      (ByVal dTimeRemaining As Double, _
        ByVal eProbability As Integer, _
        ByVal BogusEvent As Boolean) 'eProbability variable contains one of the enumTLSSettlingProbability values
    ''' <summary>
    ''' Has no typed counterpart in the group below, and eventType is a bare Integer.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Public Delegate Sub ReconnectBlittable( _
        ByVal eventType As Integer, _
        ByVal BogusEvent As Boolean)
#End Region

#Region "Marshalled UnSafe Delegates"
    ''' <summary>
    ''' The typed group below matches the Blittable group without the BogusEvent flag, and
    ''' NewDataUpdateDelegate drops the two port indices.
    ''' </summary>
    Public Delegate Sub ConnectedDelegate(ByVal connected As Boolean)
    Public Delegate Sub EstimatedTestTimeDelegate _
        (ByVal sTestName As String, _
                                              ByVal tsEstimate As Double)
    Public Delegate Sub NewDataUpdateDelegate( _
                                       ByVal eLaserMode As ODACommon.enumLaserMode, _
                                       ByVal eAcquisitionMode As ODACommon.enumAcquisitionMode)
    Public Delegate Sub NewRealTimePortMonitorDataDelegate( _
       ByVal Port1InsertionLoss As Double, _
       ByVal Port2InsertionLoss As Double, _
       ByVal Port1GroupDelay As Double, _
       ByVal Port2GroupDelay As Double)
    Public Delegate Sub NewStatusDelegate(ByVal Message As String, _
                                      ByVal MessageType As ODACommon.eEventLogType)
    Public Delegate Sub ProgressDelegate(ByVal progress As ODACommon.enumStatus)  'progress variable contains one of the enumStatus values
    Public Delegate Sub RemotingDelegate(ByVal remoting As Boolean)
    Public Delegate Sub SweepProgressDelegate(ByVal progress As ODACommon.enumStatus, _
                                               ByVal eTestType As ODACommon.enumTestType, _
                                               ByVal eTriggerMode As ODACommon.enumAcquisitionMode)
    ''' <summary>
    ''' As in the sweep version, the trigger mode parameter is typed as enumAcquisitionMode.
    ''' </summary>
    Public Delegate Sub TriggerProgressDelegate(ByVal progress As ODACommon.enumStatus, ByVal eTriggerMode As ODACommon.enumAcquisitionMode)
    Public Delegate Sub TLSSettlingProbabilityDelegate(ByVal dTimeRemaining As Double, ByVal eProbability As ODACommon.enumTLSSettlingProbability) 'eProbability variable contains one of the enumTLSSettlingProbability values

#End Region

End Class
