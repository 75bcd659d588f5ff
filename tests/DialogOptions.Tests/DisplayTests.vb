''' <summary>
''' Checks the Display tab's colours and size bars against what OK writes to the profile file, read
''' back through Dialog.Saved. Shown gives the Tag of a combo's selected ListViewItem, which is a
''' colour name or "R,G,B" text. Entry 0 of ComboColor1 is red: after OK the saved
''' Window_2DModel_Color1 is (1, 0, 0), and a fresh form shows "Red" again. Restore Context sets
''' ComboColor2 back to the default white, and Restore All brings Color3 back to its default in the
''' file. Each of the five track bars is set after its tab is chosen and lands in its own profile
''' field, and the crosshair bar also fills its text box.
''' </summary>
Public Class DisplayTests
    Private Shared Function Shown(combo As ComboBox) As String
        Return CType(combo.SelectedItem, ListViewItem).Tag
    End Function

    <Fact>
    Public Sub APickedWindowColourIsSavedAndShownOnTheNextOpen()
        Using d As New Dialog()
            d.Form.ComboColor1.SelectedIndex = 0
            d.Form.ButtonOptionOK.PerformClick()
            Assert.Equal(New Vector(1, 0, 0), Dialog.Saved()(1).Window_2DModel_Color1)
            Using again As New FormOptions
                again.Show()
                Assert.Equal("Red", Shown(again.ComboColor1))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub RestoreContextAndRestoreAllBringBackTheDefaultColours()
        Using d As New Dialog()
            d.Form.ComboColor2.SelectedIndex = 0
            d.Form.DisplayRestoreContext.PerformClick()
            Assert.Equal("White", Shown(d.Form.ComboColor2))
            d.Form.ComboColor3.SelectedIndex = 0
            d.Form.DisplayRestoreAll.PerformClick()
            d.Form.ButtonOptionOK.PerformClick()
            Assert.Equal(Class1.GetDefaultProfileData().Window_2DModel_Color3, Dialog.Saved()(1).Window_2DModel_Color3)
        End Using
    End Sub

    <Fact>
    Public Sub SizeBarsReachTheProfileOnOk()
        Using d As New Dialog()
            d.Form.TrackBarCrossHair.Value = 40
            d.Form.TabControlOptions.SelectedTab = d.Form.TabSelection
            d.Form.TrackBarPickboxSize.Value = 20
            d.Form.TrackBarGripSize.Value = 30
            d.Form.TabControlOptions.SelectedTab = d.Form.TabDrafting
            d.Form.TrackBarSnapBoxSize.Value = 12
            d.Form.TrackBarApertureSize.Value = 15
            Assert.Equal("40", d.Form.TextBoxCrosshairSize.Text)
            d.Form.ButtonOptionOK.PerformClick()
            Dim saved As GlobalSettingsStructure = Dialog.Saved()(1)
            Assert.Equal({40, 20, 30, 12, 15}, {saved.Window_Cursor_CrosshairSize, saved.Selection_PickboxSize, saved.Selection_GripSize, saved.Drafting_SnapBoxSize, saved.Drafting_SnapApertureSize})
        End Using
    End Sub
End Class
