''' <summary>
''' Checks the form's colour rules on a default profile. GetItemColor reads a named tag or an
''' "R,G,B" tag as a Color. The named one is compared by ToArgb, because a named Color does not
''' equal its FromArgb twin. The "Select color..." tag gives an empty Color. ComboColorUpdate with
''' (0.2, 0.4, 0.6) selects "51,102,153", each fraction times 255, and a second call with the same
''' colour adds no item. (1, 0, 0) selects "Red".
''' </summary>
Public Class ColorRuleTests
    <Fact>
    Public Sub GetItemColorReadsNamedAndRgbTags()
        Using d As New Dialog()
            Assert.Equal(Drawing.Color.FromArgb(0, 128, 0).ToArgb(), d.Form.GetItemColor(New ListViewItem With {.Tag = "Green"}, 0).ToArgb())
            Assert.Equal(Drawing.Color.FromArgb(10, 20, 30), d.Form.GetItemColor(New ListViewItem With {.Tag = "10,20,30"}, 0))
            Assert.Equal(New Drawing.Color, d.Form.GetItemColor(New ListViewItem With {.Tag = "Select color..."}, 0))
        End Using
    End Sub

    <Fact>
    Public Sub ComboColorUpdateSelectsTheSameRgbAndAddsANewColourOnce()
        Using d As New Dialog()
            Dim combo = d.Form.ComboColor1
            d.Form.ComboColorUpdate(combo, New Vector(0.2, 0.4, 0.6))
            Dim count = combo.Items.Count
            d.Form.ComboColorUpdate(combo, New Vector(0.2, 0.4, 0.6))
            Assert.Equal(count, combo.Items.Count)
            Assert.Equal("51,102,153", CType(combo.SelectedItem, ListViewItem).Tag)
            d.Form.ComboColorUpdate(combo, New Vector(1, 0, 0))
            Assert.Equal("Red", CType(combo.SelectedItem, ListViewItem).Tag)
        End Using
    End Sub
End Class
