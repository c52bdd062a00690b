''' <summary>
''' Starts the main form the way the program does and checks that it is shown with four top menus in
''' that order, five items on the aGPStimZone strip, two columns in the EXIF grid, and at least one
''' recorded message box.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub TheStartShowsTheMainWindowWithItsMenusAndList()
        Ui.Run(Sub()
                   Dim form = Ui.StartMainForm()
                   Assert.True(form.Visible)
                   Assert.Equal({"Files", "Display", "EXIF fields", "Help"}, form.MainMenu.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text).ToArray())
                   Assert.Equal(5, DirectCast(Ui.Field(form, "aGPStimZone"), ToolStrip).Items.Count)
                   Assert.Equal(2, form.exifTags.Columns.Count)
                   ' The connectivity probe cannot resolve its hidden host here: its error is shown.
                   Assert.True(Ui.WaitFor(Function() Ui.Messages.Count > 0))
                   Ui.Finish(form)
               End Sub)
    End Sub
End Class
