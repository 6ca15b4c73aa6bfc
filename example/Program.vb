Imports System.IO

''' <summary>
''' Uses the library as the instrument application would: coupled wavelength settings, simulation
''' mode on the shipped data files, and an INI file through the kernel32 stand-in.
''' </summary>
Module Program

    Private Sub PrintRange(ByVal Action As String, ByVal Settings As ODASettings)
        Console.WriteLine(Action & ": start " & Settings.XAxisParams.XAxisStart & ", stop " & Settings.XAxisParams.XAxisStop & _
            ", increment " & Settings.Resolution.IncrementSteppedMode)
    End Sub

    Sub Main()
        Dim settings As New ODASettings
        settings.XAxisParams.XAxisStart = 1540
        PrintRange("Start 1540", settings)
        settings.XAxisParams.XAxisStop = 1610
        PrintRange("Stop 1610", settings)
        settings.Resolution.IncrementSteppedMode = 5
        PrintRange("Increment 5", settings)
        Try
            settings.XAxisParams.XAxisStart = 1400
        Catch ex As ODAValidationException
            Console.WriteLine("Start 1400: " & ex.Message)
            PrintRange("Stored", settings)
        End Try

        ' The working folder of this run. The shipped data files go to the paths that
        ' DoSimulationMode reads there, as the instrument's installer would place them.
        Dim folder = Path.Combine(Path.GetTempPath(), "dispersion-example")
        Directory.CreateDirectory(folder)
        Directory.SetCurrentDirectory(folder)
        Dim target = SimulationFolder()
        For Each shipped In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DryLab"))
            File.Copy(shipped, target & Path.GetFileName(shipped), True)
        Next
        Dim results As New ODAMeasResults
        results.DoSimulationMode()
        For Each trace In New ODAGenericMeas() {results.Port1.Gain, results.Port1.CD, results.Port1.GD}
            Console.WriteLine(results.Port1.Name & " " & trace.Name & ": " & trace.RawData.Length & " points, first " & _
                trace.RawData(0) & ", last " & trace.RawData(trace.RawData.Length - 1))
        Next

        Dim ini As New clsINIFile
        Dim iniFile = Path.Combine(folder, "example.ini")
        ini.PutINIString("Length", "IndexOfRefraction", "1.47", iniFile, Nothing)
        Console.WriteLine("INI Length/IndexOfRefraction read back: " & ini.GetINIString("Length", "IndexOfRefraction", "(missing)", iniFile, Nothing))
    End Sub

End Module
