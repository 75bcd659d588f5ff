' Options dialog logic that moves profile settings between the form's controls and the shared
' profile store, and paints its colour pickers. fillProfileData pushes a GlobalSettingsStructure
' into the controls. The crosshair track bar and the eleven context colour combos write their
' edits straight into the selectedProfile field as they happen. ButtonOptionOK_Click copies the
' remaining control values into selectedProfile and makes it Class1.ActiveGlobalSettings. It then
' swaps the profile into Class1.GlobalSettingsCollection by name, refreshes the active document
' and serializes the whole collection to disk. Profiles hold colours as Vector components scaled
' 0..1, shown in owner-drawn combos whose ListViewItem tags are colour names or "R,G,B" text; the
' islemyapma flag is raised while code selects an item, so the change handler does not write that
' selection back.
Imports System.IO

Imports ObjLib

Partial Public Class FormOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies a profile into the controls. The context colour combos refreshed through
    ''' comboContextSelectedChanges read the selectedProfile field, not profile1, so they show
    ''' profile1's colours only when both hold the same data. Each TrackBar.Value assignment throws
    ''' ArgumentOutOfRangeException when the stored size lies outside that bar's Minimum..Maximum.
    ''' </summary>
    Private Sub fillProfileData(ByVal profile1 As ObjLib.GlobalSettingsStructure)
        ComboColorScheme.SelectedIndex = profile1.Window_ColorScheme
        'INTERFACE
        comboContextSelectedChanges(ComboContext.SelectedIndex)
        CheckLayoutDispTab.Checked = profile1.Window_LayoutDisplayPageTab
        CheckLayoutDispPrintableArea.Checked = profile1.Window_LayoutDisplayPrintableArea
        CheckLayoutDispPaperBackground.Checked = profile1.Window_LayoutDisplayPaperBackground
        ' Setting the value raises TrackBarCrossHair_ValueChanged (when it differs), which also
        ' writes the size back into selectedProfile.
        TrackBarCrossHair.Value = profile1.Window_Cursor_CrosshairSize
        ' Numeric fields become text through implicit conversion; the OK handler parses them back
        ' with Double.Parse.
        TextBoxSegmentsPerCurve.Text = profile1.Window_DisplayResArcSegment
        TextBoxSegmentsPolylineCurve.Text = profile1.Window_DisplayResPolyCurveSegment
        TextBoxAppearanceThreshold.Text = profile1.Window_DisplayResAppearanceThreshold
        CheckPanZoomRasterimage.Checked = profile1.Window_DisplayPerformPanZoomRaster
        CheckDisplayHighligtimageframe.Checked = profile1.Window_DisplayPerformHighlightRasterFrame
        CheckDisplaySolidFill.Checked = profile1.Window_DisplayPerformApplySolidFill
        CheckDisplayShowTextBoundary.Checked = profile1.Window_DisplayShowTextBoundary
        'seleksiyon tabpagelerini doldur
        TrackBarPickboxSize.Value = profile1.Selection_PickboxSize
        CheckSelectAfterCommand.Checked = profile1.Selection_Modes_SelectAfterCommand
        CheckSelectUseShiftSelection.Checked = profile1.Selection_Modes_UseShiftToAdd
        CheckSelectObjectGroup.Checked = profile1.Selection_Modes_ObjectGroup
        CheckBoxSelectOnlyCurrentLayer.Checked = profile1.Selection_Modes_SelectOnlyCurrentLayer
        CheckBoxUnselectEntities.Checked = profile1.Selection_Modes_UnselectEntityAfterEdit
        TextObjectLimitProperty.Text = profile1.Selection_Modes_ObjectLimitPropPalette
        ' Only the Vector's ToString text lands here; the matching coloured item is selected later
        ' by ComboColorUpdate when the selection tab is opened.
        ComboSelectionColor.Text = profile1.Selection_Modes_SelectionColor.ToString
        TrackBarGripSize.Value = profile1.Selection_GripSize
        CheckBoxEnableGrips.Checked = profile1.Selection_Grips_showGrip
        CheckBoxGripsTipsShow.Checked = profile1.Selection_Grips_showTips
        CheckBoxGripsShowSingleGroups.Checked = profile1.Selection_Grips_showSingleGripOnGroup
        CheckBoxGripsShowBoundaryBoxGroups.Checked = profile1.Selection_Grips_showBoundaryboxOnGroup
        TextBoxObjectSelectionLimitGrip.Text = profile1.Selection_Grips_ObjectSelectionLimitofGrip
        ComboWindowSelectionColor.Text = profile1.Selection_Window_SelectionColor.ToString
        ComboWindowCrossSelectionColor.Text = profile1.Selection_Window_CrossingSelectionColor.ToString
        ' FindStringExact returns -1 when the stored opacity matches no item text, and assigning
        ' -1 leaves the combo with no selection.
        ComboWindowSelectionAreaOpacity.SelectedIndex = ComboWindowSelectionAreaOpacity.FindStringExact(profile1.Selection_Window_SelectionAreaOpacity)
        'Dosya 
        ComboFileSave.SelectedIndex = 0
        ' This combo and ComboFileSave above always start at their first item, whatever the
        ' profile holds.
        ComboFileExportSaveas.SelectedIndex = 0
        CheckFileExportExplodeBlock.Checked = profile1.File_ExportExplodeBlock
        CheckFileExportExplodeDimention.Checked = profile1.File_ExplodeDimention
        TextBoxNumberRecentlyFiles.Text = profile1.File_NumberOfRecentlyOpenFile
        CheckFileSafetyAutomaticSave.Checked = profile1.File_Safety_AutomaticSave
        TextBoxFileSafetySaveMinutes.Text = profile1.File_Safety_EverMinutes
        CheckFileSafetyBackup.Checked = profile1.File_Safety_CreateBackupEverySave
        TextBoxFileSafetyExtention.Text = profile1.File_Safety_BackupExtention
        TextBoxFileSafetyBackupPath.Text = profile1.File_Safety_BackupPath
        TextBoxFileConverterPath.Text = profile1.File_ConverterPath
        'taslar
        TrackBarSnapBoxSize.Value = profile1.Drafting_SnapBoxSize
        CheckDraftingMarker.Checked = profile1.Drafting_SnapSetting_Marker
        CheckDraftingMagnet.Checked = profile1.Drafting_SnapSetting_Magnet
        CheckDraftingDisplaySnapAperture.Checked = profile1.Drafting_SnapSetting_DisplaySnapAperture
        TrackBarApertureSize.Value = profile1.Drafting_SnapApertureSize
        CheckAutotrackPolar.Checked = profile1.Drafting_Autotrack_DispPolarTracVec
        CheckAutotrackFullScreen.Checked = profile1.Drafting_Autotrack_DispFullScreenVec
        CheckAutotrackInfo.Checked = profile1.Drafting_Autotrack_DispAutoTrackInfo
    End Sub

    ''' <summary>
    ''' Lets the user pick a converter executable and stores its path in the Visual Basic registry
    ''' settings through SaveSetting. Cancelling the dialog writes nothing and leaves the text box
    ''' unchanged.
    ''' </summary>
    Private Sub ButtonFileConverterPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFileConverterPath.Click
        Application.UseWaitCursor = True
        Dim f As New OpenFileDialog With {
                .Title = "Find Teigha File Converter",
                .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments,
                .Filter = "Exe files|*.exe"
            }
        If f.ShowDialog(Me) = DialogResult.OK Then
            ' Both tests run on the lower-cased path, so the check ignores case:
            ' "C:\Tools\FileConverter.EXE" passes, while "C:\Tools\viewer.exe" fails because it
            ' lacks "converter".
            If f.FileName.ToLower.Contains(".exe") And f.FileName.ToLower.Contains("converter") Then
                TextBoxFileConverterPath.Text = f.FileName
                SaveSetting("MySetCAD2", "TeighaPath", "Path", TextBoxFileConverterPath.Text)
            Else
                ' A rejected pick clears the stored registry path but leaves the text box showing
                ' whatever it held before.
                SaveSetting("MySetCAD2", "TeighaPath", "Path", "")
                MsgBox(ObjLib.Class1.GetStr("OptionConverterMessage") & " teighafileconverter!")
            End If
        End If
        ' The wait cursor is cleared only after the dialog has closed; an exception from the
        ' dialog would skip this line.
        Application.UseWaitCursor = False
        f = Nothing
    End Sub

    ''' <summary>
    ''' The steps run in order, and the first exception jumps to the Catch. The rest is
    ''' skipped, its message is shown and the form stays open. The registry value below is written
    ''' before any parsing, so it is kept even when a later step fails.
    ''' </summary>
    Private Sub ButtonOptionOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOptionOK.Click
        Try
            '##dosya optionlarini kaydet
            ' INTERFACE
            If CheckDwgDxfFileOpen.Checked = True Then
                ' SaveSetting stores the value as a string, so the Boolean is written as its text
                ' form "True" or "False".
                SaveSetting("MySetCAD2", "DxfDwgOpen", "HatchOpen", True)
            Else
                SaveSetting("MySetCAD2", "DxfDwgOpen", "HatchOpen", False)
            End If
            If CheckDraftingDisplaySnapAperture.Checked Then
                selectedProfile.Drafting_SnapSetting_DisplaySnapAperture = True
            Else
                selectedProfile.Drafting_SnapSetting_DisplaySnapAperture = False
            End If


            ' Double.Parse follows the current culture, so whether "1.5" or "1,5" is accepted
            ' depends on the locale. CInt then rounds half to even: "2.5" gives 2 and "3.5" gives
            ' 4. Empty or non-numeric text throws FormatException, which lands in the Catch.
            selectedProfile.Window_DisplayResAppearanceThreshold = CInt(Double.Parse(TextBoxAppearanceThreshold.Text))
            selectedProfile.Window_DisplayResArcSegment = CInt(Double.Parse(TextBoxSegmentsPerCurve.Text))
            selectedProfile.Window_DisplayResPolyCurveSegment = CInt(Double.Parse(TextBoxSegmentsPolylineCurve.Text))
            If CheckPanZoomRasterimage.Checked Then
                selectedProfile.Window_DisplayPerformPanZoomRaster = True
            Else
                selectedProfile.Window_DisplayPerformPanZoomRaster = False
            End If
            If CheckDisplayHighligtimageframe.Checked Then
                selectedProfile.Window_DisplayPerformHighlightRasterFrame = True
            Else
                selectedProfile.Window_DisplayPerformHighlightRasterFrame = False
            End If
            If CheckDisplaySolidFill.Checked Then
                selectedProfile.Window_DisplayPerformApplySolidFill = True
            Else
                selectedProfile.Window_DisplayPerformApplySolidFill = False
            End If
            If CheckDisplayShowTextBoundary.Checked Then
                selectedProfile.Window_DisplayShowTextBoundary = True
            Else
                selectedProfile.Window_DisplayShowTextBoundary = False
            End If

            'seleksiyon tabpage                    
            If CheckSelectUseShiftSelection.Checked Then
                selectedProfile.Selection_Modes_UseShiftToAdd = True
            Else
                selectedProfile.Selection_Modes_UseShiftToAdd = False
            End If

            If CheckBoxUnselectEntities.Checked Then
                selectedProfile.Selection_Modes_UnselectEntityAfterEdit = True
            Else
                selectedProfile.Selection_Modes_UnselectEntityAfterEdit = False
            End If

            ' Integer.Parse accepts whole numbers only, so "2.5" throws here. Values below 1, such
            ' as 0 or -5, are raised to 1.
            selectedProfile.File_Safety_EverMinutes = Integer.Parse(TextBoxFileSafetySaveMinutes.Text)
            If selectedProfile.File_Safety_EverMinutes < 1 Then
                selectedProfile.File_Safety_EverMinutes = 1
            End If
            ' With the box checked, the profile is handed to Class1.SaveFileStart. Otherwise the
            ' flag is zeroed, the save timer is stopped and its Tick handler detached;
            ' RemoveHandler on a handler that is not attached raises no error.
            If CheckFileSafetyAutomaticSave.Checked Then
                Class1.SaveFileStart(selectedProfile)
            Else
                selectedProfile.File_Safety_AutomaticSave = 0
                Class1.TimerSave.Enabled = False
                RemoveHandler Class1.TimerSave.Tick, AddressOf Class1.SaveFileAutomaticly
            End If
            If CheckFileSafetyBackup.Checked Then
                selectedProfile.File_Safety_CreateBackupEverySave = True
            Else
                selectedProfile.File_Safety_CreateBackupEverySave = False
            End If

            'taslar
            If CheckDraftingMarker.Checked Then
                selectedProfile.Drafting_SnapSetting_Marker = True
            Else
                selectedProfile.Drafting_SnapSetting_Marker = False
            End If
            If CheckDraftingMagnet.Checked Then
                selectedProfile.Drafting_SnapSetting_Magnet = True
            Else
                selectedProfile.Drafting_SnapSetting_Magnet = False
            End If

            If CheckDraftingDisplaySnapAperture.Checked Then
                selectedProfile.Drafting_SnapSetting_DisplaySnapAperture = True
            Else
                selectedProfile.Drafting_SnapSetting_DisplaySnapAperture = False
            End If


            If CheckAutotrackPolar.Checked Then
                selectedProfile.Drafting_Autotrack_DispPolarTracVec = True
            Else
                selectedProfile.Drafting_Autotrack_DispPolarTracVec = False
            End If
            If CheckAutotrackFullScreen.Checked Then
                selectedProfile.Drafting_Autotrack_DispFullScreenVec = True
            Else
                selectedProfile.Drafting_Autotrack_DispFullScreenVec = False
            End If
            If CheckAutotrackInfo.Checked Then
                selectedProfile.Drafting_Autotrack_DispAutoTrackInfo = True
            Else
                selectedProfile.Drafting_Autotrack_DispAutoTrackInfo = False
            End If

            ' The profile goes live here, before the collection and the file are updated, so a
            ' failure further down leaves the in-memory settings changed while the file on disk
            ' keeps its old content.
            Class1.ActiveGlobalSettings = selectedProfile
            ' Rebuilds the collection in its original order, keyed by Name, putting
            ' selectedProfile in place of the entry with the same name. If no entry has that name,
            ' selectedProfile is not added at all. Two entries sharing a name make Collection.Add
            ' throw ArgumentException.
            Dim NewGlobalSettingsCollection As New Collection()
            For Each GlobalSettings1 As GlobalSettingsStructure In ObjLib.Class1.GlobalSettingsCollection
                If GlobalSettings1.Name <> selectedProfile.Name Then
                    NewGlobalSettingsCollection.Add(GlobalSettings1, GlobalSettings1.Name)
                Else
                    NewGlobalSettingsCollection.Add(selectedProfile, selectedProfile.Name)
                End If
            Next
            Class1.GlobalSettingsCollection = NewGlobalSettingsCollection
            NewGlobalSettingsCollection = Nothing
            'updates on everywhere
            Class1.ActiveDoc1.UpdateGlobalValues()
            'save state               
            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf") Then
                ' Rotates the saved file before writing: any older Profiles3.prf0 is deleted, the
                ' current Profiles3.prf is copied to it and then removed. If serialization below
                ' fails, the .prf0 copy still holds the last saved state.
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf0") Then
                    File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf0")
                End If
                File.Copy(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf",
                          Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf0")
                File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf")
            End If
            ' BinaryFormatter writes the whole collection, so every object in it must be
            ' serializable or Serialize throws. FileStream throws DirectoryNotFoundException if
            ' the folder under CommonApplicationData does not exist. FileShare.None keeps other
            ' opens out while the file is being written.
            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim profileStream As New FileStream(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf", FileMode.Create, FileAccess.Write, FileShare.None)
            formatter.Serialize(profileStream, Class1.GlobalSettingsCollection)
            profileStream.Close()
            ' Reached only after a successful write; on any exception the Catch shows the message
            ' and the form stays open.
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Closes without saving the profile to disk. Edits that the crosshair and colour handlers
    ''' already wrote into selectedProfile are not undone here.
    ''' </summary>
    Private Sub ButtonOptionCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOptionCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Vector components in 0..1 are scaled to 0..255 with CInt, which rounds half to even. For
    ''' example, (0, 0.5, 0) gives 0, 127.5→128 and 0, producing "0,128,0". Components outside 0..1
    ''' yield channel values that Color.FromArgb rejects with ArgumentException.
    ''' </summary>
    Public Sub ComboColorUpdate(ByVal combo As ComboBox, ByVal profileColor As Vector)
        Dim Red1 As Integer = CInt(profileColor.X * 255)
        Dim Green1 As Integer = CInt(profileColor.Y * 255)
        Dim Blue1 As Integer = CInt(profileColor.Z * 255)
        Dim targetColor As Color = Color.FromArgb(Red1, Green1, Blue1)
        ' The colour is registered as an extra entry before ComboColorsFill rebuilds the combo's
        ' item list.
        AddcolorCollection(Red1 & "," & Green1 & "," & Blue1)

        ComboColorsFill(combo)
        Dim itemColor As Color = New Color
        ' Items are compared on R, G and B only, ignoring alpha, and the first match wins. A named
        ' item such as Green, whose Color is (0,128,0), matches exactly like a "0,128,0" tag. If
        ' no item matches, whatever selection ComboColorsFill left stays in place.
        For i As Integer = 0 To combo.Items.Count - 1
            ' Every item must be a ListViewItem; any other item type makes this assignment throw
            ' InvalidCastException.
            Dim item As ListViewItem = combo.Items(i)
            If item.Tag IsNot Nothing Then
                itemColor = GetItemColor(item, i)

                If targetColor.R = itemColor.R And targetColor.G = itemColor.G And targetColor.B = itemColor.B Then
                    ' Raising islemyapma around the assignment makes
                    ' ComboColor_SelectedIndexChanged return at once, so displaying a colour does
                    ' not write it back into selectedProfile.
                    islemyapma = True
                    combo.SelectedIndex = i
                    islemyapma = False
                    Return
                End If
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Owner-draw painter shared by every colour combo: it draws a colour swatch and then the tag
    ''' text. Index -1 means there is no item to paint, as with an empty combo.
    ''' </summary>
    Public Sub ComboColorDrawItem(ByVal combo As ComboBox, ByVal e As System.Windows.Forms.DrawItemEventArgs)
        ' Draw the appropriate combobox item.
        If e.Index = -1 Then Return

        ' Create objects needed to draw.
        Dim font_size As Single = 8
        Dim font_family As FontFamily = FontFamily.GenericSansSerif

        ' Find the matching color.
        Dim item As ListViewItem = combo.Items(e.Index)
        ' The tag doubles as the display text: a colour name, an "R,G,B" string or "Select
        ' color...".
        Dim itemText As String = item.Tag
        Dim item_color As Color = GetItemColor(item, e.Index)

        ' Create a font.
        Dim itemFont As Font = New Font(font_family, font_size, FontStyle.Regular)

        ' Draw the background.
        e.DrawBackground()

        ' Draw the color box.
        Dim rect As Rectangle = New Rectangle(4, e.Bounds.Top + 2, 20, e.Bounds.Height - 5)
        ' The swatch sits at x=4, 2 px below the item top, 20 px wide and 5 px shorter than the
        ' item, so an 18 px item gets a 20×13 box. The "Select color..." entry gets no swatch. The
        ' text always starts 32 px right of the item's left edge, 20 for the box width plus a 12
        ' px gap.
        If item.Tag <> "Select color..." Then
            Using itemBrush As New SolidBrush(item_color)
                e.Graphics.FillRectangle(itemBrush, rect)
            End Using
            e.Graphics.DrawRectangle(Pens.Gray, rect)

        End If

        ' Draw the text.
        e.Graphics.DrawString(itemText, itemFont, Brushes.Black, New RectangleF(e.Bounds.X + rect.Width + 12, e.Bounds.Y + 1, e.Bounds.Width, e.Bounds.Height))

        ' Draw the focus rectangle.
        e.DrawFocusRectangle()

        ' Dispose of objects.
        itemFont.Dispose()
        itemFont = Nothing
    End Sub

    ''' <summary>
    ''' Named tags map to System.Drawing colours. "Select color..." and a Nothing tag both return
    ''' the empty Color, with every channel and alpha at 0. Color.Green is (0,128,0) and Color.Gray
    ''' is (128,128,128), so pure green (0,255,0) is only matched by a numeric tag.
    ''' </summary>
    Public Function GetItemColor(ByVal item As ListViewItem, ByVal index As Integer) As Color
        Dim item_color As Color = New Color
        ' Find the matching color.
        Dim tag As Object = item.Tag
        If tag = "Red" Then
            item_color = Color.Red
        ElseIf tag = "Yellow" Then
            item_color = Color.Yellow
        ElseIf tag = "Green" Then
            item_color = Color.Green
        ElseIf tag = "Cyan" Then
            item_color = Color.Cyan
        ElseIf tag = "Blue" Then
            item_color = Color.Blue
        ElseIf tag = "Magenta" Then
            item_color = Color.Magenta
        ElseIf tag = "White" Then
            item_color = Color.White
        ElseIf tag = "Gray" Then
            item_color = Color.Gray
        ElseIf tag = "Light Gray" Then
            item_color = Color.LightGray
        ElseIf tag = "Black" Then
            item_color = Color.Black
        ElseIf tag = "Select color..." Then
        Else
            If item.Tag IsNot Nothing Then
                ' Any other tag is read as "R,G,B": "255,128,0" gives (255,128,0). Fewer than
                ' three parts throw IndexOutOfRangeException, and a part that is not a number
                ' throws InvalidCastException.
                Dim colorfromtag() As String = item.Tag.ToString.Split(",")
                item_color = Color.FromArgb(CInt(colorfromtag(0)), CInt(colorfromtag(1)), CInt(colorfromtag(2)))
            End If
        End If
        Return item_color
    End Function

    ''' <summary>
    ''' Entries are keyed by the string itself, so each "R,G,B" value is stored once; a second call
    ''' with "0,128,0" adds nothing.
    ''' </summary>
    Public Sub AddcolorCollection(ByVal ColorString As String)
        If AdditionalColors.Contains(ColorString) Then
        Else
            AdditionalColors.Add(ColorString, ColorString)
        End If
    End Sub

    ''' <summary>
    ''' Each colour combo's DrawItem handler only forwards to ComboColorDrawItem with its own combo,
    ''' so all colour lists are painted the same way.
    ''' </summary>
    Private Sub ComboColor1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor1.DrawItem
        ComboColorDrawItem(ComboColor1, e)
    End Sub

    Private Sub ComboColor2_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor2.DrawItem
        ComboColorDrawItem(ComboColor2, e)
    End Sub

    Private Sub ComboColor3_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor3.DrawItem
        ComboColorDrawItem(ComboColor3, e)
    End Sub

    Private Sub ComboColor4_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor4.DrawItem
        ComboColorDrawItem(ComboColor4, e)
    End Sub

    Private Sub ComboColor5_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor5.DrawItem
        ComboColorDrawItem(ComboColor5, e)
    End Sub

    Private Sub ComboColor6_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor6.DrawItem
        ComboColorDrawItem(ComboColor6, e)
    End Sub

    Private Sub ComboColor7_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor7.DrawItem
        ComboColorDrawItem(ComboColor7, e)
    End Sub

    Private Sub ComboColor8_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor8.DrawItem
        ComboColorDrawItem(ComboColor8, e)
    End Sub

    Private Sub ComboColor9_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor9.DrawItem
        ComboColorDrawItem(ComboColor9, e)
    End Sub

    Private Sub ComboColor10_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor10.DrawItem
        ComboColorDrawItem(ComboColor10, e)
    End Sub

    Private Sub ComboColor11_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboColor11.DrawItem
        ComboColorDrawItem(ComboColor11, e)
    End Sub

    ''' <summary>
    ''' Writes the size into selectedProfile immediately instead of waiting for the OK handler, and
    ''' keeps the text box in step with the bar.
    ''' </summary>
    Private Sub TrackBarCrossHair_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBarCrossHair.ValueChanged
        TextBoxCrosshairSize.Text = TrackBarCrossHair.Value
        selectedProfile.Window_Cursor_CrosshairSize = TrackBarCrossHair.Value
    End Sub

    ''' <summary>
    ''' The four grip colour combos use the same shared painter as the context colour combos.
    ''' </summary>
    Private Sub ComboGripSelection_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboGripSelection.DrawItem
        ComboColorDrawItem(ComboGripSelection, e)
    End Sub

    Private Sub ComboGripUnselect_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboGripUnselect.DrawItem
        ComboColorDrawItem(ComboGripUnselect, e)
    End Sub

    Private Sub ComboGripHover_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboGripHover.DrawItem
        ComboColorDrawItem(ComboGripHover, e)
    End Sub

    Private Sub ComboGripBorder_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboGripBorder.DrawItem
        ComboColorDrawItem(ComboGripBorder, e)
    End Sub

    ''' <summary>
    ''' Each time the selection tab becomes current, its seven colour combos are re-synced from
    ''' selectedProfile. Every ComboColorUpdate call also registers the colour and rebuilds that
    ''' combo's list.
    ''' </summary>
    Private Sub TabControlOptions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlOptions.SelectedIndexChanged
        Dim pageSelected As String = TabControlOptions.SelectedTab.Name
        If pageSelected = "TabSelection" Then
            ComboColorUpdate(ComboSelectionColor, selectedProfile.Selection_Modes_SelectionColor)
            ComboColorUpdate(ComboGripUnselect, selectedProfile.Selection_GripUnselectedColor)
            ComboColorUpdate(ComboGripSelection, selectedProfile.Selection_GripSelectedColor)
            ComboColorUpdate(ComboGripHover, selectedProfile.Selection_GripHoverColor)
            ComboColorUpdate(ComboGripBorder, selectedProfile.Selection_GripBorderColor)
            ComboColorUpdate(ComboWindowSelectionColor, selectedProfile.Selection_Window_SelectionColor)
            ComboColorUpdate(ComboWindowCrossSelectionColor, selectedProfile.Selection_Window_CrossingSelectionColor)
        End If
    End Sub

    Private Sub ComboSelectionColor_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboSelectionColor.DrawItem
        ComboColorDrawItem(ComboSelectionColor, e)
    End Sub

    Private Sub ComboWindowSelectionColor_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboWindowSelectionColor.DrawItem
        ComboColorDrawItem(ComboWindowSelectionColor, e)
    End Sub

    Private Sub ComboWindowCrossSelectionColor_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboWindowCrossSelectionColor.DrawItem
        ComboColorDrawItem(ComboWindowCrossSelectionColor, e)
    End Sub

    ''' <summary>
    ''' Switching context redraws the context colour combos from selectedProfile; only index 0 has
    ''' colours to show.
    ''' </summary>
    Private Sub ComboContext_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboContext.SelectedIndexChanged
        comboContextSelectedChanges(ComboContext.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Shows selectedProfile's window-element colours of the context in ComboColor1..11. Context 0,
    ''' "2D Model Space", is the only one ComboContext holds.
    ''' </summary>
    Private Sub comboContextSelectedChanges(ByVal index As Integer)
        If index = 0 Then
            ComboColorUpdate(ComboColor1, selectedProfile.Window_2DModel_Color1)
            ComboColorUpdate(ComboColor2, selectedProfile.Window_2DModel_Color2)
            ComboColorUpdate(ComboColor3, selectedProfile.Window_2DModel_Color3)
            ComboColorUpdate(ComboColor4, selectedProfile.Window_2DModel_Color4)
            ComboColorUpdate(ComboColor5, selectedProfile.Window_2DModel_Color5)
            ComboColorUpdate(ComboColor6, selectedProfile.Window_2DModel_Color6)
            ComboColorUpdate(ComboColor7, selectedProfile.Window_2DModel_Color7)
            ComboColorUpdate(ComboColor8, selectedProfile.Window_2DModel_Color8)
            ComboColorUpdate(ComboColor9, selectedProfile.Window_2DModel_Color9)
            ComboColorUpdate(ComboColor10, selectedProfile.Window_2DModel_Color10)
            ComboColorUpdate(ComboColor11, selectedProfile.Window_2DModel_Color11)
        End If
    End Sub

    ''' <summary>
    ''' Shared by all eleven context colour combos; the sender's identity decides which
    ''' Window_2DModel_ColorN field receives the new colour.
    ''' </summary>
    Private Sub ComboColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboColor1.SelectedIndexChanged, ComboColor2.SelectedIndexChanged, ComboColor3.SelectedIndexChanged, ComboColor4.SelectedIndexChanged, ComboColor5.SelectedIndexChanged, ComboColor6.SelectedIndexChanged, ComboColor7.SelectedIndexChanged, ComboColor8.SelectedIndexChanged, ComboColor9.SelectedIndexChanged, ComboColor10.SelectedIndexChanged, ComboColor11.SelectedIndexChanged
        ' ComboColorUpdate raises this flag while it selects an item in code, so programmatic
        ' selections are not written back.
        If islemyapma = True Then Exit Sub
        Dim combo As ComboBox = sender
        ' A selected item is required here; with SelectedIndex at -1, Items.Item throws.
        Dim selectedColor As ListViewItem = combo.Items.Item(combo.SelectedIndex)
        Dim newcolor = GetItemColor(selectedColor, combo.SelectedIndex)
        ' Whenever comboselectcolor returns something other than the empty Color, that colour
        ' replaces the item's own colour.
        Dim col = comboselectcolor(combo)
        If col <> New Color Then newcolor = col
        ' Dividing by 255 reverses ComboColorUpdate's scaling, so (255,128,0) becomes about (1,
        ' 0.502, 0).
        Dim newColorVar = (New Vector(newcolor.R, newcolor.G, newcolor.B)) / 255
        If sender Is ComboColor1 Then selectedProfile.Window_2DModel_Color1 = newColorVar
        If sender Is ComboColor2 Then selectedProfile.Window_2DModel_Color2 = newColorVar
        If sender Is ComboColor3 Then selectedProfile.Window_2DModel_Color3 = newColorVar
        If sender Is ComboColor4 Then selectedProfile.Window_2DModel_Color4 = newColorVar
        If sender Is ComboColor5 Then selectedProfile.Window_2DModel_Color5 = newColorVar
        If sender Is ComboColor6 Then selectedProfile.Window_2DModel_Color6 = newColorVar
        If sender Is ComboColor7 Then selectedProfile.Window_2DModel_Color7 = newColorVar
        If sender Is ComboColor8 Then selectedProfile.Window_2DModel_Color8 = newColorVar
        If sender Is ComboColor9 Then selectedProfile.Window_2DModel_Color9 = newColorVar
        If sender Is ComboColor10 Then selectedProfile.Window_2DModel_Color10 = newColorVar
        If sender Is ComboColor11 Then selectedProfile.Window_2DModel_Color11 = newColorVar
    End Sub

    ''' <summary>
    ''' Puts the default colours of one context back into selectedProfile.
    ''' </summary>
    Private Sub RestoreContextColors(ByVal index As Integer)
        ' The defaults are fetched on every call. Indexes other than 0 leave the profile
        ' untouched, and no combo is refreshed here, so callers follow up with
        ' comboContextSelectedChanges.
        Dim defaults = Class1.GetDefaultProfileData()
        If index = 0 Then
            selectedProfile.Window_2DModel_Color1 = defaults.Window_2DModel_Color1
            selectedProfile.Window_2DModel_Color2 = defaults.Window_2DModel_Color2
            selectedProfile.Window_2DModel_Color3 = defaults.Window_2DModel_Color3
            selectedProfile.Window_2DModel_Color4 = defaults.Window_2DModel_Color4
            selectedProfile.Window_2DModel_Color5 = defaults.Window_2DModel_Color5
            selectedProfile.Window_2DModel_Color6 = defaults.Window_2DModel_Color6
            selectedProfile.Window_2DModel_Color7 = defaults.Window_2DModel_Color7
            selectedProfile.Window_2DModel_Color8 = defaults.Window_2DModel_Color8
            selectedProfile.Window_2DModel_Color9 = defaults.Window_2DModel_Color9
            selectedProfile.Window_2DModel_Color10 = defaults.Window_2DModel_Color10
            selectedProfile.Window_2DModel_Color11 = defaults.Window_2DModel_Color11
        End If
    End Sub

    Private Sub DisplayRestoreContext_Click(sender As Object, e As EventArgs) Handles DisplayRestoreContext.Click
        ' Restores first and then redraws, so the combos show the default colours.
        RestoreContextColors(ComboContext.SelectedIndex)
        comboContextSelectedChanges(ComboContext.SelectedIndex)
    End Sub

    Private Sub DisplayRestoreAll_Click(sender As Object, e As EventArgs) Handles DisplayRestoreAll.Click
        ' Every context listed in ComboContext is restored, but only the currently selected
        ' context is redrawn afterwards.
        For index As Integer = 0 To ComboContext.Items.Count - 1
            RestoreContextColors(index)
        Next
        comboContextSelectedChanges(ComboContext.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Enter fires when focus moves into the group box, and the context colour combos are then
    ''' re-synced from selectedProfile.
    ''' </summary>
    Private Sub GroupBoxWindow_Enter(sender As Object, e As EventArgs) Handles GroupBoxWindow.Enter
        comboContextSelectedChanges(ComboContext.SelectedIndex)
    End Sub
End Class
