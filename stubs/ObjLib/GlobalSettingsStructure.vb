' Stand-in for the CAD program's drafting profile (ObjLib.GlobalSettingsStructure): only the fields
' that the Options dialog reads or writes.
<Serializable>
Public Structure GlobalSettingsStructure
    Public Name As String

    Public Window_ColorScheme As Integer
    ' The 11 window-element colours of the "2D Model Space" context, in the order of ComboColor1..11:
    ' background, crosshairs, grid major, minor and axis lines, track vector, snap marker, dynamic
    ' dimension lines, drafting tooltip and the two tooltip back colours.
    Public Window_2DModel_Color1 As Vector
    Public Window_2DModel_Color2 As Vector
    Public Window_2DModel_Color3 As Vector
    Public Window_2DModel_Color4 As Vector
    Public Window_2DModel_Color5 As Vector
    Public Window_2DModel_Color6 As Vector
    Public Window_2DModel_Color7 As Vector
    Public Window_2DModel_Color8 As Vector
    Public Window_2DModel_Color9 As Vector
    Public Window_2DModel_Color10 As Vector
    Public Window_2DModel_Color11 As Vector
    Public Window_LayoutDisplayPageTab As Boolean
    Public Window_LayoutDisplayPrintableArea As Boolean
    Public Window_LayoutDisplayPaperBackground As Boolean
    Public Window_Cursor_CrosshairSize As Integer
    Public Window_DisplayResArcSegment As Integer
    Public Window_DisplayResPolyCurveSegment As Integer
    Public Window_DisplayResAppearanceThreshold As Integer
    Public Window_DisplayPerformPanZoomRaster As Boolean
    Public Window_DisplayPerformHighlightRasterFrame As Boolean
    Public Window_DisplayPerformApplySolidFill As Boolean
    Public Window_DisplayShowTextBoundary As Boolean

    Public Selection_PickboxSize As Integer
    Public Selection_Modes_SelectAfterCommand As Boolean
    Public Selection_Modes_UseShiftToAdd As Boolean
    Public Selection_Modes_ObjectGroup As Boolean
    Public Selection_Modes_SelectOnlyCurrentLayer As Boolean
    Public Selection_Modes_UnselectEntityAfterEdit As Boolean
    Public Selection_Modes_ObjectLimitPropPalette As Integer
    Public Selection_Modes_SelectionColor As Vector
    Public Selection_GripSize As Integer
    Public Selection_Grips_showGrip As Boolean
    Public Selection_Grips_showTips As Boolean
    Public Selection_Grips_showSingleGripOnGroup As Boolean
    Public Selection_Grips_showBoundaryboxOnGroup As Boolean
    Public Selection_Grips_ObjectSelectionLimitofGrip As Integer
    Public Selection_GripUnselectedColor As Vector
    Public Selection_GripSelectedColor As Vector
    Public Selection_GripHoverColor As Vector
    Public Selection_GripBorderColor As Vector
    Public Selection_Window_SelectionColor As Vector
    Public Selection_Window_CrossingSelectionColor As Vector
    Public Selection_Window_SelectionAreaOpacity As Integer

    Public File_ExportExplodeBlock As Boolean
    Public File_ExplodeDimention As Boolean
    Public File_NumberOfRecentlyOpenFile As Integer
    Public File_Safety_AutomaticSave As Boolean
    Public File_Safety_EverMinutes As Integer
    Public File_Safety_CreateBackupEverySave As Boolean
    Public File_Safety_BackupExtention As String
    Public File_Safety_BackupPath As String
    Public File_ConverterPath As String

    Public Drafting_SnapBoxSize As Integer
    Public Drafting_SnapSetting_Marker As Boolean
    Public Drafting_SnapSetting_Magnet As Boolean
    Public Drafting_SnapSetting_DisplaySnapAperture As Boolean
    Public Drafting_SnapApertureSize As Integer
    Public Drafting_Autotrack_DispPolarTracVec As Boolean
    Public Drafting_Autotrack_DispFullScreenVec As Boolean
    Public Drafting_Autotrack_DispAutoTrackInfo As Boolean
End Structure
