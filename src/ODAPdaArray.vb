''' <summary>
''' Holds one modulation frequency together with a list of PDA data elements. The frequency starts
''' at zero, and the element list stays Nothing until ReDimArray builds it or the setter supplies
''' one.
''' </summary>
<Serializable(), ComClass("FE99D99F-1CD0-41AD-83E5-DD48387206F7", "C1FEAC6A-B260-446C-B73A-0A7067D8193C")>
Public Class ODAPdaArray

  Private m_ModulationFrequency As Double
  Private m_PDAElements() As ODAPdaDataElement

  '-- Public properties.

  Property ModulationFrequency() As Double
    Get
      Return m_ModulationFrequency
    End Get
    Set(ByVal Value As Double)
      m_ModulationFrequency = Value
    End Set
  End Property

  Property PDAElements() As ODAPdaDataElement()
    Get
      Return m_PDAElements
    End Get
    Set(ByVal Value As ODAPdaDataElement())
      m_PDAElements = Value
    End Set
  End Property

  '-- Public methods.

  Public Sub ReDimArray(ByVal upperBound As Integer)
    ' ReDim without Preserve discards every old element; an upperBound of 4 yields five new
    ' elements at indices 0 to 4, each created by the loop below.
    ReDim m_PDAElements(upperBound)
    Dim iCount As Integer
    For iCount = m_PDAElements.GetLowerBound(0) To m_PDAElements.GetUpperBound(0)
      m_PDAElements(iCount) = New ODAPdaDataElement
    Next
  End Sub

  Sub New()
    MyBase.New()
    m_ModulationFrequency = 0.0
  End Sub

End Class
