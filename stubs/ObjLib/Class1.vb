' Stand-in for the CAD program's ObjLib.Class1: the shared state and calls that the Options dialog uses.
Public Class Class1
    Public Shared GlobalSettingsCollection As New Collection
    Public Shared ActiveGlobalSettings As GlobalSettingsStructure
    Public Shared ActiveDoc1 As New Document
    Public Shared TimerSave As New Timer

    Private Shared captions As Dictionary(Of String, String)

    ' The English caption of a key, from the table Strings.txt (one "key=caption" a line).
    Public Shared Function GetStr(key As String) As String
        If captions Is Nothing Then
            captions = New Dictionary(Of String, String)
            Using reader As New IO.StreamReader(GetType(Class1).Assembly.GetManifestResourceStream("ObjLib.Strings.txt"))
                Do While reader.Peek() >= 0
                    Dim line = reader.ReadLine()
                    Dim cut = line.IndexOf("="c)
                    If cut > 0 Then captions(line.Substring(0, cut)) = line.Substring(cut + 1)
                Loop
            End Using
        End If
        Return captions(key)
    End Function

    ' A new profile with the values the Options dialog's designer shows.
    Public Shared Function GetDefaultProfileData() As GlobalSettingsStructure
        Dim white As New Vector(1, 1, 1)
        Dim black As New Vector(0, 0, 0)
        Dim gray As New Vector(0.5, 0.5, 0.5)
        Return New GlobalSettingsStructure With {
            .Name = "<Unnamed profile>",
            .Window_2DModel_Color1 = black,
            .Window_2DModel_Color2 = white,
            .Window_2DModel_Color3 = gray,
            .Window_2DModel_Color4 = gray,
            .Window_2DModel_Color5 = New Vector(0, 0, 1),
            .Window_2DModel_Color6 = New Vector(0, 1, 0),
            .Window_2DModel_Color7 = New Vector(1, 1, 0),
            .Window_2DModel_Color8 = white,
            .Window_2DModel_Color9 = black,
            .Window_2DModel_Color10 = white,
            .Window_2DModel_Color11 = white,
            .Window_Cursor_CrosshairSize = 8,
            .Window_DisplayResArcSegment = 30,
            .Window_DisplayResPolyCurveSegment = 30,
            .Window_DisplayResAppearanceThreshold = 3,
            .Selection_PickboxSize = 8,
            .Selection_Modes_ObjectLimitPropPalette = 20000,
            .Selection_Modes_SelectionColor = New Vector(0, 0, 1),
            .Selection_GripSize = 8,
            .Selection_Grips_ObjectSelectionLimitofGrip = 100,
            .Selection_GripUnselectedColor = New Vector(0, 0, 1),
            .Selection_GripSelectedColor = New Vector(1, 0, 0),
            .Selection_GripHoverColor = New Vector(1, 0, 1),
            .Selection_GripBorderColor = white,
            .Selection_Window_SelectionColor = New Vector(0, 0, 1),
            .Selection_Window_CrossingSelectionColor = New Vector(0, 1, 0),
            .Selection_Window_SelectionAreaOpacity = 25,
            .File_NumberOfRecentlyOpenFile = 5,
            .File_Safety_EverMinutes = 15,
            .File_Safety_BackupExtention = "sca$",
            .File_Safety_BackupPath = "",
            .File_ConverterPath = "",
            .Drafting_SnapBoxSize = 8,
            .Drafting_SnapApertureSize = 8
        }
    End Function

    ' Turns automatic saving on for the profile and runs TimerSave every File_Safety_EverMinutes.
    Public Shared Sub SaveFileStart(ByRef profile As GlobalSettingsStructure)
        profile.File_Safety_AutomaticSave = True
        TimerSave.Interval = profile.File_Safety_EverMinutes * 60000
        RemoveHandler TimerSave.Tick, AddressOf SaveFileAutomaticly
        AddHandler TimerSave.Tick, AddressOf SaveFileAutomaticly
        TimerSave.Start()
    End Sub

    Public Shared Sub SaveFileAutomaticly(sender As Object, e As EventArgs)
        ActiveDoc1.Save()
    End Sub
End Class
