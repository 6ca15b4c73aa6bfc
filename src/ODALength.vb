' Serializable, COM-visible data holders for an optical dispersion measurement: length settings,
' factory source settings, per-port raw data and results, and a fixed grid of analysis graphs and
' traces. Ports derive from ODABasePort, which owns the group-delay and gain channels; ODAMeasPort
' adds CD, DGD and PDL channels, and ODANormPort adds time, temperature and a PDA table. Each
' channel is an ODAGenericMeas that carries a name, an enabled flag and a flat array of doubles.
' ODAAnalysisData builds four graphs of two traces each in its constructors, so indexed access
' returns an object for any valid index. Range validation happens only in ODALength, whose setters
' check against its clsValidateParams limit objects.
Imports Agilent.RALVITRA.Solnono.InstrumentObjects.ODACommon

''' <summary>
''' Length settings for two ports: a choice between measuring and specifying the length, one
''' specified length per port, and an index of refraction, each numeric value kept inside limits
''' held in clsValidateParams objects.
''' </summary>
<Serializable(), ComClassAttribute("74618755-857C-4F40-BE27-ECC4946A7E49", "ACD66459-EE26-4450-B0A4-2874CF96FECA")> Public Class ODALength
    Public Enum eLengthMode
        Measure
        Specify
    End Enum

    Private m_LengthMode As eLengthMode
    Private m_IndexOfRefraction As Double
    Private m_SpecifiedLengthPort1 As Double
    Private m_SpecifiedLengthPort2 As Double
    Private m_LengthBeforeEveryGDMeas As Boolean
    ''' <summary>
    ''' Both limit objects are created at declaration, and field initializers run before the
    ''' constructor body, so New can fill in their limits before any setter reads them.
    ''' </summary>
    Private m_ValidIndexOfRefraction As New clsValidateParams
    Private m_ValidSpecifiedLength As New clsValidateParams

    Public Property LengthMode() As eLengthMode
        Get
            Return m_LengthMode
        End Get
        Set(ByVal Value As eLengthMode)
            m_LengthMode = Value
        End Set
    End Property
    Public Property SpecifiedLengthPort1() As Double
        Get
            Return m_SpecifiedLengthPort1
        End Get
        Set(ByVal Value As Double)
            ' The bounds are inclusive. With the constructor's limits, 0.001 and 999999999 are
            ' accepted, while 0.0009 throws ArgumentOutOfRangeException and the stored length
            ' stays unchanged. Both ports check the same m_ValidSpecifiedLength object, so
            ' changing its limits affects both ports.
            If (Value < m_ValidSpecifiedLength.LimitMin) Then _
                Throw New ArgumentOutOfRangeException("Specified Length", Value, "The specified value was below the minimum of " & m_ValidSpecifiedLength.LimitMin.ToString)
            If (Value > m_ValidSpecifiedLength.LimitMax) Then _
                Throw New ArgumentOutOfRangeException("Specified Length", Value, "The specified value exceeded the maximum of " & m_ValidSpecifiedLength.LimitMax.ToString)

            m_SpecifiedLengthPort1 = Value
        End Set
    End Property

    Public Property SpecifiedLengthPort2() As Double
        Get
            Return m_SpecifiedLengthPort2
        End Get
        Set(ByVal Value As Double)
            If Value < m_ValidSpecifiedLength.LimitMin Then _
                Throw New ArgumentOutOfRangeException("Specified Length", Value, "The specified value was below the minimum of " & m_ValidSpecifiedLength.LimitMin.ToString)
            If Value > m_ValidSpecifiedLength.LimitMax Then _
                Throw New ArgumentOutOfRangeException("Specified Length", Value, "The specified value exceeded the maximum of " & m_ValidSpecifiedLength.LimitMax.ToString)

            m_SpecifiedLengthPort2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Always reports False and has no setter, so callers cannot turn this on.
    ''' </summary>
    Public ReadOnly Property LengthBeforeEveryGDMeas() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Property IndexOfRefraction() As Double
        Get
            Return m_IndexOfRefraction
        End Get
        Set(ByVal Value As Double)
            ' Follows the same inclusive pattern with the constructor's limits of 1 to 10: 1.47
            ' passes, while 0.99 or 10.01 throw and the previous index is kept.
            If Value < m_ValidIndexOfRefraction.LimitMin Then _
                Throw New ArgumentOutOfRangeException("Index Of Refraction", Value, "The specified value was below the minimum of " & m_ValidIndexOfRefraction.LimitMin.ToString)
            If Value > m_ValidIndexOfRefraction.LimitMax Then _
                Throw New ArgumentOutOfRangeException("Index Of Refraction", Value, "The specified value exceeded the maximum of " & m_ValidIndexOfRefraction.LimitMax.ToString)
            m_IndexOfRefraction = Value
        End Set
    End Property
    ''' <summary>
    ''' Replacing or editing a limits object affects only later assignments; values already stored
    ''' are not checked again. Setting it to Nothing makes the next setter call fail with
    ''' NullReferenceException when it reads LimitMin.
    ''' </summary>
    Public Property ValidIndexOfRefraction() As clsValidateParams
        Get
            Return m_ValidIndexOfRefraction
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidIndexOfRefraction = Value
        End Set
    End Property
    Public Property ValidSpecifiedLength() As clsValidateParams
        Get
            Return m_ValidSpecifiedLength
        End Get
        Set(ByVal Value As clsValidateParams)
            m_ValidSpecifiedLength = Value
        End Set
    End Property
    ''' <summary>
    ''' Fills both limit objects first, then seeds the current values from their DefaultValue, so
    ''' the defaults of 1.47 and 1000 start inside range. The fields are written directly, skipping
    ''' the setters' checks, so any changed default must stay within its own limits. StepRPG and
    ''' StepButton are only stored here.
    ''' </summary>
    Public Sub New()
        m_ValidIndexOfRefraction.LimitMin = 1
        m_ValidIndexOfRefraction.LimitMax = 10
        m_ValidIndexOfRefraction.StepRPG = 0.01
        m_ValidIndexOfRefraction.StepButton = 0.01
        m_ValidIndexOfRefraction.DefaultValue = 1.47

        m_ValidSpecifiedLength.LimitMin = 0.001
        m_ValidSpecifiedLength.LimitMax = 999999999
        m_ValidSpecifiedLength.StepRPG = 1
        m_ValidSpecifiedLength.StepButton = 1
        m_ValidSpecifiedLength.DefaultValue = 1000

        ' New instances start in Specify mode, so the two port lengths above are the ones in
        ' effect.
        m_LengthMode = eLengthMode.Specify
        m_IndexOfRefraction = m_ValidIndexOfRefraction.DefaultValue
        m_SpecifiedLengthPort1 = m_ValidSpecifiedLength.DefaultValue
        m_SpecifiedLengthPort2 = m_ValidSpecifiedLength.DefaultValue
    End Sub
End Class

''' <summary>
''' Source settings for the factory, where UseCustomSettings can only be changed by a caller that
''' supplies the matching password.
''' </summary>
<Serializable(), ComClassAttribute("C0270825-1F46-4083-94F3-3380E42D51D7", "E8F51C55-7787-4D6C-9205-A68B9FE9F376")> Public Class ODAFactory
    ''' <summary>
    ''' These fields are not serialized. A restored instance gets type defaults (False and 0)
    ''' instead of -5 and 0.1, because runtime serialization runs neither field initializers nor
    ''' constructors.
    ''' </summary>
    <NonSerialized()> Private m_UseCustomSettings As Boolean = False
    <NonSerialized()> Private m_TLS_SWEPT_Margin As Double
    <NonSerialized()> Private m_Power As Double = -5

    ''' <summary>
    ''' The getter ignores the argument. The setter upper-cases the argument and compares it with
    ''' Password; on a mismatch the assignment is dropped silently, with no exception. A Nothing
    ''' argument throws NullReferenceException from ToUpper.
    ''' </summary>
    Public Property UseCustomSettings(ByVal sPassword As String) As Boolean
        Get
            Return m_UseCustomSettings
        End Get
        Set(ByVal Value As Boolean)
            If sPassword.ToUpper = Me.Password Then
                m_UseCustomSettings = Value
            End If
        End Set
    End Property
    Public Property TLS_Power() As Double
        Get
            Return m_Power
        End Get
        Set(ByVal Value As Double)
            m_Power = Value
        End Set
    End Property
    Public Property TLS_SWEPT_Margin() As Double
        Get
            Return m_TLS_SWEPT_Margin
        End Get
        Set(ByVal Value As Double)
            m_TLS_SWEPT_Margin = Value
        End Set
    End Property
    Public Sub New()

        ' Goes through the property setter, which stores any value without range checks.
        TLS_SWEPT_Margin = 0.1
    End Sub
    Friend ReadOnly Password As String = "SUPER_ODA"
End Class


''' <summary>
''' A port record for normalization data: the base port's channels plus when the data was taken, at
''' what temperature, and a PDA table.
''' </summary>
<Serializable()> Public Class ODANormPort
    Inherits ODABasePort
    'Inherits from Base Class
    Private m_temperature As Double
    Private m_time As Date
    Private m_PDA As New ODAPdaTable

    Public Property Time() As Date
        Get
            Return m_time
        End Get
        Set(ByVal Value As Date)
            m_time = Value
        End Set
    End Property
    Public Property Temperature() As Double
        Get
            Return m_temperature
        End Get
        Set(ByVal Value As Double)
            m_temperature = Value
        End Set
    End Property
    Public Property PDA() As ODAPdaTable
        Get
            Return m_PDA
        End Get
        Set(ByVal Value As ODAPdaTable)
            m_PDA = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets measurement results so the port can be reused. The channel objects themselves are
    ''' kept; only their RawData arrays are released.
    ''' </summary>
    Public Sub ClearResults(Optional ByVal bPreservePDA As Boolean = False)
        Me.GD.RawData = Nothing
        Gain.RawData = Nothing
        Me.FiberLengthResults = Nothing
        Me.RawMagData = Nothing
        RawPhaseData = Nothing
        ' Assigning Nothing to a Date gives Date's default value, and FiberLengthResults above
        ' becomes 0. The arrays become Nothing, so readers must check them before indexing.
        Me.Time = Nothing
        ' When bPreservePDA is True the PDA table is left untouched. Otherwise the table object
        ' stays, but it is disabled and its array is released.
        If Not bPreservePDA Then
            Me.PDA.Enabled = False
            Me.PDA.PDAArray = Nothing
        End If
    End Sub
End Class

''' <summary>
''' A measurement port: the base GD and Gain channels plus CD, DGD and PDL channels.
''' </summary>
<Serializable(), ComClassAttribute("77A30EAB-73A0-4A23-909F-1013CB0810D3", "6A810B60-F65C-4801-A130-230D0F7F28DE")> Public Class ODAMeasPort
    Inherits ODABasePort

    'inherits from Base Class and adds the Measurement Type Classes
    ' see common classes for more information

    Private m_CD As New ODAGenericMeas
    Private m_PMD As New ODAGenericMeas
    Private m_PDL As New ODAGenericMeas

    ''' <summary>
    ''' The base constructor runs first and names GD and Gain; this one names the three extra
    ''' channels. The PMD channel carries the name "DGD". A channel replaced through a setter keeps
    ''' whatever name the new object has.
    ''' </summary>
    Public Sub New()

        m_CD.Name = "CD"
        m_PMD.Name = "DGD"
        m_PDL.Name = "PDL"
    End Sub
    Public Property PDL() As ODAGenericMeas
        Get
            Return m_PDL
        End Get
        Set(ByVal Value As ODAGenericMeas)
            m_PDL = Value
        End Set
    End Property
    Public Property PMD() As ODAGenericMeas
        Get
            Return m_PMD
        End Get
        Set(ByVal Value As ODAGenericMeas)
            m_PMD = Value
        End Set
    End Property
    Public Property CD() As ODAGenericMeas
        Get
            Return m_CD
        End Get
        Set(ByVal Value As ODAGenericMeas)
            m_CD = Value
        End Set
    End Property


End Class

''' <summary>
''' The scalar counterpart of ODAGenericMeas, holding one raw value instead of an array.
''' </summary>
<Serializable(), ComClassAttribute("05803F0A-B569-446F-8DE6-00B7877B645F", "D701725D-979B-4167-A06C-72C1D16057DD")> Public Class ODAGenericSingleMeas
    'see descriptions in common classes

    Private m_Name As String
    Private m_Enabled As Boolean
    Private m_RawDataValue As Double
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    Public Property RawDataValue() As Double
        Get
            Return m_RawDataValue
        End Get
        Set(ByVal Value As Double)
            m_RawDataValue = Value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal Value As Boolean)
            m_Enabled = Value
        End Set
    End Property
    Public Sub New()
        Enabled = False
    End Sub
