''' <summary>
''' Named table with an enable flag that holds a set of ODAPdaArray entries, each carrying its own
''' element list. A new table is named "PDA", is disabled and has no arrays until ReDimArray builds
''' them, either leaving every entry's element list unallocated or giving all entries the same
''' element count.
''' </summary>
<Serializable(), ComClass("DF60DAAF-877C-4939-A082-B24E05E662B9", "29E37F75-E54D-40DD-89A6-18EC1E7FACF5")>
Public Class ODAPdaTable

  Private m_Name As String
  Private m_Enabled As Boolean
  Private m_PDAArray() As ODAPdaArray

  '-- Public properties.

  Property Name() As String
    Get
      Return m_Name
    End Get
    Set(ByVal Value As String)
      m_Name = Value
    End Set
  End Property

  Property Enabled() As Boolean
    Get
      Return m_Enabled
    End Get
    Set(ByVal Value As Boolean)
      m_Enabled = Value
    End Set
  End Property

  Property PDAArray() As ODAPdaArray()
    Get
      Return m_PDAArray
    End Get
    Set(ByVal Value As ODAPdaArray())
      m_PDAArray = Value
    End Set
  End Property

  '-Public methods.

  Public Sub ReDimArray(ByVal numUpperBound As Integer)

    ' Existing arrays are discarded; a numUpperBound of 2 gives three new entries whose
    ' PDAElements stay Nothing until their own ReDimArray runs.
    ReDim m_PDAArray(numUpperBound)
    Dim iCount As Integer
    For iCount = m_PDAArray.GetLowerBound(0) To m_PDAArray.GetUpperBound(0)
      m_PDAArray(iCount) = New ODAPdaArray
    Next

  End Sub

  Public Sub ReDimArray(ByVal numArrayUpperBound As Integer, ByVal numElementsUpperBound As Integer)

    ReDim m_PDAArray(numArrayUpperBound)
    Dim iCount As Integer
    For iCount = m_PDAArray.GetLowerBound(0) To m_PDAArray.GetUpperBound(0)
      m_PDAArray(iCount) = New ODAPdaArray
      ' For example, ReDimArray(3, 9) gives four separate arrays, each holding ten zeroed
      ' elements.
      m_PDAArray(iCount).ReDimArray(numElementsUpperBound)
    Next

  End Sub

  '-- Berkeley_20010124
  Sub New()
    MyBase.New()
    m_Name = "PDA"
    m_Enabled = False

  End Sub

  Sub DoSimulationMode()

  End Sub

End Class
