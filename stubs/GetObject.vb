' Stand-in for the VB runtime's GetObject, whose attaching to a running program
' (GetObject(, "X.Y")) never works here (error 429). This module lies in the global namespace, so
' the program's unqualified GetObject calls reach it first. A stand-in host (PADS, Excel) counts as
' running once it is made.

Public Module RunningObjects
    Friend Running As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If Len(PathName) > 0 Then Return Interaction.GetObject(PathName, [Class])
        If Not Running.ContainsKey([Class]) Then Err.Raise(429, , "Cannot create ActiveX component.")
        Return Running([Class])
    End Function
End Module
