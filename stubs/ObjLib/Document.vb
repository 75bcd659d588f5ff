' Stand-in for the CAD program's active document: it only keeps what it was told, so a caller can
' read it back, and says so on the console.
Public Class Document
    Public GlobalSettings As GlobalSettingsStructure
    Public SaveCount As Integer

    Public Sub UpdateGlobalValues()
        GlobalSettings = Class1.ActiveGlobalSettings
        Console.WriteLine("Document: global values updated from profile " & GlobalSettings.Name)
    End Sub

    Public Sub Save()
        SaveCount += 1
    End Sub
End Class
