''' <summary>
''' Parent of the x-axis and resolution settings. It holds the coupling rules for start, stop and
''' the stepped-mode increment: the value being changed takes precedence within its limits, and
''' the others move to stay valid. An attempt outside its limits still writes back the limited
''' values through the ByRef arguments, then throws ODAValidationException.
''' </summary>
<Serializable()> Public Class ODASettings

    Private m_Resolution As ODAResolution
    Private m_XAxisParams As ODAXAxis

    Public ReadOnly Property XAxisParams() As ODAXAxis
        Get
            Return m_XAxisParams
        End Get
    End Property

    Public ReadOnly Property Resolution() As ODAResolution
        Get
            Return m_Resolution
        End Get
    End Property

    ''' <summary>
    ''' Resolution is made first. Its RestoreDefaults ignores the coupling error while there is no
    ''' x-axis yet, so start and stop stay 0 until first set.
    ''' </summary>
    Public Sub New()
        m_Resolution = New ODAResolution(Me)
        m_XAxisParams = New ODAXAxis(Me)
    End Sub

    Public Shared Sub ChangeStart(ByVal AttemptedValue As Double, ByRef StartWL As Double, ByRef StopWL As Double, ByRef Increment As Double, _
                                  ByVal MinWL As Double, ByVal MaxWL As Double, ByVal MinIncrement As Double)
        StartWL = Math.Min(Math.Max(AttemptedValue, MinWL), MaxWL - MinIncrement)
        If StopWL < StartWL + MinIncrement Then
            StopWL = Math.Min(StartWL + Increment, MaxWL)
        End If
        If Increment > StopWL - StartWL Then
            Increment = StopWL - StartWL
        End If
        If StartWL <> AttemptedValue Then
            Throw New ODAValidationException("Start wavelength " & AttemptedValue.ToString() & " is outside the limits " & _
                MinWL.ToString() & " to " & (MaxWL - MinIncrement).ToString(), ODACommon.eValidateDataType.XAxis_StartStop)
        End If
    End Sub

    Public Shared Sub ChangeStop(ByVal AttemptedValue As Double, ByRef StartWL As Double, ByRef StopWL As Double, ByRef Increment As Double, _
                                 ByVal MinWL As Double, ByVal MaxWL As Double, ByVal MinIncrement As Double)
        StopWL = Math.Min(Math.Max(AttemptedValue, MinWL + MinIncrement), MaxWL)
        If StartWL > StopWL - MinIncrement Then
            StartWL = Math.Max(StopWL - Increment, MinWL)
        End If
        If Increment > StopWL - StartWL Then
            Increment = StopWL - StartWL
        End If
        If StopWL <> AttemptedValue Then
            Throw New ODAValidationException("Stop wavelength " & AttemptedValue.ToString() & " is outside the limits " & _
                (MinWL + MinIncrement).ToString() & " to " & MaxWL.ToString(), ODACommon.eValidateDataType.XAxis_StartStop)
        End If
    End Sub

    Public Shared Sub ChangeIncrementSteppedMode(ByVal AttemptedValue As Double, ByRef StartWL As Double, ByRef StopWL As Double, ByRef Increment As Double, _
                                                 ByVal StartWLMin As Double, ByVal StartWLMax As Double, ByVal IncrementMin As Double, ByVal IncrementMax As Double)
        Increment = Math.Min(Math.Max(AttemptedValue, IncrementMin), IncrementMax)
        If StopWL - StartWL < Increment Then
            StopWL = Math.Min(StartWL + Increment, StartWLMax)
            If StopWL - StartWL < Increment Then
                StartWL = Math.Max(StopWL - Increment, StartWLMin)
            End If
        End If
        If Increment <> AttemptedValue Then
            Throw New ODAValidationException("Stepped mode increment " & AttemptedValue.ToString() & " is outside the limits " & _
                IncrementMin.ToString() & " to " & IncrementMax.ToString(), ODACommon.eValidateDataType.Resolution_IncrementSteppedMode)
        End If
    End Sub

End Class
