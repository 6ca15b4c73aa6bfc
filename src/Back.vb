' Holds serializable, COM-exposed containers for sweep settings, per-port measurement results,
' trigger mode and tunable laser settings. ODABaseResults stores the shared sweep values and
' provides a loader that reads one number per text line into a Double array. ODAMeasResults uses
' that loader to fill the Port 1 arrays in simulation mode. ODAXAxis keeps its start and stop
' consistent with the stepped increment held by the parent ODASettings by passing all three to
' shared ODASettings routines. ODAXAxis and ODATLS check incoming values against clsValidateParams
' limits: some setters clamp, some fall back to a default, and one throws.
Imports Agilent.LMF
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
''' <summary>
''' Result set for a two-port measurement, built on the sweep values inherited from ODABaseResults.
''' It also carries a read-only analysis data object that is created with the instance.
''' </summary>
<Serializable(), _
ComClass(ODAMeasResults.ClassId, ODAMeasResults.InterfaceId)> Public Class ODAMeasResults
    Inherits ODABaseResults

    ''' <summary>
    ''' ComClass registers the class and its default interface under these GUIDs. COM clients bind
    ''' to these values, so they must stay fixed once the class has been registered.
    ''' </summary>
    Public Const ClassId As String = "1589ED47-53C5-49F6-9676-7349B9586FF0"
    Public Const InterfaceId As String = "011AAE5E-C63B-49E3-9660-771C83F8D44F"

    ''' <summary>
    ''' Both ports are created eagerly, so Port1 and Port2 are not Nothing unless a caller assigns
    ''' Nothing through the property setters.
    ''' </summary>
    Private m_Port1 As New ODAMeasPort
    Private m_Port2 As New ODAMeasPort
    Private m_AnalysisData As New ODAAnalysisData

    ''' <summary>
    ''' Fills the object with canned data for simulation mode. The base call sets the sweep values
    ''' first, and then the Gain, CD and GD arrays of Port 1 are loaded from CSV files in a fixed
    ''' folder. Port 2 is left untouched.
    ''' </summary>
    Public Overloads Sub DoSimulationMode()
        Dim strSimPath As String
        ' Runs first so that XStart, XStop, XIncrement and DispersionMode hold the simulation
        ' values even if a file load below fails.
        MyBase.DoSimulationMode()
        strSimPath = "C:\Program Files\Agilent\Optical Dispersion Analyzer\export\DryLab\"
        Try

            ' The loads run in order and share one Try. If 1CD.csv cannot be opened, Gain is
            ' already loaded and enabled, while CD and GD keep their previous data and Enabled
            ' state.
            Port1.Gain.RawData = LoadFromTabDelimFile(strSimPath & "1GAIN.csv")
            Port1.Gain.Enabled = True
            Port1.CD.RawData = LoadFromTabDelimFile(strSimPath & "1CD.csv")
            Port1.CD.Enabled = True
            Port1.GD.RawData = LoadFromTabDelimFile(strSimPath & "1GD.csv")
            Port1.GD.Enabled = True
        Catch ex As Exception
            ' Errors are shown to the user rather than passed on, so the caller cannot tell that
            ' the simulation data is incomplete.
            MsgBox(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' The names are set only on the port objects created with the fields. A port assigned later
    ''' through Port1 or Port2 keeps whatever Name it already had.
    ''' </summary>
    Public Sub New()
        Port1.Name = "Port 1"
        Port2.Name = "Port 2"
    End Sub

    Public Property Port1() As ODAMeasPort
        Get
            Return m_Port1
        End Get
        Set(ByVal Value As ODAMeasPort)
            m_Port1 = Value
        End Set
    End Property

    Public Property Port2() As ODAMeasPort
        Get
            Return m_Port2
        End Get
        Set(ByVal Value As ODAMeasPort)
            m_Port2 = Value
        End Set
    End Property

    Public ReadOnly Property AnalysisData() As ODAAnalysisData
        Get
            Return m_AnalysisData
        End Get
    End Property


End Class

<Serializable(), _
ComClass(ODAConfiguration.ClassId, ODAConfiguration.InterfaceId)> _
Public Class ODAConfiguration
    Public Const ClassId As String = "878FE084-ADA8-4087-B188-F0EF18313ED3"
    Public Const InterfaceId As String = "FC184789-8543-4C8E-9D52-8E57F917DADC"

    ''' <summary>
    ''' Low-power warnings are on by default. A freshly constructed configuration has them enabled
    ''' until a caller sets the property to False.
    ''' </summary>
    Private m_EnableLowPowerWarnings As Boolean = True

    Public Property EnableLowPowerWarnings() As Boolean
        Get
            Return m_EnableLowPowerWarnings
        End Get
        Set(ByVal Value As Boolean)
            m_EnableLowPowerWarnings = Value
        End Set
    End Property

End Class

''' <summary>
''' Sweep settings shared by all result types, together with the simulation defaults and a numeric
''' file loader that derived classes use.
''' </summary>
<Serializable(), _
ComClass(ODABaseResults.ClassId, ODABaseResults.InterfaceId)> Public Class ODABaseResults

    ' Add a new GUID element to these constants
    Public Const ClassId As String = "B797C2B8-D308-4CAD-9800-F088EE871F07"
    Public Const InterfaceId As String = "B62851B4-25BC-4031-937B-AF4A00FD8901"

    ''' <summary>
    ''' These fields are plain storage. The property setters below apply no limits, unlike the
    ''' validated settings in ODAXAxis and ODATLS.
    ''' </summary>
    Private m_XStart As Double
    Private m_XStop As Double
    Private m_XIncrement As Double
    Private m_TracePointsSweptMode As ODAResolution.eTracePointsSweptMode
    Private m_SamplesPerWavelengthStep As Integer
    Private m_RFModulationFrequency As Double

    Private m_IFBandwidth As ODASensitivity.eIFBandwidth

    Private m_TLSHighPower As Double
    Private m_DispersionMode As ODACommon.eDispersionMode

    Public Property DispersionMode() As ODACommon.eDispersionMode
        Get
            Return m_DispersionMode
        End Get
        Set(ByVal Value As ODACommon.eDispersionMode)
            m_DispersionMode = Value
        End Set
    End Property

    Public Property XStart() As Double
        Get
            Return m_XStart
        End Get
        Set(ByVal Value As Double)
            m_XStart = Value
        End Set
    End Property

    Public Property XStop() As Double
        Get
            Return m_XStop
        End Get
        Set(ByVal Value As Double)
            m_XStop = Value
        End Set
    End Property

    Public Property XIncrement() As Double
        Get
            Return m_XIncrement
        End Get
        Set(ByVal Value As Double)
            m_XIncrement = Value
        End Set
    End Property

    Public Property TracePointsSweptMode() As ODAResolution.eTracePointsSweptMode
        Get
            Return m_TracePointsSweptMode
        End Get
        Set(ByVal Value As ODAResolution.eTracePointsSweptMode)
            m_TracePointsSweptMode = Value
        End Set
    End Property

    Public Property SamplesPerWavelengthStep() As Integer
        Get
            Return m_SamplesPerWavelengthStep
        End Get
        Set(ByVal Value As Integer)
            m_SamplesPerWavelengthStep = Value
        End Set
    End Property

    Public Property RFModulationFrequency() As Double
        Get
            Return m_RFModulationFrequency
        End Get
        Set(ByVal Value As Double)
            m_RFModulationFrequency = Value
        End Set
    End Property

    Public Property IFBandwidth() As ODASensitivity.eIFBandwidth
        Get
            Return m_IFBandwidth
        End Get
        Set(ByVal Value As ODASensitivity.eIFBandwidth)
            m_IFBandwidth = Value
        End Set
    End Property

    Public Property TLSHighPower() As Double
        Get
            Return m_TLSHighPower
        End Get
        Set(ByVal Value As Double)
            m_TLSHighPower = Value
        End Set
    End Property

    Public Sub New()
    End Sub


    ''' <summary>
    ''' Protected, so it is only reachable through a derived class such as ODAMeasResults, which
    ''' calls it before loading its own arrays. It sets a sweep from 1540 to 1610 with an increment
    ''' of 1 in swept CD mode.
    ''' </summary>
    Protected Sub DoSimulationMode()
        ' This is intended as a base class implementation.  Derived classes whose measurements have more 
        ' data arrays will need to override this function to add more data.

        XStart = 1540
        XStop = 1610
        XIncrement = 1
        DispersionMode = ODACommon.eDispersionMode.CD_Swept
    End Sub

    ''' <summary>
    ''' Reads a text file in which each whole line is parsed with CDbl as one number. Reading ends
    ''' at end of file or at the first line that does not parse, and values after such a line are
    ''' dropped. The method returns the values read up to that point, with the array trimmed to fit.
    ''' </summary>
    Public Function LoadFromTabDelimFile(ByVal filename As String) As Double()
        Dim fs As FileStream
        Dim j As Integer
        Dim s As String
        Dim sr As StreamReader
        Dim d() As Double
        ' Any error outside the read loop, such as a missing file, goes on to the caller.
        Try
            ' Opening and immediately closing the file makes a missing or unreadable file throw
            ' here, before any reader is created.
            File.OpenRead(filename).Close()
            fs = New FileStream(filename, FileMode.Open, FileAccess.Read)
            sr = New StreamReader(fs)
            j = 0
            ' The array gets one slot per byte of the file plus one. Each line that ReadLine
            ' returns takes at least one character, so the array has more than enough room for
            ' every line plus the end-of-file read.
            ReDim d(fs.Length)
            Try
                ' The loop condition is checked only after a store, so the end-of-file Nothing is
                ' also passed to CDbl and stored before the loop exits.
                Do
                    s = sr.ReadLine
                    d(j) = CDbl(s)
                    j = j + 1
                Loop While Not s Is Nothing

            Catch ex As Exception
                ' Parse failures are only written to the console. The caller gets the shorter
                ' array with no error.
                Console.WriteLine(j.ToString() + "Loop Err:" + ex.ToString())
                j = j + 1
            End Try
            sr.Close()
            ' The loop also stores and counts the end-of-file read, and the Catch counts the line
            ' that did not parse, so j ends two past the last value index. For a three-line file
            ' j reaches 4, and ReDim Preserve d(2) keeps exactly three values.
            j = j - 2
            ' Preserve keeps the leading values. For an empty file, j is 1 after the first read,
            ' so this becomes ReDim Preserve d(-1) and the caller receives a zero-length array. A
            ' first line that does not parse gives the same result.
            ReDim Preserve d(j)
            Console.WriteLine("Length is: " + d.Length.ToString())
            LoadFromTabDelimFile = d
        Catch exLoad As Exception
            Throw
        End Try
    End Function

End Class

<Serializable(), _
ComClass(ODAXAxis.ClassId, ODAXAxis.InterfaceId)> Public Class ODAXAxis

    Public Const ClassId As String = "A9DB7DEF-EFAB-4FC3-B570-1CB72F93D199"
    Public Const InterfaceId As String = "42DF1E8B-E595-45DC-8561-4C6D4CDC72AB"

    ''' <summary>
    ''' The underlying values 0 and 1 match the 0 to 1 range that the constructor sets in
    ''' m_ValidXAxisUnits.
    ''' </summary>
    Public Enum eXUnits
        Wavelength        'nanometer
        Frequency        'Refer to ODATLS? Can use it.
    End Enum

    Private m_XAxisUnits As eXUnits
    Private m_XAxisStart As Double
    Private m_XAxisStop As Double
    ''' <summary>
    ''' Only limits and step sizes are set for start and stop, not a DefaultValue, because the
    ''' coupled setters hand the limits to ODASettings instead of falling back to a default.
    ''' </summary>
    Private m_ValidXAxisStartStop As New clsValidateParams
    Private m_ValidXAxisUnits As New clsValidateParams
    ''' <summary>
    ''' Needed by the coupled setters, which read and write the stepped-mode increment through the
    ''' parent's Resolution object.
    ''' </summary>
    Private m_Parent As ODASettings

    Public Property XAxisUnits() As eXUnits
        Get
            Return m_XAxisUnits
        End Get
        Set(ByVal Value As eXUnits)
            ' An out-of-range unit is not clamped but replaced by the default. Assigning 5 stores
            ' Wavelength (0), not Frequency (1).
            If Value < m_ValidXAxisUnits.LimitMin Then
                m_XAxisUnits = m_ValidXAxisUnits.DefaultValue
            ElseIf Value > m_ValidXAxisUnits.LimitMax Then
                m_XAxisUnits = m_ValidXAxisUnits.DefaultValue
            Else
                m_XAxisUnits = Value
            End If
        End Set
    End Property


    Public Property XAxisStart() As Double
        Get
            Return m_XAxisStart
        End Get
        Set(ByVal Value As Double)
            ' The value is not stored directly. ODASettings.ChangeStart may adjust start, stop and
            ' increment together, so reading XAxisStart afterwards can return a different number
            ' than the one assigned.
            ChangeCoupledParameter(eCoupledParameter.StartWL, Value)
        End Set
    End Property

    Public Property XAxisStop() As Double
        Get
            Return m_XAxisStop
        End Get
        Set(ByVal Value As Double)
            ChangeCoupledParameter(eCoupledParameter.StopWL, Value)
        End Set
    End Property

    Public Property ValidXAxisStartStop() As clsValidateParams
        Get
            Return m_ValidXAxisStartStop
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidXAxisStartStop = Value
        End Set
    End Property
    Public Property ValidXAxisUnits() As clsValidateParams
        Get
            Return m_ValidXAxisUnits
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidXAxisUnits = Value
        End Set
    End Property

    ''' <summary>
    ''' Parent must be a live ODASettings whose Resolution is set before XAxisStart or XAxisStop is
    ''' assigned, because the coupled setters dereference it.
    ''' </summary>
    Public Sub New(ByVal Parent As ODASettings)
        ' ' Constructor Code that sets valid paramters.
        m_Parent = Parent
        Try
            ' Calculation Parameters
            ' XAxis Calculation Parameters.

            m_ValidXAxisUnits.DefaultValue = 0
            m_ValidXAxisUnits.LimitMin = 0
            m_ValidXAxisUnits.LimitMax = 1
            m_ValidXAxisUnits.StepRPG = 1
            m_ValidXAxisUnits.StepButton = 1


            ' Start and stop share one range, 1493 to 1640. StepRPG and StepButton are only stored
            ' here; no code in this class uses them.
            m_ValidXAxisStartStop.LimitMin = 1493
            m_ValidXAxisStartStop.LimitMax = 1640
            m_ValidXAxisStartStop.StepRPG = 100
            m_ValidXAxisStartStop.StepButton = 0.01

        Catch ex As Exception
            Throw (New ApplicationException("Error Initializing ODAXAxis: " + ex.Message, ex))
        End Try

    End Sub


    ''' <summary>
    ''' Works on local copies of start, stop and increment. ODASettings.ChangeStart or ChangeStop
    ''' reconciles the copies within the start/stop limits and the minimum stepped increment, and
    ''' the results are then written to this object and to the parent's Resolution.
    ''' </summary>
    Private Sub ChangeCoupledParameter(ByVal CoupledParameter As eCoupledParameter, ByVal AttemptedValue As Double)
        ' This sub will attempt to calculate Start/Stop/Number of Increment parameters to accomodate the
        ' in  AttemptedValue.  The change to the specified parameter will take precedence,
        ' but subject to the limits of both parameters and the field strength limits.
        Dim MinWL As Double
        Dim MaxWL As Double
        Dim MinIncrement As Double
        Dim NewStartWL As Double
        Dim NewStopWL As Double
        Dim NewIncrement As Double
        Dim CoupleException As ODAValidationException = Nothing

        MinWL = m_ValidXAxisStartStop.LimitMin
        MaxWL = m_ValidXAxisStartStop.LimitMax
        ' The smallest allowed increment comes from the parent's stepped-mode limits, so the
        ' coupling rules depend on both this object and ODASettings.Resolution.
        MinIncrement = m_Parent.Resolution.ValidIncrementSteppedMode.LimitMin

        NewStartWL = m_XAxisStart
        NewStopWL = m_XAxisStop
        NewIncrement = m_Parent.Resolution.IncrementSteppedMode

        Try

            Select Case CoupledParameter
                Case eCoupledParameter.StartWL
                    ' The New locals go to ODASettings and are written back below, so any value
                    ' ChangeStart or ChangeStop adjusts is what ends up stored.
                    ODASettings.ChangeStart(AttemptedValue, NewStartWL, NewStopWL, NewIncrement, MinWL, MaxWL, MinIncrement)
                Case eCoupledParameter.StopWL
                    ODASettings.ChangeStop(AttemptedValue, NewStartWL, NewStopWL, NewIncrement, MinWL, MaxWL, MinIncrement)
                Case eCoupledParameter.WLIncrement
                    Throw (New ApplicationException("ODAXAxis is not responsible for changing stepped mode wavelength increment"))
            End Select
        Catch CoupleEx As ODAValidationException
            ' A validation failure is held back instead of thrown at once, so the adjusted values
            ' computed so far are still committed below before the caller sees the error.
            CoupleException = CoupleEx
        Catch ex As Exception
            ' Any other error, including the WLIncrement case above, is wrapped and thrown before
            ' the assignments. In that case start, stop and increment all keep their old values.
            Throw (New ApplicationException("Unhandled error validating normalization " + CoupledParameter.ToString + ": " + ex.Message, ex))
        End Try

        ' Once it is all calculated, make the assignnments with no coupling
        m_XAxisStart = NewStartWL
        m_XAxisStop = NewStopWL


        ' The increment is written back even when the chosen routine did not change it, so
        ' Resolution always matches the last coupled calculation.
        m_Parent.Resolution.SetIncrementSteppedModeWithoutCoupling(NewIncrement)
        If Not (CoupleException Is Nothing) Then
            ' Rethrown only after the new start, stop and increment are stored, so a caller that
            ' catches it sees the adjusted settings in place.
            Throw CoupleException
        End If
    End Sub

    Private Enum eCoupledParameter
        StartWL
        StopWL
        WLIncrement
    End Enum

    ''' <summary>
    ''' Friend-only setters that store the value directly. They apply no limit check and no
    ''' increment coupling, so the caller is responsible for keeping start, stop and increment
    ''' consistent.
    ''' </summary>
    Friend Sub SetStartWLWithoutCoupling(ByVal Value As Double)
        m_XAxisStart = Value
    End Sub

    Friend Sub SetStopWLWithoutCoupling(ByVal Value As Double)
        m_XAxisStop = Value
    End Sub

End Class

''' <summary>
''' Holds the trigger type, which defaults to single trigger.
''' </summary>
<ComClass(ODATriggerMode.ClassId, ODATriggerMode.InterfaceId), _
Serializable()> _
Public Class ODATriggerMode

    Public Const ClassId As String = "24C8CB95-FF73-489E-AA12-9523397BB2A3"
    Public Const InterfaceId As String = "CED69ECF-186C-4510-9C90-F0A46221D835"


    Private m_TriggerType As ODACommon.eTriggerType

    Public Property TriggerType() As ODACommon.eTriggerType
        Get
            Return m_TriggerType
        End Get
        Set(ByVal Value As ODACommon.eTriggerType)
            m_TriggerType = Value
        End Set
    End Property

    Public Sub New()
        ' Set some valid parameters..
        Try
            ' RestoreDefaults is public, so callers can also use it later to return the trigger
            ' type to TriggerSingle.
            RestoreDefaults()
        Catch e As Exception
            ' A failure here is shown in a message box and not thrown, so construction always
            ' completes.
            MsgBox(e.ToString())
        End Try
    End Sub

    Public Sub RestoreDefaults()
        m_TriggerType = ODACommon.eTriggerType.TriggerSingle
    End Sub

