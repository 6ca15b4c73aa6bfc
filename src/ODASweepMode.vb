''' <summary>
''' Holds the sweep speed and keeps it within a validator's range of Fast to Precision, falling back
''' to Normal for any value outside that range.
''' </summary>
<Serializable(), ComClass("2554FDF0-6454-43E4-86E5-17FB17E24305", "4B8E372A-AB97-44ED-9310-FD34138FF59B")>
Public Class ODASweepMode
  Enum eSweepSpeed
    Fast
    Normal
    Precision
  End Enum
  Private m_SweepSpeed As eSweepSpeed
  Private m_ValidSweepSpeed As clsValidateParams = New clsValidateParams




  '-- Public properties.

  Property SweepSpeed() As eSweepSpeed
    Get
      Return m_SweepSpeed
    End Get
    Set(ByVal Value As eSweepSpeed)
      ' Out-of-range values fall back to the default instead of throwing: Fast, Normal and
      ' Precision are 0, 1 and 2, so a value of 5 stores Normal.
      If Value < m_ValidSweepSpeed.LimitMin Then
        m_SweepSpeed = m_ValidSweepSpeed.DefaultValue
      ElseIf Value > m_ValidSweepSpeed.LimitMax Then
        m_SweepSpeed = m_ValidSweepSpeed.DefaultValue
      Else
        m_SweepSpeed = Value
      End If
    End Set
  End Property

  Property ValidSweepSpeed() As clsValidateParams
    Get
      Return m_ValidSweepSpeed
    End Get
    Set(ByVal Value As clsValidateParams)
      m_ValidSweepSpeed = Value
    End Set
  End Property

  Sub New()
    Try
      m_SweepSpeed = eSweepSpeed.Normal
      ' The enum members are stored as Double limits, and the setter compares against them
      ' numerically.
      m_ValidSweepSpeed.DefaultValue = eSweepSpeed.Normal
      m_ValidSweepSpeed.LimitMin = eSweepSpeed.Fast
      m_ValidSweepSpeed.LimitMax = eSweepSpeed.Precision
      m_ValidSweepSpeed.StepRPG = 1.0
      m_ValidSweepSpeed.StepButton = 1.0
    Catch ex As Exception
      ' A setup error is shown in a message box instead of being propagated, so construction still
      ' completes.
      MsgBox(ex.ToString())
    End Try
  End Sub

End Class
