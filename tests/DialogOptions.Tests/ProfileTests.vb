''' <summary>
''' Checks the Profiles tab against Class1.GlobalSettingsCollection, whose names Names lists in
''' order. Set Current and a double-click both make the chosen profile active and reload the form
''' from it, so an unsaved crosshair of 40 returns to 8. Add first offers "Profile2", the first free
''' number. It refuses "profile1" as taken even though its case differs, offers that name back in a
''' second box, then appends and selects "Mine". Rename and Delete do nothing with no selection or
''' on the first profile. Renaming B to X keeps its place and its edits, which are saved under X.
''' Deleting B makes A active, and Reset puts the default data back into the first profile.
''' </summary>
Public Class ProfileTests
    Private Shared Function Names() As String()
        Return Class1.GlobalSettingsCollection.Cast(Of GlobalSettingsStructure)().Select(Function(p) p.Name).ToArray()
    End Function

    <Fact>
    Public Sub SetCurrentAndDoubleClickFillTheFormFromTheChosenProfile()
        Using d As New Dialog("A", "B")
            d.Form.TabControlOptions.SelectedTab = d.Form.TabProfiles
            d.Form.TrackBarCrossHair.Value = 40
            d.Form.ListProfileNames.SelectedItem = "B"
            d.Form.ButtonSetCurrent.PerformClick()
            Assert.Equal("B", d.Form.LabelCurrentProfile.Text)
            Assert.Equal("B", Class1.ActiveGlobalSettings.Name)
            Assert.Equal(8, d.Form.TrackBarCrossHair.Value)

            d.Form.TrackBarCrossHair.Value = 40
            d.Form.ListProfileNames.SelectedItem = "A"
            Dialog.Raise(d.Form.ListProfileNames, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0))
            Assert.Equal("A", d.Form.LabelCurrentProfile.Text)
            Assert.Equal("A", Class1.ActiveGlobalSettings.Name)
            Assert.Equal(8, d.Form.TrackBarCrossHair.Value)
        End Using
    End Sub

    <Fact>
    Public Sub AddProposesTheFirstFreeNameAndRefusesATakenOne()
        Using d As New Dialog("<Unnamed profile>", "Profile1")
            d.Form.TabControlOptions.SelectedTab = d.Form.TabProfiles
            Dialog.Answer("profile1", "Mine")
            d.Form.ButtonAdd.PerformClick()
            Assert.Equal({"Profile2", "profile1"}, Dialog.Seen)
            Assert.Equal("Mine", d.Form.ListProfileNames.SelectedItem)
            Assert.Equal({"<Unnamed profile>", "Profile1", "Mine"}, Names())
        End Using
    End Sub

    <Fact>
    Public Sub RenameKeepsThePlaceAndTheEditsButNeverRenamesTheFirstOrNone()
        Using d As New Dialog("A", "B", "C")
            d.Form.TabControlOptions.SelectedTab = d.Form.TabProfiles
            Dialog.Answer("X")
            d.Form.ListProfileNames.SelectedIndex = -1
            d.Form.ButtonRename.PerformClick()
            d.Form.ListProfileNames.SelectedIndex = 0
            d.Form.ButtonRename.PerformClick()
            d.Form.ListProfileNames.SelectedIndex = 1
            d.Form.ButtonSetCurrent.PerformClick()
            d.Form.TrackBarCrossHair.Value = 40
            d.Form.ButtonRename.PerformClick()
            Assert.Equal({"B"}, Dialog.Seen)
            Assert.Equal({"A", "X", "C"}, d.Form.ListProfileNames.Items.Cast(Of String)())
            Assert.Equal({"A", "X", "C"}, Names())
            d.Form.ButtonOptionOK.PerformClick()
            Assert.Equal("X", Class1.ActiveGlobalSettings.Name)
            Assert.Equal(40, Dialog.Saved()("X").Window_Cursor_CrosshairSize)
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRemovesAnyButTheFirstOrNoneAndMakesTheFirstActive()
        Using d As New Dialog("A", "B", "C")
            d.Form.TabControlOptions.SelectedTab = d.Form.TabProfiles
            d.Form.ListProfileNames.SelectedIndex = -1
            d.Form.ButtonDelete.PerformClick()
            d.Form.ListProfileNames.SelectedIndex = 0
            d.Form.ButtonDelete.PerformClick()
            Assert.Equal({"A", "B", "C"}, Names())

            d.Form.ListProfileNames.SelectedIndex = 1
            d.Form.ButtonDelete.PerformClick()
            Assert.Equal({"A", "C"}, d.Form.ListProfileNames.Items.Cast(Of String)())
            Assert.Equal({"A", "C"}, Names())
            Assert.Equal("A", Class1.ActiveGlobalSettings.Name)
        End Using
    End Sub

    <Fact>
    Public Sub ResetPutsTheDefaultDataBackIntoTheDefaultProfile()
        Using d As New Dialog("<Unnamed profile>", "B")
            Dim changed = Class1.GetDefaultProfileData()
            changed.Window_Cursor_CrosshairSize = 40
            Class1.GlobalSettingsCollection.Remove(1)
            Class1.GlobalSettingsCollection.Add(changed, changed.Name, 1)
            d.Form.TabControlOptions.SelectedTab = d.Form.TabProfiles
            d.Form.ButtonReset.PerformClick()
            Assert.Equal({"<Unnamed profile>", "B"}, Names())
            Assert.Equal(8, Class1.GlobalSettingsCollection(1).Window_Cursor_CrosshairSize)
        End Using
    End Sub
End Class
