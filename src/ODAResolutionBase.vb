''' <summary>
''' The constructor runs the overridable RestoreDefaults and wraps any failure in an
''' ApplicationException; this class's own RestoreDefaults does nothing.
''' </summary>
<Serializable(), ComClass("26A03076-E9AF-43A2-BED1-47B1E1780627", "EFF4D2A4-F15C-4488-8875-5556B9F52B95")>
Public Class ODAResolutionBase

  Public Overridable Sub RestoreDefaults()
  End Sub

  Sub New()
    Try
      RestoreDefaults()
    Catch ex As Exception
      Throw New ApplicationException("ODAResolutionBase module failed to initialize", ex)
    End Try
  End Sub
End Class
