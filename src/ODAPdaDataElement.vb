''' <summary>
''' Serializable record of one PDA sample holding phase, gain, SigmaGD and SigmaGain, with no
''' validation on any setter.
''' </summary>
<Serializable(), ComClass("B827815A-8A28-4129-830F-BFFF75AF6193", "2E36AE94-FC36-4344-94BB-17034B1D74B8")>
Public Class ODAPdaDataElement

  Private m_Phase As Double
  Private m_Gain As Double
  Private m_SigmaGD As Double
  Private m_SigmaGain As Double

  '-- Public properties.

  Property Phase() As Double
    Get
      Return m_Phase
    End Get
    Set(ByVal Value As Double)
      m_Phase = Value
    End Set
  End Property

  Property SigmaGD() As Double
    Get
      Return m_SigmaGD
    End Get
    Set(ByVal Value As Double)
      m_SigmaGD = Value
    End Set
  End Property

  Property Gain() As Double
    Get
      Return m_Gain
    End Get
    Set(ByVal Value As Double)
      m_Gain = Value
    End Set
  End Property

  Property SigmaGain() As Double
    Get
      Return m_SigmaGain
    End Get
    Set(ByVal Value As Double)
      m_SigmaGain = Value
    End Set
  End Property

  Sub New()
    MyBase.New()
    ' Phase and Gain are zeroed explicitly, while the two sigma fields rely on the Double default
    ' of 0.0, so a new element reads all zeros.
    m_Phase = 0.0
    m_Gain = 0.0
  End Sub

End Class
