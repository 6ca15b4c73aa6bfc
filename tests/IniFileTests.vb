Imports System.IO
Imports Xunit

''' <summary>
''' INI files through clsINIFile and the kernel32 stand-in.
''' </summary>
Public Class IniFileTests

    <Fact>
    Public Sub PutGetListAndDeleteINIValuesInTwoSections()
        ' A random folder per run keeps the INI file apart from others, and the Finally removes it
        ' with its contents.
        Dim folder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim filename = Path.Combine(folder, "settings.ini")
        Directory.CreateDirectory(folder)
        Try
            Dim ini As New clsINIFile
            ini.PutINIString("TLS", "Wavelength", "1550", filename, Nothing)
            ini.PutINIString("TLS", "Power", "-5", filename, Nothing)
            ini.PutINIString("Length", "Mode", "Specify", filename, Nothing)
            ' Writing an existing key replaces its value rather than adding a second entry, as the
            ' read below shows.
            ini.PutINIString("TLS", "Wavelength", "1610", filename, Nothing)
            Assert.Equal("1610", ini.GetINIString("TLS", "Wavelength", "", filename, Nothing))
            Assert.Equal("-5", ini.GetINIString("TLS", "Power", "", filename, Nothing))
            Assert.Equal("Specify", ini.GetINIString("Length", "Mode", "", filename, Nothing))
            Assert.Equal("none", ini.GetINIString("Length", "Index", "none", filename, Nothing))

            Dim keys() As String = Nothing
            Dim err As Exception = Nothing
            ' A Nothing value removes the key, leaving only Power; the count comes back as a Long
            ' and the names through the ByRef array.
            ini.PutINIString("TLS", "Wavelength", Nothing, filename, err)
            Assert.Equal(1L, ini.GetINIFileKeys("TLS", keys, filename, err))
            Assert.Equal("Power", keys(0))
            Assert.Null(err)
            ' The write fails because the folder does not exist, and the failure arrives in the
            ' ByRef error as a Win32Exception instead of being thrown.
            ini.PutINIString("TLS", "Power", "4", Path.Combine(folder, "missing", "settings.ini"), err)
            Assert.IsType(Of System.ComponentModel.Win32Exception)(err)
        Finally
            Directory.Delete(folder, True)
        End Try
    End Sub

End Class
