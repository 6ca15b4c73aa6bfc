''' <summary>
''' Holds the sensitivity settings: IF bandwidth, samples per wavelength step, RF power, a
''' drift-reduction flag and a GD offset mode. Samples and RF power each have a validator whose
''' limits their setters enforce, throwing ArgumentOutOfRangeException for values outside the
''' inclusive range. The constructor fills the validators first and then calls RestoreDefaults,
''' which copies their defaults into the fields, so that order must be kept.
''' </summary>
<Serializable(), ComClass("060B6D1B-FE10-4197-BA8E-C4B46BBEFFE5", "92BEE70F-52DE-47D6-8613-E2E3117D9E53")>
Public Class ODASensitivity
  Enum eIFBandwidth
    ''' <summary>
    ''' Each value equals the bandwidth in hertz; for example, IFBW_300Hz is 300.
    ''' </summary>
    IFBW_30Hz = 30
    IFBW_70Hz = 70
    IFBW_100Hz = 100
    IFBW_200Hz = 200
    IFBW_300Hz = 300
    IFBW_1000Hz = 1000
    IFBW_2000Hz = 2000
    IFBW_40000Hz = 40000
  End Enum
  Enum eGDOffsetMode
    No_Offset
    CenterPoint
    MinimumPoint
    MaximumPoint
  End Enum

  Private m_IFBandwidth As eIFBandwidth
  Private m_SamplesPerWavelengthStep As Integer
  Private m_RFPower As Double
  Private m_DynamicDriftReduction As Boolean
  Private m_ValidSamplesPerWavelengthStep As New clsValidateParamsInt
  Private m_ValidRFPower As New clsValidateParams

  'Berkeley_20010219
  Private m_GDOffsetMode As eGDOffsetMode

  '-- Public properties.

  Property IFBandwidth() As eIFBandwidth
    Get
      Return m_IFBandwidth
    End Get
    Set(ByVal Value As eIFBandwidth)
      ' No range check is made, so any eIFBandwidth value is stored as given.
      m_IFBandwidth = Value
    End Set
  End Property

  Property SamplesPerWavelengthStep() As Integer
    Get
      Return m_SamplesPerWavelengthStep
    End Get
    Set(ByVal Value As Integer)
      ' The bounds are inclusive: with limits of 11 to 1601, both 11 and 1601 are accepted, while
      ' 10 or 1602 throws and leaves the old value in place.
      If Value > m_ValidSamplesPerWavelengthStep.LimitMax() Then
        Throw New System.ArgumentOutOfRangeException("Samples Per Wavelength Step",
          Value, "Specified value exceeded maximum of " &
          m_ValidSamplesPerWavelengthStep.LimitMax().ToString())
      ElseIf Value < m_ValidSamplesPerWavelengthStep.LimitMin() Then
        Throw New System.ArgumentOutOfRangeException("Samples Per Wavelength Step",
            Value, "Specified value below minimum of " &
            m_ValidSamplesPerWavelengthStep.LimitMin().ToString())
      Else
        m_SamplesPerWavelengthStep = Value
      End If
    End Set
  End Property

  Property RFPower() As Double
    Get
      Return m_RFPower
    End Get
    Set(ByVal Value As Double)
      ' With limits of -30 to 13, a value of 13.0 is kept while 13.5 throws, and the stored power
      ' is unchanged on failure.
      If Value > m_ValidRFPower.LimitMax() Then
        Throw New System.ArgumentOutOfRangeException("RF Power", Value,
        "Specified value exceeded maximum of " &
        m_ValidRFPower.LimitMax().ToString())
      ElseIf Value < m_ValidRFPower.LimitMin() Then
        Throw _
          New System.ArgumentOutOfRangeException("RF Power", Value,
              "Specified value below minimum of " &
              m_ValidRFPower.LimitMin().ToString())
      Else
        m_RFPower = Value
      End If
    End Set
  End Property

  Property DynamicDriftReduction() As Boolean
    Get
      Return m_DynamicDriftReduction
    End Get
    Set(ByVal Value As Boolean)
      m_DynamicDriftReduction = Value
    End Set
  End Property

  Property GDOffsetMode() As eGDOffsetMode
    Get
      Return m_GDOffsetMode
    End Get
    Set(ByVal Value As eGDOffsetMode)
      m_GDOffsetMode = Value
    End Set
  End Property

  Property ValidSamplesPerWavelengthStep() As clsValidateParamsInt
    Get
      Return m_ValidSamplesPerWavelengthStep
    End Get
    Set(ByVal Value As clsValidateParamsInt)
      ' Replacing the validator changes the limits that later setter calls check, but the current
      ' value is not checked again.
      m_ValidSamplesPerWavelengthStep = Value
    End Set
  End Property

  Property ValidRFPower() As clsValidateParams
    Get
      Return m_ValidRFPower
    End Get
    Set(ByVal Value As clsValidateParams)
      m_ValidRFPower = Value
    End Set
  End Property

  '-- Public methods.

  Public Sub RestoreDefaults()
    m_DynamicDriftReduction = False
    m_IFBandwidth = eIFBandwidth.IFBW_300Hz
    ' Defaults are written straight to the fields, skipping the setter checks; they are read from
    ' the validators, which must already be filled.
    m_RFPower = m_ValidRFPower.DefaultValue
    m_SamplesPerWavelengthStep = m_ValidSamplesPerWavelengthStep.DefaultValue
    m_GDOffsetMode = eGDOffsetMode.CenterPoint         'Berkeley_20010222
  End Sub

  Sub New()
    '-- Declare valid parameter limits.
    Try
      ' Limits are declared before RestoreDefaults runs; the defaults of 201 samples and 13.0
      ' power both fall within their own ranges.
      m_ValidSamplesPerWavelengthStep.DefaultValue = 201
      m_ValidSamplesPerWavelengthStep.LimitMax = 1601
      m_ValidSamplesPerWavelengthStep.LimitMin = 11
      m_ValidSamplesPerWavelengthStep.StepButton = 1
      m_ValidSamplesPerWavelengthStep.StepRPG = 1
      m_ValidRFPower.DefaultValue = 13.0
      m_ValidRFPower.LimitMax = 13.0
      m_ValidRFPower.LimitMin = -30.0
      m_ValidRFPower.StepButton = 1.0
      m_ValidRFPower.StepRPG = 0.1

      RestoreDefaults()
    Catch ex As Exception
      ' Any failure during setup surfaces as a single ApplicationException that carries the
      ' original error as its inner exception.
      Throw New ApplicationException("ODASensitivity module failed to initialize", ex)
    End Try
  End Sub

End Class
