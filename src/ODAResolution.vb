''' <summary>
''' Keeps the stepped and swept resolution settings and the RF modulation frequency, each paired
''' with a validator holding a default, limits and step sizes. The stepped-mode increment is coupled
''' to the parent settings' x-axis start and stop wavelengths. Its setter runs
''' ChangeCoupledParameter, which passes the current values and limits to
''' ODASettings.ChangeIncrementSteppedMode and then writes the locals back to both this object and
''' the parent's x-axis. The constructor stores the parent before it calls RestoreDefaults, because
''' RestoreDefaults already reads it.
''' </summary>
<Serializable(), ComClass("D8A7D321-7798-40F8-9E14-2B1D83EA0431", "B4B3CA22-3AC4-4C03-813D-23D5125812C2")>
Public Class ODAResolution
  Private Enum eCoupledParameter
    StartWL
    StopWL
    WLIncrement
  End Enum
  Enum eTracePointsSweptMode
    ''' <summary>
    ''' Each value equals its trace point count; for example, Step1601 is 1601.
    ''' </summary>
    Step801 = 801
    Step1601 = 1601
  End Enum

  Private m_TracePointsSweptMode As eTracePointsSweptMode

  Private m_IncrementSteppedMode As Double
  Private m_ValidIncrementSteppedMode As New clsValidateParams
  Private m_ValidTracePointsSteppedMode As New clsValidateParamsInt
  Private m_AutoRFModulationFrequency As Boolean
  Private m_RFModulationFrequency As Double
  ''' <summary>
  ''' Stays Nothing until RestoreDefaults runs, and each RestoreDefaults call replaces it with a new
  ''' instance, so a reference read earlier through ValidRFModulationFrequency no longer reflects
  ''' the current limits.
  ''' </summary>
  Private m_ValidRFModulationFrequency As clsValidateParams

  'Berkeley_20011011    =Ipanema_20010921
  Private m_Parent As ODASettings
  '-- Public properties.

  '-- Berkeley_20010222
    Property TracePointsSweptMode() As eTracePointsSweptMode
    Get
      Return m_TracePointsSweptMode
    End Get
    Set(ByVal Value As eTracePointsSweptMode)
      m_TracePointsSweptMode = Value
    End Set
  End Property

  ''' <summary>
  ''' The setter runs the coupled change instead of storing the value directly, so it can also move
  ''' the parent's start and stop wavelengths and can throw a validation exception after those
  ''' writes.
  ''' </summary>
  Property IncrementSteppedMode() As Double
    Get
      Return m_IncrementSteppedMode
    End Get
    Set(ByVal Value As Double)
      'Berkeley_20011011
      ChangeCoupledParameter(eCoupledParameter.WLIncrement, Value)
    End Set
  End Property

  Property AutoRFModulationFrequency() As Boolean
    Get
      Return m_AutoRFModulationFrequency
    End Get
    Set(ByVal Value As Boolean)
      m_AutoRFModulationFrequency = Value
    End Set
  End Property

  Property RFModulationFrequency() As Double
    Get
      Return m_RFModulationFrequency
    End Get
    Set(ByVal Value As Double)
      m_RFModulationFrequency = Value
    End Set
  End Property

  Property ValidIncrementSteppedMode() As clsValidateParams
    Get
      Return m_ValidIncrementSteppedMode
    End Get
    Set(ByVal Value As clsValidateParams)
      m_ValidIncrementSteppedMode = Value
    End Set
  End Property

  Property ValidTracePointsSteppedMode() As clsValidateParamsInt
    Get
      Return m_ValidTracePointsSteppedMode
    End Get
    Set(ByVal Value As clsValidateParamsInt)
      m_ValidTracePointsSteppedMode = Value
    End Set
  End Property

  Property ValidRFModulationFrequency() As clsValidateParams
    Get
      Return m_ValidRFModulationFrequency
    End Get
    Set(ByVal Value As clsValidateParams)
      m_ValidRFModulationFrequency = Value
    End Set
  End Property

  '-- Public methods.

  '-- Berkeley_20010222
  Public Sub RestoreDefaults()
    '-- Declare valid parameter limits.
    With m_ValidIncrementSteppedMode
      .DefaultValue = 1.0
      .LimitMin = 0.0001
      .LimitMax = 20.0
      .StepButton = 0.01
      .StepRPG = 0.001
    End With
    With m_ValidTracePointsSteppedMode        'Berkeley_20010306
      .DefaultValue = 3
      .LimitMin = 3
      .LimitMax = 10001
      .StepButton = 1
      .StepRPG = 1
    End With

    '-- Set defaults.
    m_TracePointsSweptMode = eTracePointsSweptMode.Step1601
    ' Any failure of the coupled change is swallowed here, for example when the parent's x-axis
    ' cannot be read; the increment is set to the default further down in any case.
    Try
      ChangeCoupledParameter(eCoupledParameter.WLIncrement, m_ValidIncrementSteppedMode.DefaultValue)
    Catch
    End Try

    m_ValidRFModulationFrequency = New clsValidateParams
    With m_ValidRFModulationFrequency
      .DefaultValue = 2000000000.0
      .LimitMin = 5000000.0
      .LimitMax = 2500000000.0
      .StepButton = 10000000.0
      .StepRPG = 10000000.0
    End With
    m_RFModulationFrequency = m_ValidRFModulationFrequency.DefaultValue

    ' Set directly after the coupled attempt, so the increment ends at 1.0 even when that attempt
    ' failed or changed it.
    m_IncrementSteppedMode = m_ValidIncrementSteppedMode.DefaultValue
    m_AutoRFModulationFrequency = False

  End Sub

  Private Sub ChangeCoupledParameter(ByVal CoupledParameter As eCoupledParameter, ByVal AttemptedValue As Double)
    Dim dblValidStartWLMin As Double
    Dim dblValidStartWLMax As Double
    Dim dblValidIncrementMin As Double
    Dim dblValidIncrementMax As Double


    Dim dblNewStartWL As Double
    Dim dblNewStopWL As Double
    Dim dblNewIncrement As Double
    Dim validFailure As ODAValidationException

    ' Start and stop limits come from the parent's x-axis validator and the increment limits from
    ' this object's own validator; these reads sit outside the Try, so a missing parent fails here
    ' without being wrapped.
    dblValidStartWLMin = m_Parent.XAxisParams.ValidXAxisStartStop.LimitMin
    dblValidStartWLMax = m_Parent.XAxisParams.ValidXAxisStartStop.LimitMax
    dblValidIncrementMin = m_ValidIncrementSteppedMode.LimitMin
    dblValidIncrementMax = m_ValidIncrementSteppedMode.LimitMax

    ' The current values seed the locals, and whatever the locals hold after the Select is written
    ' back below.
    dblNewStartWL = m_Parent.XAxisParams.XAxisStart
    dblNewStopWL = m_Parent.XAxisParams.XAxisStop
    dblNewIncrement = m_IncrementSteppedMode

    Try
      Select Case CoupledParameter
        Case eCoupledParameter.StartWL
          ' This is thrown inside the Try, so the catch-all below wraps it in a second
          ' ApplicationException whose message names StartWL.
          Throw New System.ApplicationException("ODAXAxis is not responsible for changing wavelength start")
        Case eCoupledParameter.StopWL
          Throw New System.ApplicationException("ODAXAxis is not responsible for changing wavelength stop")
        Case eCoupledParameter.WLIncrement
          ODASettings.ChangeIncrementSteppedMode(AttemptedValue, dblNewStartWL, dblNewStopWL, dblNewIncrement, dblValidStartWLMin, dblValidStartWLMax, dblValidIncrementMin, dblValidIncrementMax)
      End Select
    Catch x As ODAValidationException
      ' A validation failure is held instead of being rethrown at once, so the resulting values
      ' are still committed before the caller sees it.
      validFailure = x
    Catch x As Exception
      ' Any other error skips the write-back entirely, which leaves the x-axis and the increment
      ' unchanged.
      Throw New System.ApplicationException("Unhandled error validating normalization " & CoupledParameter.ToString() & ": " & x.Message, x)
    End Try

    m_Parent.XAxisParams.SetStartWLWithoutCoupling(dblNewStartWL)
    m_Parent.XAxisParams.SetStopWLWithoutCoupling(dblNewStopWL)
    m_IncrementSteppedMode = dblNewIncrement

    If Not validFailure Is Nothing Then
      Throw validFailure
    End If
  End Sub
  'Berkeley_20011225
  Friend Sub SetIncrementSteppedModeWithoutCoupling(ByVal Value As Double)
    ' Stores the increment with no limit check and no x-axis write-back, unlike the
    ' IncrementSteppedMode setter.
    m_IncrementSteppedMode = Value
  End Sub
  '-- Public routines.

  'Berkeley_20011011    =Ipanema_20010921 : Add module-level parent object.
  Sub New(ByVal Parent As ODASettings)
    MyBase.New()
    ' Assigned before RestoreDefaults so that the coupled increment change can reach the parent's
    ' x-axis; with no parent, that attempt fails silently and only the defaults are stored.
    m_Parent = Parent

    '-- Set default values.  (Includes code to declare valid parameter limits.)
    RestoreDefaults()
  End Sub

End Class
