Imports Xunit

''' <summary>
''' Start, stop and the stepped-mode increment, coupled through ODASettings.
''' </summary>
Public Class CouplingTests

    ''' <summary>
    ''' Compares to six decimal places, so values made by adding or subtracting the increment need
    ''' not match exactly in binary floating point.
    ''' </summary>
    Private Shared Sub AssertRange(ByVal s As ODASettings, ByVal StartWL As Double, ByVal StopWL As Double, ByVal Increment As Double)
        Assert.Equal(StartWL, s.XAxisParams.XAxisStart, 6)
        Assert.Equal(StopWL, s.XAxisParams.XAxisStop, 6)
        Assert.Equal(Increment, s.Resolution.IncrementSteppedMode, 6)
    End Sub

    <Fact>
    Public Sub StartStopAndIncrementStayCoupled()
        Dim s As New ODASettings
        ' A new settings object has start and stop at 0 and increment 1, so stop lies below the
        ' new start and ChangeStart sets it to start plus increment, 1541.
        s.XAxisParams.XAxisStart = 1540
        AssertRange(s, 1540, 1541, 1)
        s.XAxisParams.XAxisStop = 1610
        AssertRange(s, 1540, 1610, 1)
        ' 25 is clamped to 20 and stored before the exception is thrown; the 70-wide range already
        ' fits 20, so start and stop stay put.
        Dim ex = Assert.Throws(Of ODAValidationException)(Sub() s.Resolution.IncrementSteppedMode = 25)
        Assert.Equal(ODACommon.eValidateDataType.Resolution_IncrementSteppedMode, ex.DataType)
        AssertRange(s, 1540, 1610, 20)
        s.XAxisParams.XAxisStart = 1605
        AssertRange(s, 1605, 1610, 5)
        ' Start 1605 lies above the new stop, so it moves to 1500 minus 5, 1495, which is still
        ' above the 1493 floor.
        s.XAxisParams.XAxisStop = 1500
        AssertRange(s, 1495, 1500, 5)
        ' Start is clamped to the 1493 floor and kept; stop and increment still fit, so only the
        ' exception reports the failure.
        ex = Assert.Throws(Of ODAValidationException)(Sub() s.XAxisParams.XAxisStart = 1400)
        Assert.Equal(ODACommon.eValidateDataType.XAxis_StartStop, ex.DataType)
        AssertRange(s, 1493, 1500, 5)
    End Sub

    <Fact>
    Public Sub XAxisUnitsOutOfRangeFallBackToWavelength()
        Dim s As New ODASettings
        s.XAxisParams.XAxisUnits = ODAXAxis.eXUnits.Frequency
        Assert.Equal(ODAXAxis.eXUnits.Frequency, s.XAxisParams.XAxisUnits)
        ' Values outside the enum, 2 here and -1 below, fall back to Wavelength whatever the
        ' previous value was.
        s.XAxisParams.XAxisUnits = CType(2, ODAXAxis.eXUnits)
        Assert.Equal(ODAXAxis.eXUnits.Wavelength, s.XAxisParams.XAxisUnits)
        s.XAxisParams.XAxisUnits = ODAXAxis.eXUnits.Frequency
        s.XAxisParams.XAxisUnits = CType(-1, ODAXAxis.eXUnits)
        Assert.Equal(ODAXAxis.eXUnits.Wavelength, s.XAxisParams.XAxisUnits)
    End Sub

    <Fact>
    Public Sub IncrementMovesStopThenStartAtTheUpperLimit()
        Dim s As New ODASettings
        s.XAxisParams.XAxisStart = 1600
        s.XAxisParams.XAxisStop = 1610
        s.Resolution.IncrementSteppedMode = 15
        AssertRange(s, 1600, 1615, 15)
        ' The stop that start pushes up is held at the upper limit, and the increment shrinks.
        s.XAxisParams.XAxisStart = 1635
        AssertRange(s, 1635, 1640, 5)
        ' The 5-wide range is too narrow for 12; stop cannot pass 1640, so start then drops to
        ' 1640 minus 12, 1628.
        s.Resolution.IncrementSteppedMode = 12
        AssertRange(s, 1628, 1640, 12)
    End Sub

    <Fact>
    Public Sub StopPushesStartDownToTheLowerLimit()
        Dim s As New ODASettings
        s.XAxisParams.XAxisStart = 1500
        s.XAxisParams.XAxisStop = 1505
        s.Resolution.IncrementSteppedMode = 5
        ' Start moves to 1494 minus 5, clamped up to 1493, and the increment shrinks to the 1-wide
        ' range; stop is within limits, so nothing is thrown.
        s.XAxisParams.XAxisStop = 1494
        AssertRange(s, 1493, 1494, 1)
    End Sub

    <Fact>
    Public Sub OutOfLimitsStopIsStoredLimitedThenThrows()
        Dim s As New ODASettings
        s.XAxisParams.XAxisStart = 1630
        Dim ex = Assert.Throws(Of ODAValidationException)(Sub() s.XAxisParams.XAxisStop = 1700)
        Assert.Equal(ODACommon.eValidateDataType.XAxis_StartStop, ex.DataType)
        AssertRange(s, 1630, 1640, 1)
        ' Zero is raised to the smallest increment, 0.0001, which is stored before the throw.
        Assert.Throws(Of ODAValidationException)(Sub() s.Resolution.IncrementSteppedMode = 0)
        AssertRange(s, 1630, 1640, 0.0001)
    End Sub

End Class
