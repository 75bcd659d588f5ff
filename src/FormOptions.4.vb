' Lets the user edit, preview and manage named settings profiles for the options dialog. Every
' editor writes into the shared selectedProfile, and the preview boxes repaint from it, so a
' slider move shows at once. Profiles live in GlobalSettingsCollection keyed by name, and
' ListProfileNames shows the same names in the same order. Add, rename, delete and reset rebuild
' the collection and refresh the list so the two stay aligned. While islemyapma is True the colour
' combo handlers skip their work. Closing the form makes selectedProfile the active settings and
' asks the active document to reapply them.
Imports ObjLib
Imports ObjLib.Class1

Partial Public Class FormOptions
    Inherits Form

    ''' <summary>
    ''' Draws the grip preview as a filled square centred in the box, taking its size and unselected
    ''' colour from the current profile.
    ''' </summary>
    Private Sub PictureGripPrev_Paint(sender As Object, e As PaintEventArgs) Handles PictureGripPrev.Paint
        Dim size = selectedProfile.Selection_GripSize
        ' The halves are Double and are rounded to Integer on conversion using banker's rounding,
        ' so a 60-pixel box with size 7 gives 30 - 3.5 = 26.5, which becomes a left edge of 26.
        Dim Rec As New Rectangle(PictureGripPrev.Width / 2 - size / 2, PictureGripPrev.Height / 2 - size / 2, size, size)
        ' Profile colours are stored as 0..1 components in X, Y and Z, so each is scaled back to
        ' 0..255; a component of 0.5 gives 127.5, which rounds to 128.
        Dim col As Color = Color.FromArgb(selectedProfile.Selection_GripUnselectedColor.X * 255, selectedProfile.Selection_GripUnselectedColor.Y * 255, selectedProfile.Selection_GripUnselectedColor.Z * 255)
        Dim colB As New SolidBrush(col)
        e.Graphics.FillRectangle(colB, Rec)
        colB.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the snap box preview as a white outline of Drafting_SnapBoxSize, centred the same way
    ''' as the grip preview.
    ''' </summary>
    Private Sub PictureSnapBoxPrev_Paint(sender As Object, e As PaintEventArgs) Handles PictureSnapBoxPrev.Paint
        Dim size = selectedProfile.Drafting_SnapBoxSize
        Dim Rec As New Rectangle(PictureSnapBoxPrev.Width / 2 - size / 2, PictureSnapBoxPrev.Height / 2 - size / 2, size, size)
        Dim colB As New SolidBrush(Color.White)
        ' The pen is built from a brush only to get a white outline, and both are disposed after
        ' drawing.
        Dim pen As New Pen(colB)
        e.Graphics.DrawRectangle(pen, Rec)
        pen.Dispose()
        colB.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the aperture preview as a white outline of Drafting_SnapApertureSize, centred in its
    ''' box.
    ''' </summary>
    Private Sub PictureSnapAperture_Paint(sender As Object, e As PaintEventArgs) Handles PictureSnapAperture.Paint
        Dim size = selectedProfile.Drafting_SnapApertureSize
        Dim Rec As New Rectangle(PictureSnapAperture.Width / 2 - size / 2, PictureSnapAperture.Height / 2 - size / 2, size, size)
        Dim colB As New SolidBrush(Color.White)
        Dim pen As New Pen(colB)
        e.Graphics.DrawRectangle(pen, Rec)
        pen.Dispose()
        colB.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the pickbox preview outline with the shared stock white pen, which is not disposed
    ''' because the system owns it.
    ''' </summary>
    Private Sub PictureSelectPixBox_Paint(sender As Object, e As PaintEventArgs) Handles PictureSelectPixBox.Paint
        Dim size = selectedProfile.Selection_PickboxSize
        Dim Rec As New Rectangle(PictureSelectPixBox.Width / 2 - size / 2, PictureSelectPixBox.Height / 2 - size / 2, size, size)
        e.Graphics.DrawRectangle(Pens.White, Rec)
    End Sub

    ''' <summary>
    ''' Each trackbar handler stores its value in the profile first and then invalidates the
    ''' matching preview, because the paint handler reads the size back from the profile.
    ''' </summary>
    Private Sub TrackBarPickboxSize_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarPickboxSize.ValueChanged
        selectedProfile.Selection_PickboxSize = TrackBarPickboxSize.Value
        PictureSelectPixBox.Invalidate()
    End Sub
    Private Sub TrackBarGripSize_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarGripSize.ValueChanged
        selectedProfile.Selection_GripSize = TrackBarGripSize.Value
        PictureGripPrev.Invalidate()
    End Sub
    Private Sub TrackBarSnapBoxSize_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarSnapBoxSize.ValueChanged
        selectedProfile.Drafting_SnapBoxSize = TrackBarSnapBoxSize.Value
        PictureSnapBoxPrev.Invalidate()
    End Sub
    Private Sub TrackBarApertureSize_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarApertureSize.ValueChanged
        selectedProfile.Drafting_SnapApertureSize = TrackBarApertureSize.Value
        PictureSnapAperture.Invalidate()
    End Sub

    ''' <summary>
    ''' Replaces the current profile, and the collection entry with the same name, with fresh
    ''' default data.
    ''' </summary>
    Private Sub ButtonReset_Click(sender As Object, e As EventArgs) Handles ButtonReset.Click
        Dim DefaultProfileVar = GetDefaultProfileData()
        selectedProfile = DefaultProfileVar
        ' The collection is rebuilt rather than edited in place so that every other profile keeps
        ' its position and key; only the entry whose name matches the default profile's name is
        ' swapped.
        Dim NewGlobalSettingsCollection As New Collection
        For Each itemS As GlobalSettingsStructure In GlobalSettingsCollection
            If itemS.Name = DefaultProfileVar.Name Then
                NewGlobalSettingsCollection.Add(DefaultProfileVar, DefaultProfileVar.Name)
            Else
                NewGlobalSettingsCollection.Add(itemS, itemS.Name)
            End If
        Next
        GlobalSettingsCollection = NewGlobalSettingsCollection
        NewGlobalSettingsCollection = Nothing
    End Sub

    ''' <summary>
    ''' Makes the selected profile both the one being edited and the active settings, falling back
    ''' to the first list entry when nothing is selected.
    ''' </summary>
    Private Sub ButtonSetCurrent_Click(sender As Object, e As EventArgs) Handles ButtonSetCurrent.Click
        Try
            If ListProfileNames.SelectedItem Is Nothing Then
                ' With an empty list this lookup throws, and the empty Catch then ends the handler
                ' with nothing changed.
                ListProfileNames.SelectedItem = ListProfileNames.Items(0)
            End If
            ' The list text is used as the collection key, so the list entry and the profile's key
            ' must match exactly.
            selectedProfile = GlobalSettingsCollection(ListProfileNames.SelectedItem)
            ' The form controls are filled from the profile before the label and active settings
            ' change, so any exception partway through leaves those last two untouched.
            fillProfileData(selectedProfile)
            LabelCurrentProfile.Text = selectedProfile.Name
            ActiveGlobalSettings = selectedProfile
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates a profile from default data under a name that is unique in the collection, then
    ''' selects it and loads it into the controls.
    ''' </summary>
    Private Sub ButtonAdd_Click(sender As Object, e As EventArgs) Handles ButtonAdd.Click
        Dim index = 0
        Dim foundindex As Boolean = False
        Dim newprofilename As String
        ' Finds the lowest free number for the suggested name: with Profile1 and Profile2 present,
        ' index reaches 3 and the suggestion is Profile3.
        Do While Not foundindex
            index += 1
            If Not GlobalSettingsCollection.Contains("Profile" & index) Then
                foundindex = True
            End If
        Loop
        foundindex = False
        newprofilename = "Profile" & index
        ' Prompts until the user enters a name that is not already a key; an empty answer, which
        ' is also what Cancel returns, leaves without adding anything.
        Do While Not foundindex
            Dim result = InputBox("Enter profile name...", "Profiles", newprofilename)
            If result = vbNullString Then Exit Sub
            If Not GlobalSettingsCollection.Contains(result) Then
                newprofilename = result
                foundindex = True
                Exit Do
            Else
                ' A name that is already taken is shown again as the default on the next prompt so
                ' the user can edit it rather than retype it.
                newprofilename = result
            End If
        Loop
        Dim newprofile = GetDefaultProfileData()
        newprofile.Name = newprofilename
        ' Adding to the end of both the collection and the list keeps their order in step, so the
        ' last list entry is the new profile.
        GlobalSettingsCollection.Add(newprofile, newprofile.Name)
        ListProfileNames.Items.Add(newprofile.Name)
        ListProfileNames.SelectedItem = ListProfileNames.Items(ListProfileNames.Items.Count - 1)
        selectedProfile = GlobalSettingsCollection(ListProfileNames.SelectedItem)
        fillProfileData(selectedProfile)
    End Sub

    ''' <summary>
    ''' Renames the selected profile, keeping the collection key, the list text and the live profile
    ''' name consistent.
    ''' </summary>
    Private Sub ButtonRename_Click(sender As Object, e As EventArgs) Handles ButtonRename.Click
        ' The first profile can never be renamed, and nothing is renamed while no profile is selected.
        If ListProfileNames.SelectedIndex > 0 Then
            Dim selectedProfileStruct = GlobalSettingsCollection(ListProfileNames.SelectedItem)
            Dim newprofilename As String
            newprofilename = selectedProfileStruct.Name
            Dim foundindex As Boolean = False
            Do While Not foundindex
                ' Any name that is already a key reprompts, including the profile's current name;
                ' an empty answer cancels the rename.
                Dim result = InputBox("Enter new name...", "Profiles", newprofilename)
                If result = vbNullString Then Exit Sub
                If Not GlobalSettingsCollection.Contains(result) Then
                    newprofilename = result
                    foundindex = True
                    Exit Do
                Else
                    newprofilename = result
                End If
            Loop
            Dim pastname = selectedProfileStruct.Name
            ' Only the copy read from the collection is renamed here; the collection still holds
            ' the entry under the old key until the rebuild below.
            selectedProfileStruct.Name = newprofilename
            ' If the renamed profile is the one being edited, selectedProfile gets the new name
            ' too, so a later lookup by its name still finds it.
            If selectedProfile.Name = pastname Then selectedProfile.Name = newprofilename
            ListProfileNames.Items(ListProfileNames.SelectedIndex) = newprofilename
            ListProfileNames.Invalidate()
            ' A collection key cannot be changed in place, so the collection is rebuilt in the
            ' same order, with the renamed copy stored under its new key where the old entry
            ' stood.
            Dim NewGlobalSettingsCollection As New Collection
            For Each itemS As GlobalSettingsStructure In GlobalSettingsCollection
                If itemS.Name <> pastname Then
                    NewGlobalSettingsCollection.Add(itemS, itemS.Name)
                Else
                    NewGlobalSettingsCollection.Add(selectedProfileStruct, selectedProfileStruct.Name)
                End If
            Next
            GlobalSettingsCollection = NewGlobalSettingsCollection
            NewGlobalSettingsCollection = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a name does the same as the set-current button: it loads that profile and
    ''' makes it active, and any exception is silently ignored.
    ''' </summary>
    Private Sub ListProfileNames_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListProfileNames.MouseDoubleClick
        Try
            If ListProfileNames.SelectedItem Is Nothing Then
                ListProfileNames.SelectedItem = ListProfileNames.Items(0)
            End If
            selectedProfile = GlobalSettingsCollection(ListProfileNames.SelectedItem)
            fillProfileData(selectedProfile)
            LabelCurrentProfile.Text = selectedProfile.Name
            ActiveGlobalSettings = selectedProfile
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Whatever profile was being edited becomes the active settings on close, and
    ''' UpdateGlobalValues is then called on ActiveDoc1 to reapply them.
    ''' </summary>
    Private Sub FormOptions_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ActiveGlobalSettings = selectedProfile
        ActiveDoc1.UpdateGlobalValues()
    End Sub

    ''' <summary>
    ''' Removes the selected profile, then reloads the list and makes the first profile current and
    ''' active.
    ''' </summary>
    Private Sub ButtonDelete_Click(sender As Object, e As EventArgs) Handles ButtonDelete.Click
        ' The first profile can never be deleted, so at least one profile always remains for the
        ' fallback below. Nothing is deleted while no profile is selected.
        If ListProfileNames.SelectedIndex > 0 Then
            Dim selectedProfileStruct = GlobalSettingsCollection(ListProfileNames.SelectedItem)
            ' Rebuilding without the matching name removes the profile while keeping the order of
            ' the rest.
            Dim NewGlobalSettingsCollection As New Collection
            For Each itemS As GlobalSettingsStructure In GlobalSettingsCollection
                If itemS.Name <> selectedProfileStruct.Name Then
                    NewGlobalSettingsCollection.Add(itemS, itemS.Name)
                End If
            Next
            GlobalSettingsCollection = NewGlobalSettingsCollection
            NewGlobalSettingsCollection = Nothing
            ' The flag is raised while the list is cleared and refilled, so handlers that check
            ' islemyapma do nothing during the refill.
            islemyapma = True
            ListProfileNames.Items.Clear()
            For Each itemS As GlobalSettingsStructure In GlobalSettingsCollection
                ListProfileNames.Items.Add(itemS.Name)
            Next
            islemyapma = False
            ' After a delete the first profile always becomes the one edited and active, even when
            ' the deleted profile was not the active one.
            ListProfileNames.SelectedIndex = 0
            selectedProfile = GlobalSettingsCollection(ListProfileNames.Items(0))
            fillProfileData(selectedProfile)
            LabelCurrentProfile.Text = selectedProfile.Name
            ActiveGlobalSettings = selectedProfile
        End If

    End Sub

    ''' <summary>
    ''' Sets every caption on the form from the string table via GetStr; LabelExportSaveAs reuses
    ''' the same key as LabelSaveAs, so both show the same text.
    ''' </summary>
    Public Sub LanguageSetting()

        GroupBoxWindow.Text = GetStr("OptionsGroupBoxWindow")
        DisplayContext.Text = GetStr("OptionsDisplayContext")
        DisplayComboColorScheme.Text = GetStr("OptionsDisplayColorScheme")
        LabelColor1.Text = GetStr("OptionsDisplay2d_LabelColor1")
        LabelColor2.Text = GetStr("OptionsDisplay2d_LabelColor2")
        LabelColor3.Text = GetStr("OptionsDisplay2d_LabelColor3")
        LabelColor4.Text = GetStr("OptionsDisplay2d_LabelColor4")
        LabelColor5.Text = GetStr("OptionsDisplay2d_LabelColor5")
        LabelColor6.Text = GetStr("OptionsDisplay2d_LabelColor6")
        LabelColor7.Text = GetStr("OptionsDisplay2d_LabelColor7")
        LabelColor8.Text = GetStr("OptionsDisplay2d_LabelColor8")
        LabelColor9.Text = GetStr("OptionsDisplay2d_LabelColor9")
        LabelColor10.Text = GetStr("OptionsDisplay2d_LabelColor10")
        LabelColor11.Text = GetStr("OptionsDisplay2d_LabelColor11")
        GroupBoxCursor.Text = GetStr("OptionsGroupBoxCursor")
        DisplayRestoreContext.Text = GetStr("OptionsDisplayRestoreContext")
        DisplayRestoreAll.Text = GetStr("OptionsDisplayRestoreAll")
        GroupBoxDisplayResolution.Text = GetStr("OptionsGroupBoxDisplayResolution")
        LabelSegmentsperCurve.Text = GetStr("OptionsLabelSegmentsperCurve")
        LabelSegmentPolyline.Text = GetStr("OptionsLabelSegmentPolyline")
        LabelAppearanceThreshold.Text = GetStr("OptionsLabelAppearanceThreshold")
        GroupBoxPickBoxSize.Text = GetStr("OptionsGroupBoxPickBoxSize")
        GroupBoxGrips.Text = GetStr("OptionsGroupBoxGrips")
        GroupBoxSelectionModes.Text = GetStr("OptionsGroupBoxSelectionModes")
        LabelSelectionColor.Text = GetStr("OptionsLabelSelectionColor")
        CheckSelectAfterCommand.Text = GetStr("OptionsCheckSelectAfterCommand")
        CheckSelectUseShiftSelection.Text = GetStr("OptionsCheckSelectUseShiftSelection")
        CheckSelectObjectGroup.Text = GetStr("OptionsCheckSelectObjectGroup")
        CheckBoxSelectOnlyCurrentLayer.Text = GetStr("OptionsCheckBoxSelectOnlyCurrentLayer")
        CheckBoxUnselectEntities.Text = GetStr("OptionsCheckBoxUnselectEntities")
        LabelObjectLimitPalet.Text = GetStr("OptionsLabelObjectLimitPalet")
        GroupBoxGripSize.Text = GetStr("OptionsGroupBoxGripSize")
        CheckBoxEnableGrips.Text = GetStr("OptionsCheckBoxEnableGrips")
        CheckBoxGripsTipsShow.Text = GetStr("OptionsCheckBoxGripsTipsShow")
        CheckBoxGripsShowSingleGroups.Text = GetStr("OptionsCheckBoxGripsShowSingleGroups")
        CheckBoxGripsShowBoundaryBoxGroups.Text = GetStr("OptionsCheckBoxGripsShowBoundaryBoxGroups")
        LabelObjSelectionLimitGrip.Text = GetStr("OptionsLabelObjSelectionLimitGrip")
        GroupBoxVisualEffects.Text = GetStr("OptionsGroupBoxVisualEffects")
        LabelWindowSelectionColor.Text = GetStr("OptionsLabelWindowSelectionColor")
        LabelCrossingSelectionColor.Text = GetStr("OptionsLabelCrossingSelectionColor")
        LabelSelectionAreaOpacity.Text = GetStr("OptionsLabelSelectionAreaOpacity")
        GroupBoxGripColor.Text = GetStr("OptionsGroupBoxGripColor")
        LabelUnselectedGripColor.Text = GetStr("OptionsLabelUnselectedGripColor")
        LabelSelectedGripColor.Text = GetStr("OptionsLabelSelectedGripColor")
        LabelGripHoverColor.Text = GetStr("OptionsLabelGripHoverColor")
        LabelGripBorderColor.Text = GetStr("OptionsLabelGripBorderColor")
        GroupBoxFileSave.Text = GetStr("OptionsGroupBoxFileSave")
        LabelSaveAs.Text = GetStr("OptionsLabelSaveAs")
        LabelExportSaveAs.Text = GetStr("OptionsLabelSaveAs")
        GroupBoxExport.Text = GetStr("OptionsGroupBoxExport")
        CheckFileExportExplodeBlock.Text = GetStr("OptionsCheckFileExportExplodeBlock")
        CheckFileExportExplodeDimention.Text = GetStr("OptionsCheckFileExportExplodeDimention")
        GroupBoxConvertorPath.Text = GetStr("OptionsGroupBoxConvertorPath")
        LabelDwgToDxfConvertor.Text = GetStr("OptionsLabelDwgToDxfConvertor")
        GroupBoxFileOpen.Text = GetStr("OptionsGroupBoxFileOpen")
        LabelNumberofFilesOpened.Text = GetStr("OptionsLabelNumberofFilesOpened")
        GroupBoxFileSafety.Text = GetStr("OptionsGroupBoxFileSafety")
        CheckFileSafetyAutomaticSave.Text = GetStr("OptionsCheckFileSafetyAutomaticSave")
        LabelSaveEveryMinute.Text = GetStr("OptionsLabelSaveEveryMinute")
        CheckFileSafetyBackup.Text = GetStr("OptionsCheckFileSafetyBackup")
        LabelPath.Text = GetStr("OptionsLabelPath")
        LabelFileExtention.Text = GetStr("OptionsLabelFileExtention")
        GroupBoxSnapBoxSize.Text = GetStr("OptionsGroupBoxSnapBoxSize")
        GroupBoxSnapSettings.Text = GetStr("OptionsGroupBoxSnapSettings")
        CheckDraftingMarker.Text = GetStr("OptionsCheckDraftingMarker")
        CheckDraftingMagnet.Text = GetStr("OptionsCheckDraftingMagnet")
        CheckDraftingDisplaySnapAperture.Text = GetStr("OptionsCheckDraftingDisplaySnapAperture")
        GroupBoxSnapAperture.Text = GetStr("OptionsGroupBoxSnapAperture")
        GroupBoxAutoTrack.Text = GetStr("OptionsGroupBoxAutoTrack")
        CheckAutotrackPolar.Text = GetStr("OptionsCheckAutotrackPolar")
        CheckAutotrackFullScreen.Text = GetStr("OptionsCheckAutotrackFullScreen")
        CheckAutotrackInfo.Text = GetStr("OptionsCheckAutotrackInfo")
        ButtonSetCurrent.Text = GetStr("OptionsButtonSetCurrent")
        ButtonAdd.Text = GetStr("OptionsButtonAdd")
        ButtonRename.Text = GetStr("OptionsButtonRename")
        ButtonDelete.Text = GetStr("OptionsButtonDelete")
        ButtonReset.Text = GetStr("OptionsButtonReset")
        TabDisplay.Text = GetStr("OptionsTabDisplay")
        TabSelection.Text = GetStr("OptionsTabSelection")
        TabExport.Text = GetStr("OptionsTabExport")
        TabDrafting.Text = GetStr("OptionsTabDrafting")
        TabProfiles.Text = GetStr("OptionsTabProfiles")
        ButtonOptionOK.Text = GetStr("ButtonOK")
        ButtonOptionCancel.Text = GetStr("ButtonCANCEL")
        LabelCurrentProfileLabel.Text = GetStr("OptionsLabelCurrentProfile")

        Me.Text = GetStr("OptionFormText")

    End Sub

    ''' <summary>
    ''' Returns the colour picked in a colour dialog when the last combo entry, the custom-colour
    ''' entry, is selected; in every other case it returns the empty default Color.
    ''' </summary>
    Public Function comboselectcolor(combo As ComboBox) As Color
        If combo.SelectedIndex = combo.Items.Count - 1 Then
            Dim colorDialog As New ColorForm
            Dim ExistingPoint = System.Windows.Forms.Cursor.Position
            ' The dialog is centred on the mouse pointer by offsetting its location by half its
            ' width and height.
            colorDialog.Location = New Point(ExistingPoint.X - (colorDialog.Width / 2), ExistingPoint.Y - (colorDialog.Height / 2))
            colorDialog.ShowDialog()
            ' The result is read before Dispose, because the dialog's fields are not used after it
            ' is disposed.
            Dim outColor = colorDialog.outColor
            colorDialog.Dispose()
            If outColor IsNot Nothing Then
                ' The picked colour is also passed to ComboColorUpdate as 0..1 components, so the
                ' combo can show the custom choice.
                ComboColorUpdate(combo, New Vector(outColor.R / 255, outColor.G / 255, outColor.B / 255))
                ' When no colour comes back, control falls past this Return and the function
                ' yields the default Color, which callers test against New Color.
                Return (Color.FromArgb(outColor.R, outColor.G, outColor.B))
            End If
        End If
    End Function

    ''' <summary>
    ''' Each colour combo handler takes the colour of the chosen entry, replaces it with a custom
    ''' dialog colour when one came back, and stores it in the profile as 0..1 components.
    ''' </summary>
    Private Sub ComboSelectionColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboSelectionColor.SelectedIndexChanged
        If islemyapma = True Then Exit Sub
        ' Items are read as ListViewItem so GetItemColor can work out the entry's colour from the
        ' item and its index.
        Dim selectedColor As ListViewItem = ComboSelectionColor.Items.Item(ComboSelectionColor.SelectedIndex)
        Dim newcolor = GetItemColor(selectedColor, ComboSelectionColor.SelectedIndex)
        Dim col = comboselectcolor(ComboSelectionColor)
        ' An empty Color means the dialog was not used or gave nothing back, so the entry's own
        ' colour is kept.
        If col <> New Color Then newcolor = col
        ' Dividing the whole vector by 255 turns R=255, G=128, B=0 into about (1, 0.502, 0), the
        ' scale the paint handlers multiply back by 255.
        Dim newColorVar = (New Vector(newcolor.R, newcolor.G, newcolor.B)) / 255
        selectedProfile.Selection_Modes_SelectionColor = newColorVar
    End Sub
    Private Sub ComboWindowSelectionColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboWindowSelectionColor.SelectedIndexChanged
        If islemyapma = True Then Exit Sub
        Dim selectedColor As ListViewItem = ComboWindowSelectionColor.Items.Item(ComboWindowSelectionColor.SelectedIndex)
        Dim newcolor = GetItemColor(selectedColor, ComboWindowSelectionColor.SelectedIndex)
        Dim col = comboselectcolor(ComboWindowSelectionColor)
        If col <> New Color Then newcolor = col
        Dim newColorVar = (New Vector(newcolor.R, newcolor.G, newcolor.B)) / 255
        selectedProfile.Selection_Window_SelectionColor = newColorVar
    End Sub
    Private Sub ComboWindowCrossSelectionColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboWindowCrossSelectionColor.SelectedIndexChanged
        If islemyapma = True Then Exit Sub
        Dim selectedColor As ListViewItem = ComboWindowCrossSelectionColor.Items.Item(ComboWindowCrossSelectionColor.SelectedIndex)
        Dim newcolor = GetItemColor(selectedColor, ComboWindowCrossSelectionColor.SelectedIndex)
        Dim col = comboselectcolor(ComboWindowCrossSelectionColor)
        If col <> New Color Then newcolor = col
        Dim newColorVar = (New Vector(newcolor.R, newcolor.G, newcolor.B)) / 255
        selectedProfile.Selection_Window_CrossingSelectionColor = newColorVar
    End Sub
    Private Sub ComboWindowSelectionAreaOpacity_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboWindowSelectionAreaOpacity.SelectedIndexChanged
        If islemyapma = True Then Exit Sub
        ' Val takes the leading number from the entry text and gives 0 when the text does not
        ' start with a number.
        selectedProfile.Selection_Window_SelectionAreaOpacity = Val(ComboWindowSelectionAreaOpacity.SelectedItem)
    End Sub
    Private Sub ComboGripUnselect_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboGripUnselect.SelectedIndexChanged
        If islemyapma = True Then Exit Sub
        Dim selectedColor As ListViewItem = ComboGripUnselect.Items.Item(ComboGripUnselect.SelectedIndex)
        Dim newcolor = GetItemColor(selectedColor, ComboGripUnselect.SelectedIndex)
        Dim col = comboselectcolor(ComboGripUnselect)
        If col <> New Color Then newcolor = col
        Dim newColorVar = (New Vector(newcolor.R, newcolor.G, newcolor.B)) / 255
        selectedProfile.Selection_GripUnselectedColor = newColorVar
    End Sub
    Private Sub ComboGripSelection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboGripSelection.SelectedIndexChanged
        If islemyapma = True Then Exit Sub
        Dim selectedColor As ListViewItem = ComboGripSelection.Items.Item(ComboGripSelection.SelectedIndex)
        Dim newcolor = GetItemColor(selectedColor, ComboGripSelection.SelectedIndex)
        Dim col = comboselectcolor(ComboGripSelection)
        If col <> New Color Then newcolor = col
        Dim newColorVar = (New Vector(newcolor.R, newcolor.G, newcolor.B)) / 255
        selectedProfile.Selection_GripSelectedColor = newColorVar
    End Sub
    Private Sub ComboGripHover_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboGripHover.SelectedIndexChanged
        If islemyapma = True Then Exit Sub
        Dim selectedColor As ListViewItem = ComboGripHover.Items.Item(ComboGripHover.SelectedIndex)
        Dim newcolor = GetItemColor(selectedColor, ComboGripHover.SelectedIndex)
        Dim col = comboselectcolor(ComboGripHover)
        If col <> New Color Then newcolor = col
        Dim newColorVar = (New Vector(newcolor.R, newcolor.G, newcolor.B)) / 255
        selectedProfile.Selection_GripHoverColor = newColorVar
    End Sub
    Private Sub ComboGripBorder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboGripBorder.SelectedIndexChanged
        If islemyapma = True Then Exit Sub
        Dim selectedColor As ListViewItem = ComboGripBorder.Items.Item(ComboGripBorder.SelectedIndex)
        Dim newcolor = GetItemColor(selectedColor, ComboGripBorder.SelectedIndex)
        Dim col = comboselectcolor(ComboGripBorder)
        If col <> New Color Then newcolor = col
        Dim newColorVar = (New Vector(newcolor.R, newcolor.G, newcolor.B)) / 255
        selectedProfile.Selection_GripBorderColor = newColorVar
    End Sub
    ''' <summary>
    ''' When Enter is pressed, stores the converter path in the VB program-settings store if the
    ''' text contains both ".exe" and "converter", ignoring case.
    ''' </summary>
    Private Sub TextBoxFileConverterPath_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBoxFileConverterPath.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim ConvPath = TextBoxFileConverterPath.Text
            ' Both tests are substring checks on the lowered text, so the words can appear
            ' anywhere in the path, not only in the file name.
            If (ConvPath.ToLower.Contains(".exe")) And ConvPath.ToLower.Contains("converter") Then
                SaveSetting("MySetCAD2", "TeighaPath", "Path", ConvPath)
            Else
                ' A rejected path clears the stored value rather than keeping the previous one,
                ' and the user is then shown a message.
                SaveSetting("MySetCAD2", "TeighaPath", "Path", "")
                MsgBox(GetStr("OptionConverterMessage") & " ODA File Converter!")
            End If
            ' Marking the key as handled stops the Enter key being processed further by the
            ' control.
            e.Handled = True
        End If
    End Sub
End Class
