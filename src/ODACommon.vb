''' <summary>
''' Class used e.g. to define some enumerations that are needed in multiple classes
''' Without this class we could get circular dependencies.
''' </summary>
<Serializable(), ComClass("AE9100B0-4B36-41C5-9244-A8DAD8EED2DF", "A3CA5BC8-4403-4C38-9745-3A9BB05B26AC")> _
Public Class ODACommon
    ''' <summary>
    ''' One is 0 and Two is 1, so a port converted to Integer gives a zero-based number.
    ''' </summary>
    Public Enum eODAPort
        One = 0
        Two = 1
    End Enum

    Public Enum eTriggerType
        TriggerSingle = 0
        TriggerContinuous = 1
    End Enum

    Public Enum eLayoutMode
        SINGLE_GRAPH = 0
        DUAL_GRAPH = 1
        QUAD_GRAPH = 2
    End Enum

    Public Enum eMeasurementType
        None = 0
        GD = 1
        CD = 2
        PMD = 3
        PDL = 4
        Gain = 5
        Length = 6
    End Enum

    Public Enum eMeasNormDataType
        Measurement = 0
        Normalization = 1
    End Enum

    Public Enum ePortsEnabled
        All_Ports_Enabled = 0
        Port_1_Enabled = 1
        Port_2_Enabled = 2
    End Enum

    Public Enum eTraceLetter
        TraceA = 0
        TraceB = 1
    End Enum
    Public Enum eDispersionMode
        CD_Stepped = 0
        CD_Swept = 1
        CD_PMD_Stepped = 2
    End Enum

    ''' <summary>
    ''' Values start at 1, so a field of this type that was never assigned holds 0, which matches no
    ''' member.
    ''' </summary>
    Public Enum eInstrumentStatus
        Idle = 1
        Initializing = 2
        Measuring = 3
        Aborting = 4
        TLSSettling = 5
    End Enum

    ''' <summary>
    ''' Members take implicit values in declaration order, from TriggerProgress as 0 to
    ''' SweepProgress as 11, so inserting a member shifts the number of every later one.
    ''' </summary>
    Public Enum eRemoteEventTypes
        TriggerProgress
        NewDataUpdate
        Connected
        EstimatedTestTime
        LambdaZeroProbability
        LambdaZeroProgress 'Outgoing. Nothing consuming this event internally already.
        NewDataUpdatePortMonitor
        NewStatus
        PresetProgress 'Outgoing. Nothing consuming this event internally already.
        RemoteMode
        Reconnect
        SweepProgress
    End Enum
    Public Enum eValidateDataType
        Length_IndexOfRefraction
        Length_SpecifiedLength
        Resolution_IncrementSteppedMode
        Resolution_RFModulationFreq
        Resolution_TracePointsStepped
        Sensitivity_SamplesPerWavelengthStep
        Sensitivity_ValidRFPower
        TLS_HighPower
        TLS_AttenuationOutput2
        XAxis_StartStop
        XAxis_Step
        XAxis_Units
    End Enum
    Public Enum enumAcquisitionMode
        eMeasurement
        eNormalization
        eModBias
        eLength
        eDriftMonitor
    End Enum

    Public Enum enumEngineState
        Idle
        Initializing
        LambdaZeroInProgress
        Running
    End Enum

    Public Enum enumHeaterCode
        eRed 'an error
        eBlue
        eOrange
        eYellow
        eGreen 'OK
    End Enum

    Public Enum enumLaserMode
        eStepped
        eSwept
    End Enum

    Public Enum enumOnOff
        eOff
        eOn
    End Enum

    ''' <summary>
    ''' The implicit values are COMPLETE = 0, START = 1 and ABORTED = 2; these are the numbers the
    ''' Integer progress parameters of the remoting Blittable delegates carry.
    ''' </summary>
    Public Enum enumStatus
        COMPLETE
        START
        ABORTED
    End Enum

    ''' <summary>
    ''' eLow = 0, eMedium = 1 and eHigh = 2 are the Integer values passed by
    ''' TLSSettlingProbabilityDelegateBlittable.
    ''' </summary>
    Public Enum enumTLSSettlingProbability
        eLow
        eMedium
        eHigh
    End Enum

    Public Enum enumTestType
        GD_CD_SWEPT 'group delay or CD test in Swept mode
        GD_CD_Stepped 'group delay or CD test in Stepped mode
        GD_CD_PMD 'CD or PMD test in Stepped PMD mode
        AbsoluteGroupDelay 'Not available to user
        DriftMonitor
        ModBias
        Length
        WavelengthCorrection
        PDA
    End Enum


    ''' <summary>
    ''' The numbers equal those of System.Diagnostics.EventLogEntryType, so a direct conversion
    ''' keeps the meaning; for example, Warning is 2 in both.
    ''' </summary>
    Public Enum eEventLogType
        EventError = 1
        FailureAudit = 16
        Information = 4
        SuccessAudit = 8
        Warning = 2
    End Enum

    ''' <summary>
    ''' A status record stamped at construction time. A default-initialised instance that skips this
    ''' constructor has Nothing strings and the default Date value.
    ''' </summary>
    Public Structure StatusEntry
        Public MessageType As EventLogEntryType
        Public Summary As String
        Public Detail As String
        Public TimeStamp As Date
        Public Sub New(ByVal MsgType As EventLogEntryType, ByVal SummaryText As String, ByVal DetailText As String)
            MessageType = MsgType
            Summary = SummaryText
            Detail = DetailText
            ' Now is local time, taken when the entry is created rather than when the message is
            ' shown.
            TimeStamp = Now
        End Sub
    End Structure

    ''' <summary>
    ''' Returns the constant True and reads no state.
    ''' </summary>
    Public ReadOnly Property PlaceHolder() As Boolean
        Get
            Return True

        End Get
    End Property
End Class