End Class

''' <summary>
''' Tunable laser source settings: wavelength, high and low-SSE power, band, power selection and
''' output 2 attenuation, each guarded by its own clsValidateParams limits set in the constructor.
''' </summary>
<Serializable(), _
   ComClass(ODATLS.ClassId, ODATLS.InterfaceId)> _
   Public Class ODATLS

    Public Const ClassId As String = "631587CC-EFD1-49CB-9B04-08FB84B0A9FB"
    Public Const InterfaceId As String = "BA8BAF67-03AD-4CBF-A734-7588D02F567A"

    Public Enum eTLSBands
        SingleBand 'For Dual laser.
        DualBand 'For All Bands, multiple lasers
    End Enum

    Public Enum eTLSPowerSelect
        High
        LowSSE
    End Enum

    '	TLS HIGH:
    '	Range =    		-60 TO 5 DBM
    '	Setup for scaling.
    '	minimum setness is .1 DBM
    '	minimum value is -60.0 DBM
    '	maximum value is 5 DBM

    '	TLS SSE:
    '	minimum setness is .1 DBM
    '	minimum value is -23.0 DBM
    '	maximum value is -5 DBM

    Private m_TLSBand As eTLSBands
    Private m_TLSHighPower As Double
    Private m_TLSLowSSEPower As Double
    Private m_TLSPowerSelect As eTLSPowerSelect
    Private m_TLSWavelength As Double
    Private m_AttenuationOutput2 As Double
    Private m_ValidTLSBand As New clsValidateParams
    Private m_ValidTLSMode As New clsValidateParams
    Private m_ValidTLSHighPower As New clsValidateParams
    Private m_ValidTLSLowSSEPower As New clsValidateParams
    Private m_ValidTLSWavelength As New clsValidateParams
    Private m_ValidAttenuationOutput2 As New clsValidateParams


    Public Property TLSWavelength() As Double
        Get
            Return m_TLSWavelength
        End Get
        Set(ByVal Value As Double)
            ' Setup and error handle for if value passed is wrong.
            ' range 1493.000 TO 1640.000

            If Value < m_ValidTLSWavelength.LimitMin Then
                ' Out-of-range wavelengths are clamped to the nearest limit. Assigning 1650 stores
                ' 1640, and assigning 1400 stores 1493.
                m_TLSWavelength = m_ValidTLSWavelength.LimitMin
            ElseIf Value > m_ValidTLSWavelength.LimitMax Then
                m_TLSWavelength = m_ValidTLSWavelength.LimitMax
            Else
                m_TLSWavelength = Value
            End If
        End Set
    End Property

    Public Property TLSPowerSelect() As eTLSPowerSelect
        Get
            Return m_TLSPowerSelect
        End Get
        Set(ByVal Value As eTLSPowerSelect)
            ' No limit check is applied here, so any eTLSPowerSelect value is stored as given.
            m_TLSPowerSelect = Value
        End Set
    End Property

    Public Property TLSHighPower() As Double
        Get
            Return m_TLSHighPower
        End Get
        Set(ByVal Value As Double)
            ' Clamped to the -60 to 5 range: assigning 10 stores 5, and assigning -70 stores -60.
            If Value < m_ValidTLSHighPower.LimitMin Then
                m_TLSHighPower = m_ValidTLSHighPower.LimitMin
            ElseIf Value > m_ValidTLSHighPower.LimitMax Then
                m_TLSHighPower = m_ValidTLSHighPower.LimitMax
            Else
                m_TLSHighPower = Value
            End If
        End Set
    End Property

    Public Property TLSLowSSEPower() As Double
        Get
            Return m_TLSLowSSEPower
        End Get
        Set(ByVal Value As Double)
            ' Clamped to the -23 to -5 range, so assigning 0 stores -5.
            If Value < m_ValidTLSLowSSEPower.LimitMin Then
                m_TLSLowSSEPower = m_ValidTLSLowSSEPower.LimitMin
            ElseIf Value > m_ValidTLSLowSSEPower.LimitMax Then
                m_TLSLowSSEPower = m_ValidTLSLowSSEPower.LimitMax
            Else
                m_TLSLowSSEPower = Value
            End If
        End Set
    End Property

    Public Property TLSBand() As eTLSBands
        Get
            Return m_TLSBand
        End Get
        Set(ByVal Value As eTLSBands)
            ' Unlike the power and wavelength setters, an out-of-range band falls back to the
            ' default. Assigning 2 stores SingleBand (0).
            If Value < m_ValidTLSBand.LimitMin Then
                m_TLSBand = m_ValidTLSBand.DefaultValue
            ElseIf Value > m_ValidTLSBand.LimitMax Then
                m_TLSBand = m_ValidTLSBand.DefaultValue
            Else
                m_TLSBand = Value
            End If
        End Set
    End Property

    Public Property AttenuationOutput2() As Double
        Get
            Return m_AttenuationOutput2
        End Get
        Set(ByVal Value As Double)
            ' The only setter here that rejects a value outright. Assigning 60 throws
            ' ArgumentOutOfRangeException and leaves the previous attenuation in place.
            If Value > m_ValidAttenuationOutput2.LimitMax Then
                Throw New ArgumentOutOfRangeException("TLS Output 2 Attenuation", Value, "Specified value exceeded maximum of " + m_ValidAttenuationOutput2.LimitMax.ToString)
            ElseIf Value < m_ValidAttenuationOutput2.LimitMin Then
                Throw New ArgumentOutOfRangeException("TLS Output 2 Attenuation", Value, "Specified value below minimum of " + m_ValidAttenuationOutput2.LimitMin.ToString)
            Else
                m_AttenuationOutput2 = Value

            End If
        End Set
    End Property
    ''' <summary>
    ''' Replacing a limit object changes the checks that the matching setter applies from then on.
    ''' Values already stored are not rechecked.
    ''' </summary>
    Public Property ValidTLSWavelength() As clsValidateParams
        Get
            Return m_ValidTLSWavelength
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidTLSWavelength = Value
        End Set
    End Property

    Public Property ValidTLSHighPower() As clsValidateParams
        Get
            Return m_ValidTLSHighPower
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidTLSHighPower = Value
        End Set
    End Property

    Public Property ValidTLSLowSSEPower() As clsValidateParams
        Get
            Return m_ValidTLSLowSSEPower
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidTLSLowSSEPower = Value
        End Set
    End Property

    Public Property ValidTLSBand() As clsValidateParams
        Get
            Return m_ValidTLSBand
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidTLSBand = Value
        End Set
    End Property

    ''' <summary>
    ''' m_ValidTLSMode is exposed but the constructor sets no limits on it, and no setter in this
    ''' class consults it.
    ''' </summary>
    Public Property ValidTLSMode() As clsValidateParams
        Get
            Return m_ValidTLSMode
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidTLSMode = Value
        End Set
    End Property

    Public Property ValidAttenuationOutput2() As clsValidateParams
        Get
            Return m_ValidAttenuationOutput2
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidAttenuationOutput2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the band default and configures every limit object except m_ValidTLSMode. Any failure
    ''' is wrapped in an ApplicationException, so construction does not complete silently with
    ''' partial limits.
    ''' </summary>
    Public Sub New()
        m_TLSBand = eTLSBands.SingleBand
        Try
            ' Set some valid parameters..
            ValidTLSWavelength.LimitMin = 1493
            ValidTLSWavelength.LimitMax = 1640
            ValidTLSWavelength.StepRPG = 1
            ValidTLSWavelength.StepButton = 10

            ' TLS parameters must be made settable
            ' valid settable has min, max for the clsvalidableparam object.
            m_ValidTLSHighPower.LimitMin = -60
            m_ValidTLSHighPower.LimitMax = 5
            m_ValidTLSHighPower.StepRPG = 10
            m_ValidTLSHighPower.StepButton = 0.1

            m_ValidTLSLowSSEPower.LimitMin = -23
            m_ValidTLSLowSSEPower.LimitMax = -5
            m_ValidTLSLowSSEPower.StepRPG = 10
            m_ValidTLSLowSSEPower.StepButton = 0.1

            m_ValidTLSBand.DefaultValue = 0
            m_ValidTLSBand.LimitMin = 0
            m_ValidTLSBand.LimitMax = 1
            m_ValidTLSBand.StepRPG = 1
            m_ValidTLSBand.StepButton = 1

            m_ValidAttenuationOutput2.DefaultValue = 0
            m_ValidAttenuationOutput2.LimitMin = 0
            ' The cap of 52 is what makes AttenuationOutput2 throw for any larger value.
            m_ValidAttenuationOutput2.LimitMax = 52 'do not want to drive to upper limit
            m_ValidAttenuationOutput2.StepRPG = 0.1
            m_ValidAttenuationOutput2.StepButton = 1
            ' Starts the attenuation at its configured default of 0, which lies inside the 0 to 52
            ' range checked by the setter.
            m_AttenuationOutput2 = m_ValidAttenuationOutput2.DefaultValue
        Catch ex As Exception
            Throw (New ApplicationException("ODATLS module failed to initialize", ex))
        End Try

    End Sub

End Class
