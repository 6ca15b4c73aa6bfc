Imports System.Reflection.Emit

''' <summary>
''' Where DoSimulationMode reads its data files. The tests compile this file too.
''' </summary>
Module SimulationFiles

    ''' <summary>
    ''' The folder path string that DoSimulationMode reads from: the first string literal of its
    ''' body.
    ''' </summary>
    Friend Function SimulationFolder() As String
        Dim method = GetType(ODAMeasResults).GetMethod("DoSimulationMode")
        Dim il = method.GetMethodBody().GetILAsByteArray()
        Dim i As Integer
        For i = 0 To il.Length - 5
            If il(i) = OpCodes.Ldstr.Value AndAlso il(i + 4) = &H70 Then
                Return method.Module.ResolveString(BitConverter.ToInt32(il, i + 1))
            End If
        Next
        Return Nothing
    End Function

End Module
