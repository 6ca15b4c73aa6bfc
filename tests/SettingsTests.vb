Imports Xunit

''' <summary>
''' The laser source, sensitivity, sweep mode, fibre length and factory settings.
''' </summary>
Public Class SettingsTests

    <Fact>
    Public Sub LaserSourceClampsFallsBackAndRejectsAttenuation()
        Dim tls As New ODATLS
        ' Wavelength is clamped to 1493 to 1640 without an exception, the same limits the x-axis
        ' start keeps in the coupling tests.
        tls.TLSWavelength = 1400
        Assert.Equal(1493.0, tls.TLSWavelength)
        tls.TLSWavelength = 1700
        Assert.Equal(1640.0, tls.TLSWavelength)
        ' High power clamps to -60 to 5 and low-SSE power to -23 to -5, again without an
        ' exception.
        tls.TLSHighPower = -70
        Assert.Equal(-60.0, tls.TLSHighPower)
        tls.TLSHighPower = 10
        Assert.Equal(5.0, tls.TLSHighPower)
        tls.TLSLowSSEPower = -30
        Assert.Equal(-23.0, tls.TLSLowSSEPower)
        tls.TLSLowSSEPower = 0
        Assert.Equal(-5.0, tls.TLSLowSSEPower)

        tls.TLSBand = ODATLS.eTLSBands.DualBand
        ' An undefined band value falls back to SingleBand, even right after DualBand was set.
        tls.TLSBand = CType(2, ODATLS.eTLSBands)
        Assert.Equal(ODATLS.eTLSBands.SingleBand, tls.TLSBand)

        tls.AttenuationOutput2 = 10
        ' Attenuation, unlike the settings above, rejects 53 and -1 with
        ' ArgumentOutOfRangeException and keeps the previous 10.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() tls.AttenuationOutput2 = 53)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() tls.AttenuationOutput2 = -1)
        Assert.Equal(10.0, tls.AttenuationOutput2)
    End Sub

    <Fact>
    Public Sub SensitivityRejectsOutOfLimitsAndRestoresDefaults()
        Dim sens As New ODASensitivity
        ' 11 and -30 are accepted; the throws below bracket the limits, 10 and 1602 for samples,
        ' -31 and 13.5 for RF power, and leave the stored values unchanged.
        sens.SamplesPerWavelengthStep = 11
        sens.RFPower = -30
        sens.IFBandwidth = ODASensitivity.eIFBandwidth.IFBW_30Hz
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() sens.SamplesPerWavelengthStep = 1602)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() sens.SamplesPerWavelengthStep = 10)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() sens.RFPower = 13.5)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() sens.RFPower = -31)
        Assert.Equal(11, sens.SamplesPerWavelengthStep)
        Assert.Equal(-30.0, sens.RFPower)

        ' RestoreDefaults replaces all three values set above, including the IF bandwidth.
        sens.RestoreDefaults()
        Assert.Equal(ODASensitivity.eIFBandwidth.IFBW_300Hz, sens.IFBandwidth)
        Assert.Equal(13.0, sens.RFPower)
        Assert.Equal(201, sens.SamplesPerWavelengthStep)
    End Sub

    <Fact>
    Public Sub SweepSpeedOutOfRangeFallsBackToNormal()
        Dim sweep As New ODASweepMode
        sweep.SweepSpeed = ODASweepMode.eSweepSpeed.Precision
        Assert.Equal(ODASweepMode.eSweepSpeed.Precision, sweep.SweepSpeed)
        ' Like the band, an undefined speed falls back to Normal, whether the previous speed was
        ' Precision or Fast.
        sweep.SweepSpeed = CType(3, ODASweepMode.eSweepSpeed)
        Assert.Equal(ODASweepMode.eSweepSpeed.Normal, sweep.SweepSpeed)
        sweep.SweepSpeed = ODASweepMode.eSweepSpeed.Fast
        sweep.SweepSpeed = CType(-1, ODASweepMode.eSweepSpeed)
        Assert.Equal(ODASweepMode.eSweepSpeed.Normal, sweep.SweepSpeed)
    End Sub

    <Fact>
    Public Sub FibreLengthStartsSpecifiedAndRejectsOutOfLimits()
        Dim len As New ODALength
        ' A new length object already holds these defaults, with no call to RestoreDefaults.
        Assert.Equal(ODALength.eLengthMode.Specify, len.LengthMode)
        Assert.Equal(1.47, len.IndexOfRefraction)
        Assert.Equal(1000.0, len.SpecifiedLengthPort1)
        Assert.Equal(1000.0, len.SpecifiedLengthPort2)

        ' Each rejected value leaves the previous one in place, as the checks at the end show.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() len.SpecifiedLengthPort1 = 0)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() len.SpecifiedLengthPort1 = 1000000000.0)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() len.SpecifiedLengthPort2 = 0)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() len.SpecifiedLengthPort2 = 1000000000.0)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() len.IndexOfRefraction = 0.5)
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() len.IndexOfRefraction = 11)
        Assert.Equal(1.47, len.IndexOfRefraction)
        Assert.Equal(1000.0, len.SpecifiedLengthPort1)
        Assert.Equal(1000.0, len.SpecifiedLengthPort2)
    End Sub

    <Fact>
    Public Sub CustomSettingsChangeOnlyWithThePassword()
        Dim factory As New ODAFactory
        ' A wrong password leaves the flag unchanged; reading with an empty string still returns
        ' the current flag.
        factory.UseCustomSettings("wrong") = True
        Assert.False(factory.UseCustomSettings(""))
        factory.UseCustomSettings("super_oda") = True
        Assert.True(factory.UseCustomSettings(""))
        ' The upper-case password still clears the flag, so the comparison ignores case.
        factory.UseCustomSettings("SUPER_ODA") = False
        Assert.False(factory.UseCustomSettings(""))
    End Sub

End Class