End Class

''' <summary>
''' One named measurement channel whose raw data is a single array of doubles, disabled when
''' created.
''' </summary>
<Serializable(), ComClassAttribute("6210D2AB-8785-415B-B5BA-528AAB641E22", "A3AA5FDF-0391-4BCC-986B-1FC20A49D031")> Public Class ODAGenericMeas
    'see descriptions in common classes

    Private m_Name As String
    Private m_Enabled As Boolean
    Private m_RawData() As Double '1 dimensional array of doubles

    ''' <summary>
    ''' Replaces the array with iUbound + 1 elements, all set to ToValue. For example, ToValue 0.5
    ''' with iUbound 3 yields {0.5, 0.5, 0.5, 0.5}, and iUbound -1 yields an empty array. Any
    ''' reference a caller held to the old array keeps the old data.
    ''' </summary>
    Public Sub RedimRawData(ByVal ToValue As Double, ByVal iUbound As Integer)
        m_RawData = New Double(iUbound) {}
        Dim i As Integer
        For i = 0 To iUbound
            m_RawData(i) = ToValue
        Next i
    End Sub
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored array reference itself, so element edits made by a caller change this
    ''' channel's data.
    ''' </summary>
    Public Property RawData() As Double()
        Get
            Return m_RawData
        End Get
        Set(ByVal Value() As Double)
            m_RawData = Value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal Value As Boolean)
            m_Enabled = Value
        End Set
    End Property
    Public Sub New()
        Enabled = False
    End Sub
End Class

''' <summary>
''' Common port data: a name, raw phase and magnitude arrays, a fiber length result, and the GD and
''' Gain channels that both port types share.
''' </summary>
<Serializable(), ComClassAttribute("7C83137C-2391-4FBE-A07E-AAE0FC20C944", "D0BACF56-F605-4175-9DCE-DEB8120B0B9F")> Public Class ODABasePort
    'See common classes for more information

    Private m_Name As String
    Private m_RawPhaseData() As Double
    Private m_RawMagData() As Double
    Private m_FiberLengthResults As Double

    Private m_GD As New ODAGenericMeas
    Private m_Gain As New ODAGenericMeas
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal Value As String)
            m_Name = Value
        End Set
    End Property
    Public Property RawPhaseData() As Double()
        Get
            Return m_RawPhaseData
        End Get
        Set(ByVal Value() As Double)
            m_RawPhaseData = Value
        End Set
    End Property
    Public Property RawMagData() As Double()
        Get
            Return m_RawMagData
        End Get
        Set(ByVal Value() As Double)
            m_RawMagData = Value
        End Set
    End Property
    Public Property FiberLengthResults() As Double
        Get
            Return m_FiberLengthResults
        End Get
        Set(ByVal Value As Double)
            m_FiberLengthResults = Value
        End Set
    End Property
    Public Property GD() As ODAGenericMeas
        Get
            Return m_GD
        End Get
        Set(ByVal Value As ODAGenericMeas)
            m_GD = Value
        End Set
    End Property

    Public Property Gain() As ODAGenericMeas
        Get
            Return m_Gain
        End Get
        Set(ByVal Value As ODAGenericMeas)
            m_Gain = Value
        End Set
    End Property
    ''' <summary>
    ''' Names the two built-in channels. Derived constructors rely on these objects already existing
    ''' when they run.
    ''' </summary>
    Public Sub New()
        m_GD.Name = "GD"
        m_Gain.Name = "Gain"

        m_FiberLengthResults = 0
    End Sub
End Class

''' <summary>
''' A fixed set of four analysis graphs, numbered as in the user interface.
''' </summary>
<Serializable(), ComClassAttribute("04D77841-09F9-41ED-AE1B-423D6AA289E0")> Public Class ODAAnalysisData

    Private m_graph(3) As ODAAnalysisGraph

    Public Sub New()
        Dim i As Integer
        For i = 0 To 3
            m_graph(i) = New ODAAnalysisGraph
        Next i
    End Sub

    ''' <summary>
    ''' Only indices 0 to 3 are accepted. Any other index throws ApplicationException rather than
    ''' IndexOutOfRangeException, so callers that catch only the latter will miss it. The slots are
    ''' read-only, but the graphs they hold can still be changed.
    ''' </summary>
    Public ReadOnly Property Graph(ByVal i As Integer) As ODAAnalysisGraph
        Get
            Select Case i
                Case 0, 1, 2, 3
                    Return m_graph(i)
                Case Else
                    Throw New ApplicationException("Index out of bounds: Valid Graphs for the AnalysisData " & _
                        "are indices 0-3 corresponding to the user interface")
            End Select
        End Get
    End Property
End Class

''' <summary>
''' One analysis graph holding exactly two traces, created in the constructor.
''' </summary>
<Serializable(), ComClassAttribute("0C0A35ED-B23F-4CE3-8E6C-D03442359882")> Public Class ODAAnalysisGraph

    Private m_trace(1) As ODAAnalysisTrace

    Public Sub New()
        Dim i As Integer
        For i = 0 To 1
            m_trace(i) = New ODAAnalysisTrace
        Next i
    End Sub

    ''' <summary>
    ''' Index 0 is trace A and index 1 is trace B. Any other index throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Trace(ByVal i As Integer) As ODAAnalysisTrace
        Get
            Select Case i
                Case 0, 1
                    Return m_trace(i)
                Case Else
                    Throw New ApplicationException("Index out of bounds: Valid Traces for an AnalysisGraph " & _
                        "are indices 0-1 corresponding to the user interface's Traces A and B respectively")
            End Select
        End Get
    End Property
