Imports System.IO
Imports Xunit

''' <summary>
''' Measurement results: simulation mode, the data file reader, ports, traces and PDA tables, and
''' the remoting URL.
''' </summary>
Public Class ResultsTests

    <Fact>
    Public Sub SimulationModeLoadsPort1Traces()
        ' The returned path takes a file name appended directly, so the three files land where
        ' DoSimulationMode reads them.
        Dim folder = SimulationFolder()
        Dim names() As String = {"1GAIN.csv", "1CD.csv", "1GD.csv"}
        Try
            File.WriteAllLines(folder & names(0), {"-5.5", "-5.25"})
            File.WriteAllLines(folder & names(1), {"411", "412.5", "414"})
            File.WriteAllLines(folder & names(2), {"0"})
            Dim results As New ODAMeasResults
            results.DoSimulationMode()
            Assert.Equal(New Double() {-5.5, -5.25}, results.Port1.Gain.RawData)
            Assert.Equal(New Double() {411, 412.5, 414}, results.Port1.CD.RawData)
            Assert.Equal(New Double() {0}, results.Port1.GD.RawData)
            Assert.True(results.Port1.Gain.Enabled AndAlso results.Port1.CD.Enabled AndAlso results.Port1.GD.Enabled)
            ' The axis and dispersion mode do not follow from the files: traces of 2, 3 and 1
            ' points still give 1540 to 1610 in steps of 1.
            Assert.Equal(1540.0, results.XStart)
            Assert.Equal(1610.0, results.XStop)
            Assert.Equal(1.0, results.XIncrement)
            Assert.Equal(ODACommon.eDispersionMode.CD_Swept, results.DispersionMode)
        Finally
            ' Only the written files are removed; the simulation folder itself stays.
            For Each name In names
                File.Delete(folder & name)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub ReaderStopsAtALineThatIsNoNumber()
        Dim filename = Path.GetTempFileName()
        Try
            ' Reading stops at the first line that is not a number, so 3.5 after the x is never
            ' returned.
            File.WriteAllLines(filename, {"1.5", "2.5", "x", "3.5"})
            Dim results As New ODABaseResults
            Assert.Equal(New Double() {1.5, 2.5}, results.LoadFromTabDelimFile(filename))
            ' A non-numeric first line, such as a header, gives an empty array rather than an
            ' exception.
            File.WriteAllLines(filename, {"Gain", "1.5"})
            Assert.Empty(results.LoadFromTabDelimFile(filename))
            File.Delete(filename)
            Assert.Throws(Of FileNotFoundException)(Function() results.LoadFromTabDelimFile(filename))
        Finally
            ' File.Delete does nothing for a missing file, so this cleanup does not fail after the
            ' deletion above.
            File.Delete(filename)
        End Try
    End Sub

    <Fact>
    Public Sub ClearingANormPortDropsItsPdaUnlessKept()
        Dim port As New ODANormPort
        port.GD.RawData = {1.0}
        port.Gain.RawData = {2.0}
        port.RawMagData = {3.0}
        port.RawPhaseData = {4.0}
        port.FiberLengthResults = 25
        port.Time = Now
        port.PDA.Enabled = True
        port.PDA.ReDimArray(1)

        ' True keeps the PDA table's enabled flag and its array; traces, raw data, fibre length
        ' and time are reset all the same.
        port.ClearResults(True)
        Assert.Null(port.GD.RawData)
        Assert.Null(port.Gain.RawData)
        Assert.Null(port.RawMagData)
        Assert.Null(port.RawPhaseData)
        Assert.Equal(0.0, port.FiberLengthResults)
        Assert.Equal(Date.MinValue, port.Time)
        Assert.True(port.PDA.Enabled)
        ' ReDimArray(1) gives indices 0 and 1, so two entries.
        Assert.Equal(2, port.PDA.PDAArray.Length)

        ' Without the flag, the PDA table is disabled and its array dropped as well.
        port.ClearResults()
        Assert.False(port.PDA.Enabled)
        Assert.Null(port.PDA.PDAArray)
    End Sub

    <Fact>
    Public Sub RedimRawDataFillsUboundPlusOneValues()
        Dim meas As New ODAGenericMeas
        ' The second argument is an upper bound, so 3 gives four copies of 7.5.
        meas.RedimRawData(7.5, 3)
        Assert.Equal(New Double() {7.5, 7.5, 7.5, 7.5}, meas.RawData)
    End Sub

    <Fact>
    Public Sub AnalysisGraphsAndTracesHaveFixedIndices()
        Dim data As New ODAAnalysisData
        ' Graphs 0 to 3 are distinct objects; an index outside that range throws
        ' ApplicationException rather than an index error.
        Assert.NotSame(data.Graph(0), data.Graph(3))
        Assert.Throws(Of ApplicationException)(Function() data.Graph(4))
        Assert.Throws(Of ApplicationException)(Function() data.Graph(-1))
        Dim graph = data.Graph(2)
        Assert.NotSame(graph.Trace(0), graph.Trace(1))
        ' Each graph offers traces 0 and 1 only.
        Assert.Throws(Of ApplicationException)(Function() graph.Trace(2))

        Dim trace = graph.Trace(1)
        trace.HasData = True
        trace.Data = {1.0, 2.0}
        trace.Equation = "a+b"
        trace.MeasurementType = ODACommon.eMeasurementType.CD
        trace.Port = ODACommon.eODAPort.Two
        ' Clear also resets the port to One and the measurement type to None, not only the data.
        trace.Clear()
        Assert.False(trace.HasData)
        Assert.Null(trace.Data)
        Assert.Null(trace.Equation)
        Assert.Equal(ODACommon.eMeasurementType.None, trace.MeasurementType)
        Assert.Equal(ODACommon.eODAPort.One, trace.Port)
    End Sub

    <Fact>
    Public Sub PdaTableReDimArrayGivesFreshInclusiveArrays()
        Dim table As New ODAPdaTable
        table.ReDimArray(4)
        Assert.Equal(5, table.PDAArray.Length)
        Assert.All(table.PDAArray, Sub(a) Assert.Null(a.PDAElements))
        Dim first = table.PDAArray(0)

        ' Entry 0 is a new object, not the earlier one, and a second argument sizes the element
        ' array inclusively, 200 giving 201 non-null elements.
        table.ReDimArray(1, 200)
        Assert.Equal(2, table.PDAArray.Length)
        Assert.NotSame(first, table.PDAArray(0))
        Assert.Equal(201, table.PDAArray(1).PDAElements.Length)
        Assert.All(table.PDAArray(1).PDAElements, Sub(e) Assert.NotNull(e))
    End Sub

    <Fact>
    Public Sub RemoteServerUrlFollowsChannelAndUri()
        Dim remoting As New ODARemoting
        ' With the defaults the URL is built as http, the host, channel 8082 after a colon, then
        ' the object URI as the path.
        Assert.Equal("http://localhost:8082/RemoteControlObjuri", remoting.RemoteServerUrl("localhost"))
        remoting.HttpChannel = 9000
        remoting.ObjectUri = "Other"
        Assert.Equal("http://localhost:9000/Other", remoting.RemoteServerUrl("localhost"))
    End Sub

End Class
