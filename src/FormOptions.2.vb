Imports ObjLib

Partial Class FormOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' LoadProfiles clears islemyapma before it returns, so LanguageSetting and the option reads
    ''' after it run with the flag already False.
    ''' </summary>
    Private Sub FormOptions_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        AdditionalColors = New Collection
        islemyapma = True
        Call LoadProfiles()
        Call LanguageSetting()

        If selectedProfile.Selection_Modes_UseShiftToAdd Then
            CheckSelectUseShiftSelection.Checked = True
        End If

        ' An empty string is the default when no converter path has been saved.
        TextBoxFileConverterPath.Text = GetSetting("MySetCAD2", "TeighaPath", "Path", "")

        ' GetSetting returns text, and the default CStr(False) gives "False", which Visual Basic
        ' converts to the Boolean here.
        Dim HatchOpen As Boolean = GetSetting("MySetCAD2", "DxfDwgOpen", "HatchOpen", CStr(False))
        If HatchOpen = True Then
            CheckDwgDxfFileOpen.Checked = True
        Else
            CheckDwgDxfFileOpen.Checked = False
        End If
        islemyapma = False
    End Sub

    Public Sub LoadProfiles()
        islemyapma = True
        ListProfileNames.Items.Clear()
        ' When the profile file is absent, Class1.GlobalSettingsCollection keeps whatever it
        ' already holds, and the list is filled from that.
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf") = True Then
            Dim binfmtr As New Runtime.Serialization.Formatters.Binary.BinaryFormatter
            binfmtr.Binder = New ProfileFileBinder
            Dim FileStr As New IO.FileStream(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\setcad\Profiles3.prf", IO.FileMode.Open)
            ' Finally closes the stream even if Deserialize throws; the exception still passes to
            ' the caller.
            Try
                Class1.GlobalSettingsCollection = binfmtr.Deserialize(FileStr)
            Finally
                FileStr.Close()
            End Try
        End If
        Dim profilSett As GlobalSettingsStructure
        For Each profilSett In Class1.GlobalSettingsCollection
            ListProfileNames.Items.Add(profilSett.Name)
        Next
        ' The flag is cleared before the selection is set, so any selection-change handling runs
        ' with it False.
        islemyapma = False
        ListProfileNames.SelectedItem = Class1.ActiveGlobalSettings.Name
        ComboContext.SelectedIndex = 0
        ' This looks up the collection by the selected name, so profiles must be keyed by their
        ' Name.
        selectedProfile = Class1.GlobalSettingsCollection(ListProfileNames.SelectedItem)
        LabelCurrentProfile.Text = selectedProfile.Name

        Call fillProfileData(selectedProfile)
    End Sub

    ''' <summary>
    ''' Each entry is a ListViewItem whose Tag holds the color text. The order is fixed: eight named
    ''' colors, one RGB triple, each AdditionalColors string, then "Select color..." last. With two
    ''' additional colors, that gives 12 items, with "Select color..." at index 11.
    ''' </summary>
    Public Sub ComboColorsFill(ByVal combo As ComboBox)
        islemyapma = True
        combo.Items.Clear()
        Dim listitem As ListViewItem = New ListViewItem
        listitem.Tag = "Red"
        combo.Items.Add(listitem)
        listitem = New ListViewItem
        listitem.Tag = "Yellow"
        combo.Items.Add(listitem)
        listitem = New ListViewItem
        listitem.Tag = "Green"
        combo.Items.Add(listitem)
        listitem = New ListViewItem
        listitem.Tag = "Cyan"
        combo.Items.Add(listitem)
        listitem = New ListViewItem
        listitem.Tag = "Blue"
        combo.Items.Add(listitem)
        listitem = New ListViewItem
        listitem.Tag = "Magenta"
        combo.Items.Add(listitem)
        listitem = New ListViewItem
        listitem.Tag = "White"
        combo.Items.Add(listitem)
        listitem = New ListViewItem
        listitem.Tag = "Black"
        combo.Items.Add(listitem)
        listitem = New ListViewItem
        listitem.Tag = "125,145,100"
        combo.Items.Add(listitem)
        ' Every element of AdditionalColors must be a String, or this loop throws on the cast.
        For Each sss As String In Me.AdditionalColors
            listitem = New ListViewItem
            listitem.Tag = sss
            combo.Items.Add(listitem)
        Next
        listitem = New ListViewItem
        listitem.Tag = "Select color..."
        combo.Items.Add(listitem)
        islemyapma = False
    End Sub

End Class