End Class

''' <summary>
''' The state of one analysis trace: which measurement and port it shows, the algorithm and
''' smoothing applied, the fitted equation, and the resulting data.
''' </summary>
<Serializable(), ComClassAttribute("04401229-2846-49FC-A3ED-B993EE4C71B5", "FC0FDF28-F24F-412A-9555-56B0918D6C75")> Public Class ODAAnalysisTrace

    Private m_hasData As Boolean
    Private m_measType As ODACommon.eMeasurementType
    Private m_port As ODACommon.eODAPort

    Private m_AlgorithmType As String
    Private m_AlgorithmName As String
    Private m_SmoothParameterValue As Double
    Private m_SmoothParameterName As String
    Private m_Equation As String
    Private m_Data() As Double
    Private m_Coefficients() As Double
    Private m_Exponents() As Double
    Private m_SignificantPoints() As Double

    Public Property HasData() As Boolean
        Get
            Return m_hasData
        End Get
        Set(ByVal Value As Boolean)
            m_hasData = Value
        End Set
    End Property
    Public Property MeasurementType() As ODACommon.eMeasurementType
        Get
            Return m_measType
        End Get
        Set(ByVal Value As ODACommon.eMeasurementType)
            m_measType = Value
        End Set
    End Property
    Public Property Port() As ODACommon.eODAPort
        Get
            Return m_port
        End Get
        Set(ByVal Value As ODACommon.eODAPort)
            m_port = Value
        End Set
    End Property
    Public Property AlgorithmType() As String
        Get
            Return m_AlgorithmType
        End Get
        Set(ByVal Value As String)
            m_AlgorithmType = Value
        End Set
    End Property
    Public Property AlgorithmName() As String
        Get
            Return m_AlgorithmName
        End Get
        Set(ByVal Value As String)
            m_AlgorithmName = Value
        End Set
    End Property
    Public Property SmoothParameterValue() As Double
        Get
            Return m_SmoothParameterValue
        End Get
        Set(ByVal Value As Double)
            m_SmoothParameterValue = Value
        End Set
    End Property
    Public Property SmoothParameterName() As String
        Get
            Return m_SmoothParameterName
        End Get
        Set(ByVal Value As String)
            m_SmoothParameterName = Value
        End Set
    End Property
    Public Property Equation() As String
        Get
            Return m_Equation
        End Get
        Set(ByVal Value As String)
            m_Equation = Value
        End Set
    End Property
    Property Data() As Double()
        Get
            Return m_Data
        End Get
        Set(ByVal Value As Double())
            m_Data = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns every field to its empty state so the trace slot can be reused without creating a
    ''' new object.
    ''' </summary>
    Public Sub Clear()
        m_AlgorithmName = Nothing
        m_AlgorithmType = Nothing
        m_Coefficients = Nothing
        m_Data = Nothing
        m_Equation = Nothing
        m_Exponents = Nothing
        ' Assigning Nothing to value-type fields gives their defaults: HasData becomes False,
        ' SmoothParameterValue becomes 0, and both enum fields take the member whose value is 0.
        m_hasData = Nothing
        m_measType = Nothing
        m_port = Nothing
        m_SignificantPoints = Nothing
        m_SmoothParameterName = Nothing
        m_SmoothParameterValue = Nothing
    End Sub
End Class
