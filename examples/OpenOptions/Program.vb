' Does the host program's part: a profile in ObjLib.Class1, made active, then the Options dialog.
Module Program
    Sub Main()
        IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "setcad"))
        Dim profile = ObjLib.Class1.GetDefaultProfileData()
        ObjLib.Class1.GlobalSettingsCollection.Add(profile, profile.Name)
        ObjLib.Class1.ActiveGlobalSettings = profile
        Dim dialog As New DialogOptions.FormOptions
        dialog.ShowDialog()
    End Sub
End Module
