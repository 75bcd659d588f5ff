''' <summary>
''' Checks the Export tab against the VB settings store. PressEnter types a path and raises the
''' box's Enter key through Dialog.Raise, as a real key press would. A path to FileConverter.exe is
''' kept as the converter path setting. A path to any other exe opens one modal box and clears that
''' setting to an empty string. The hatch-open check box is saved as "True" on OK and comes back
''' checked on the next open.
''' </summary>
Public Class OpenAndSaveTests
    Private Shared Sub PressEnter(box As TextBox, path As String)
        box.Text = path
        Dialog.Raise(box, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    <Fact>
    Public Sub EnterKeepsOnlyAConverterExeAsTheConverterPath()
        Using d As New Dialog()
            d.Form.TabControlOptions.SelectedTab = d.Form.TabExport
            PressEnter(d.Form.TextBoxFileConverterPath, "/opt/oda/FileConverter.exe")
            Assert.Equal("/opt/oda/FileConverter.exe", GetSetting("MySetCAD2", "TeighaPath", "Path", "unset"))
            Dialog.Answer(CType(Nothing, String))
            PressEnter(d.Form.TextBoxFileConverterPath, "/opt/oda/Viewer.exe")
            Assert.Equal("", GetSetting("MySetCAD2", "TeighaPath", "Path", "unset"))
        End Using
    End Sub

    <Fact>
    Public Sub TheHatchOpenFlagGoesToTheSettingsOnOkAndComesBackOnOpen()
        Using d As New Dialog()
            d.Form.TabControlOptions.SelectedTab = d.Form.TabExport
            d.Form.CheckDwgDxfFileOpen.Checked = True
            d.Form.ButtonOptionOK.PerformClick()
            Assert.Equal("True", GetSetting("MySetCAD2", "DxfDwgOpen", "HatchOpen"))
            Using again As New FormOptions
                again.Show()
                Assert.True(again.CheckDwgDxfFileOpen.Checked)
            End Using
        End Using
    End Sub
End Class
