''' <summary>
''' Holds two independent Boolean flags, Enabled and Detected, as unvalidated read-write properties,
''' serializable and visible to COM.
''' </summary>
<Serializable(), ComClass("C8CDC3FA-8FD5-45BA-BD1D-FB8CEA2601E8", "D450F87C-4C6C-45CB-BC9E-A75408AC350F")>
Public Class ODAMWM

  Private m_Enabled As Boolean
  Private m_Detected As Boolean


  '-- Public properties.

  Property Enabled() As Boolean
    Get
      Return m_Enabled
    End Get
    Set(ByVal Value As Boolean)
      m_Enabled = Value
    End Set
  End Property

  Property Detected() As Boolean
    Get
      Return m_Detected
    End Get
    Set(ByVal Value As Boolean)
      m_Detected = Value
    End Set
  End Property

  ''' <summary>
  ''' COM creation needs this parameterless constructor; both flags start False.
  ''' </summary>
  Sub New()
    MyBase.New()
    m_Enabled = False
    m_Detected = False
  End Sub

End Class
