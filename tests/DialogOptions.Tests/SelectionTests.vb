''' <summary>
''' Checks that choosing the Selection tab fills its colour combos and selects the profile's
''' colours. (0, 0, 1) shows as "Blue" and (1, 0, 0) as "Red", but (0, 1, 0) shows as "0,255,0",
''' since the named "Green" is 0,128,0. The grip-hover combo ends with "Select color...". Entry 8 of
''' the window-selection combo, 125,145,100, is saved as 125/255, 145/255 and 100/255, and the
''' opacity item "60" is saved as 60.
''' </summary>
Public Class SelectionTests
    <Fact>
    Public Sub ChoosingTheTabFillsAndMatchesItsColourCombos()
        Using d As New Dialog()
            d.Form.TabControlOptions.SelectedTab = d.Form.TabSelection
            Assert.Equal("Blue", CType(d.Form.ComboSelectionColor.SelectedItem, ListViewItem).Tag)
            Assert.Equal("Red", CType(d.Form.ComboGripSelection.SelectedItem, ListViewItem).Tag)
            Assert.Equal("0,255,0", CType(d.Form.ComboWindowCrossSelectionColor.SelectedItem, ListViewItem).Tag)
            Assert.Equal("Select color...", CType(d.Form.ComboGripHover.Items(d.Form.ComboGripHover.Items.Count - 1), ListViewItem).Tag)
        End Using
    End Sub

    <Fact>
    Public Sub APickedColourIsStoredAsFractionsAndTheOpacityAsItsNumber()
        Using d As New Dialog()
            d.Form.TabControlOptions.SelectedTab = d.Form.TabSelection
            d.Form.ComboWindowSelectionColor.SelectedIndex = 8
            d.Form.ComboWindowSelectionAreaOpacity.SelectedItem = "60"
            d.Form.ButtonOptionOK.PerformClick()
            Dim saved As GlobalSettingsStructure = Dialog.Saved()(1)
            Assert.Equal(New Vector(125 / 255, 145 / 255, 100 / 255), saved.Selection_Window_SelectionColor)
            Assert.Equal(60, saved.Selection_Window_SelectionAreaOpacity)
        End Using
    End Sub
End Class
