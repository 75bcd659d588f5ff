' Stand-in for the CAD program's colour picker: a plain form whose picking is done by the
' framework's ColorDialog when it is shown. outColor stays Nothing until a colour is picked, then
' holds that System.Drawing.Color (R, G and B).
Public Class ColorForm
    Inherits Form

    Public outColor As Object

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        Using dialog As New ColorDialog With {.FullOpen = True}
            If dialog.ShowDialog(Me) = DialogResult.OK Then outColor = dialog.Color
        End Using
        Close()
    End Sub
End Class
