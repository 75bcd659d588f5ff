''' <summary>
''' Checks what OK and Cancel commit. OK hides the form and copies the edited profile into
''' Class1.ActiveGlobalSettings, the document and the profile file. The file's old text moves to the
''' same name plus "0", and the Segments per Curve box lands in Window_DisplayResArcSegment. A
''' non-numeric entry opens one modal box, which is answered without typing, and leaves the form
''' shown with no file written. Automatic saving at 2 minutes sets TimerSave to 120000 ms (2 ×
''' 60000), and unchecking it on a later open stops the timer. Cancel, after B was made active
''' behind the form, makes A active in Class1 and the document and writes no file.
''' </summary>
Public Class OkCancelTests
    <Fact>
    Public Sub OkCommitsTheEditedProfileToClass1TheDocumentAndTheFile()
        Using d As New Dialog()
            IO.File.WriteAllText(Dialog.ProfileFile, "previous")
            d.Form.TextBoxSegmentsPerCurve.Text = "12"
            d.Form.CheckPanZoomRasterimage.Checked = True
            d.Form.CheckDraftingMarker.Checked = True
            d.Form.CheckAutotrackPolar.Checked = True
            d.Form.ButtonOptionOK.PerformClick()
            Assert.False(d.Form.Visible)
            Assert.Equal(12, Class1.ActiveGlobalSettings.Window_DisplayResArcSegment)
            Assert.Equal(12, Class1.ActiveDoc1.GlobalSettings.Window_DisplayResArcSegment)
            Dim saved As GlobalSettingsStructure = Dialog.Saved()(1)
            Assert.Equal(12, saved.Window_DisplayResArcSegment)
            Assert.True(saved.Window_DisplayPerformPanZoomRaster And saved.Drafting_SnapSetting_Marker And saved.Drafting_Autotrack_DispPolarTracVec)
            Assert.Equal("previous", IO.File.ReadAllText(Dialog.ProfileFile & "0"))
        End Using
    End Sub

    <Fact>
    Public Sub ANonNumericEntryIsToldAndKeepsTheDialogOpenAndWritesNoFile()
        Using d As New Dialog()
            d.Form.TextBoxAppearanceThreshold.Text = "three"
            Dialog.Answer(CType(Nothing, String))
            d.Form.ButtonOptionOK.PerformClick()
            Assert.Equal(0, Dialog.Unanswered)
            Assert.True(d.Form.Visible)
            Assert.False(IO.File.Exists(Dialog.ProfileFile))
        End Using
    End Sub

    <Fact>
    Public Sub AutomaticSaveRunsTheTimerAtTheGivenMinutesAndStopsWhenUnchecked()
        Using d As New Dialog()
            d.Form.CheckFileSafetyAutomaticSave.Checked = True
            d.Form.TextBoxFileSafetySaveMinutes.Text = "2"
            d.Form.ButtonOptionOK.PerformClick()
            Assert.True(Class1.TimerSave.Enabled)
            Assert.Equal(120000, Class1.TimerSave.Interval)
            Using again As New FormOptions
                again.Show()
                Assert.True(again.CheckFileSafetyAutomaticSave.Checked)
                again.CheckFileSafetyAutomaticSave.Checked = False
                again.ButtonOptionOK.PerformClick()
            End Using
            Assert.False(Class1.TimerSave.Enabled)
            Assert.False(Dialog.Saved()(1).File_Safety_AutomaticSave)
        End Using
    End Sub

    <Fact>
    Public Sub CancelMakesTheSelectedProfileActiveAndUpdatesTheDocument()
        Using d As New Dialog("A", "B")
            Class1.ActiveGlobalSettings = Class1.GlobalSettingsCollection("B")
            d.Form.ButtonOptionCancel.PerformClick()
            Assert.False(d.Form.Visible)
            Assert.Equal("A", Class1.ActiveGlobalSettings.Name)
            Assert.Equal("A", Class1.ActiveDoc1.GlobalSettings.Name)
            Assert.False(IO.File.Exists(Dialog.ProfileFile))
        End Using
    End Sub
End Class
