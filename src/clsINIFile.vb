' Wraps the ANSI Win32 private-profile functions to list the keys of an INI section, read one
' value and write one value. No method throws to its caller. Each one instead reports a failure by
' storing the exception in the ByRef AnyError argument. A successful call leaves AnyError
' untouched, so callers should pass Nothing in order to detect a new error.
Imports System.Runtime.InteropServices
''' <summary>
''' Summary of clsINIFile.
''' </summary>
<Serializable(), ComClass("FC85C4D0-D178-4DF0-8D3E-B340FF60097B", "75192748-A061-4827-8F0F-7907A1485A7A")>
Public Class clsINIFile

    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias _
    "GetPrivateProfileStringA" ( _
    ByVal lpApplicationName As String, _
    <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
    ByVal lpDefault As String, _
    ByVal lpReturnedString As String, _
    ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias _
    "WritePrivateProfileStringA" ( _
    ByVal lpApplicationName As String, _
    <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
    <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, _
    ByVal lpFileName As String) As Integer

    Private m_sPath As String
    Private m_sKey As String
    Private m_sSection As String
    Private m_sDefault As String
    Private m_lLastReturnCode As Long

    Public Function GetINIFileKeys(ByVal Header As String, _
                                   ByRef Keys() As String, _
                                   ByVal Filename As String, _
                                   ByRef AnyError As Exception) As Long
        Try

            Dim TotalCharactersReturned, KeyCount As Long
            Dim StartPosition, NULLPosn As Integer
            Dim BufferLength As Integer
            Dim Buffer As String

            BufferLength = 32767 'Max length allowed by windows
            Buffer = Space(BufferLength)

            ' Passing Nothing as the key makes the API copy every key name in the section, each
            ' followed by a null character, and return the count of characters excluding the final
            ' terminator.
            TotalCharactersReturned = GetPrivateProfileString(Header, Nothing, "", Buffer, BufferLength, Filename)

            KeyCount = 0 : StartPosition = 1
            ' Trace for keys a and bc: the buffer starts with a, null, bc, null, null, and the
            ' call returns 5. The first null is found at 2, which gives key a. The next null is
            ' found at 5, which gives bc. Because 5 equals the total, the loop stops with KeyCount
            ' 2.
            Do While NULLPosn <> TotalCharactersReturned
                'Walk through the buffer extracting the variable names
                NULLPosn = InStr(NULLPosn + 1, Buffer, vbNullChar)
                If NULLPosn <> 0 Then
                    KeyCount = KeyCount + 1
                    ' ReDim to KeyCount leaves one extra trailing element that holds Nothing, so
                    ' only the first KeyCount entries are keys. An empty section skips the loop
                    ' and leaves Keys unchanged.
                    ReDim Preserve Keys(CInt(KeyCount))
                    Keys(CInt(KeyCount - 1)) = Mid$(Buffer, StartPosition, NULLPosn - StartPosition)
                End If
                StartPosition = NULLPosn + 1
            Loop
            GetINIFileKeys = KeyCount

        Catch ex As Exception
            ' The result was never assigned here, so the function returns 0 when it fails.
            AnyError = ex
        End Try
    End Function

    Public Sub PutINIString(ByVal Heading As String, _
                            ByVal VariableName As String, _
                            ByVal Value As String, _
                            ByVal Filename As String, _
                            ByRef AnyError As Exception)
        Try
            ' A zero return means the write failed. Win32Exception then reads the last Win32
            ' error, which Declare statements record by default. A Nothing value removes the key,
            ' and a Nothing variable name removes the whole section.
            If WritePrivateProfileString(Heading, VariableName, Value, Filename) = 0 Then
                Throw New System.ComponentModel.Win32Exception()
            End If
        Catch ex As Exception
            AnyError = ex
        End Try
    End Sub

    Public Function GetINIString(ByVal Heading As String, _
                                 ByVal VariableName As String, _
                                 ByVal DefaultValue As String, _
                                 ByVal Filename As String, _
                                 ByRef AnyError As Exception) As String
        Dim RetLen As Long
        Dim RetString As String
        Dim BufferLen As Integer
        Try
            BufferLen = 255 'Maximum string
            RetString = Space(BufferLen)    'Build buffers
            RetLen = GetPrivateProfileString(Heading, VariableName, DefaultValue, RetString, BufferLen, Filename)
            ' Strip off the trailing nulls from the string
            Dim i As Integer
            ' The API null-terminates the value inside the space-filled buffer. The text is
            ' therefore cut at the first null and then trimmed on both sides, so leading and
            ' trailing spaces in a stored value are lost. Values longer than 254 characters come
            ' back truncated.
            i = InStr(RetString, vbNullChar) - 1
            If i >= 0 Then
                RetString = Left(RetString, i)
            End If
            RetString = RTrim(LTrim(RetString))
            GetINIString = RetString
        Catch ex As Exception
            ' On an exception the caller's default is returned as is, without trimming.
            GetINIString = DefaultValue
            AnyError = ex
        End Try
    End Function
End Class
