''' <summary>
''' Starts the app, then checks the main window's tab captions in order, its title prefix, and that
''' Example.krc exists under svGLObPathAppData.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ProgramStartsToItsMainWindowWithCaptions()
        StartApp()
        ' Find with True also searches nested controls, and taking item (0) throws if no control
        ' named theTab exists.
        Dim tabs = OnUI(Function() String.Join("|", From p As TabPage In CType(MainForm.Controls.Find("theTab", True)(0), TabControl).TabPages Select p.Text))
        Assert.Equal("General|Macro Code|Scheduled Tasks", tabs)
        Assert.StartsWith("Mouse and Key Recorder", OnUI(Function() MainForm.Text))
        Assert.True(File.Exists(Recorder.GlobVariable.svGLObPathAppData & "\Example.krc"))
    End Sub

End Class
