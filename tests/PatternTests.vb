Imports System.Drawing
Imports System.Threading

Public Class PatternTests

    ' Runs a macro line through the line helpers as the replay loop does
    Private Function Replay(ByVal p_Line As String) As Boolean
        ' bKeyFlag starts True to mean the line is not yet handled, and a helper that takes the
        ' line clears it. The pattern helper is tried only if the first helper left the flag set,
        ' and the assert requires that one of the two took the line. The returned bGotoEnde is
        ' True when the line ends the macro, as the refused wait further down shows.
        Dim bKeyFlag As Boolean = True, bGotoEnde As Boolean
        Main.AuslagerungSepAndOthers(p_Line, LCase(p_Line), bKeyFlag, bGotoEnde)
        If bKeyFlag Then Main.AuslagerungPattern(p_Line, LCase(p_Line), bKeyFlag, bGotoEnde)
        Assert.False(bKeyFlag)
        Return bGotoEnde
    End Function

    ''' <summary>
    ''' The assertions depend on ParseLine rewriting its argument in place, so the captured p_Text
    ''' comes back with each command replaced by its value; for example "{{FindPattern
    ''' 1,20,20,10,10,2}" comes back as "0".
    ''' </summary>
    Private Function Parsed(ByVal p_Text As String) As String
        Return UI(Function()
                      Main.ParseLine(p_Text)
                      Return p_Text
                  End Function)
    End Function

    <Fact>
    Public Sub FindPatternStoresASpotOfTheWindowAndReplayFindsAndShowsIt()
        ' Adding the process id gives each run its own temporary folder, so pattern files from
        ' another run cannot satisfy the file checks below.
        Dim svDir = Path.Combine(Path.GetTempPath(), "insertpattern" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(svDir)
        EditorWith("", 0)
        ' not before the macro is saved
        Recorder.GlobVariable.svGLObFilename = ""
        UI(Sub() Main.mnuFindPattern.PerformClick())
        Assert.Null(FindForm("frmFindPattern"))
        Assert.Equal(Recorder.Translation.Lang(901), Messages.Last())

        ' The pattern data is saved next to the macro and named after it, so pattern.krc yields
        ' pattern_FP_1.fpd for the first pattern.
        Recorder.GlobVariable.svGLObFilename = svDir & "/pattern.krc"
        Thread.Sleep(1000) ' the window painted
        ' (a tab not selected: the selected one shows a focus frame while the tabs have the focus)
        Dim rTab = UI(Function() Main.theTab.RectangleToScreen(Main.theTab.GetTabRect(2)))
        ' The click is queued rather than awaited, so this thread stays free to fill in the dialog
        ' while the click is still being handled on the UI thread.
        MainForm.BeginInvoke(Sub() Main.mnuFindPattern.PerformClick())
        Assert.True(WaitFor(Function() FindForm("frmFindPattern") IsNot Nothing AndAlso FindForm("frmFindPattern").Visible, 5000))
        Dim dialog = FindForm("frmFindPattern")
        UI(Sub()
               dialog.Controls("txtSec").Text = "1"
               dialog.Controls("txtAreaWidth").Text = "200"
               dialog.Controls("txtAreaHeight").Text = "100"
           End Sub)
        ' The pointer sits 4 pixels inside the tab's corner, and that point becomes the recorded
        ' spot; with rTab at (100,50) the line reads "{{FindPattern 1,104,54,200,100,0}".
        Xdo("mousemove " & rTab.X + 4 & " " & rTab.Y + 4)
        UI(Sub() CType(dialog.Controls("cmdOK"), Button).PerformClick())
        ' The fields are the seconds, the spot's x and y, the area width and height from the
        ' dialog, and a trailing 0, which is the mode argument that later lines vary.
        Dim svLine = "{{FindPattern 1," & rTab.X + 4 & "," & rTab.Y + 4 & ",200,100,0}"
        Assert.True(WaitFor(Function() EditorText() = svLine & vbLf, 10000))
        Assert.True(WaitFor(Function() UI(Function() Main.Enabled), 5000))
        Dim aColours = File.ReadAllLines(svDir & "/pattern_FP_1.fpd")
        ' The file holds one extra line followed by the 225 colours of the 15x15 square; the loop
        ' below skips index 0 and reads indices 1 to 225.
        Assert.Equal(1 + 15 * 15, aColours.Length)

        ' The replay finds it where it was recorded and shows the stored colours.
        Xdo("mousemove 0 0")
        Assert.False(UI(Function() Replay("{{ShowPattern 2")))
        ' The replay is queued so its viewer can be inspected while it is still running; EndInvoke
        ' later collects its bGotoEnde result.
        Dim ar = MainForm.BeginInvoke(Function() Replay(svLine))
        Assert.True(WaitFor(Function() FindForm("frmShowPattern") IsNot Nothing AndAlso FindForm("frmShowPattern").Visible, 5000))
        Dim bmShown = UI(Function() New Bitmap(CType(FindForm("frmShowPattern").Controls("picShowPattern"), PictureBox).Image))
        For t = 1 To 15
            For s = 1 To 15
                ' Each stored value is an OLE colour, and the viewer draws colour (s,t) at pixel
                ' (2s,2t); for s=3 and t=2 that is aColours(18) at (6,4).
                Assert.Equal(ColorTranslator.FromOle(CInt(aColours(15 * (t - 1) + s))).ToArgb(), bmShown.GetPixel(2 * s, 2 * t).ToArgb())
            Next
        Next
        Assert.False(CBool(MainForm.EndInvoke(ar)))
        MainField("bMOdShowPatternViewer") = False
        ' After a successful find, the coordinates of the spot are kept in these two variables.
        Assert.Equal((rTab.X + 4) & "," & (rTab.Y + 4), Parsed("{{VarFindPatternCoord_X_1},{{VarFindPatternCoord_Y_1}"))

        ' Mode 2 counts the matches; where there is none it answers 0.
        Assert.Equal("0", Parsed("{{FindPattern 1,20,20,10,10,2}"))
        Assert.Equal("0", Parsed("{{VarFindPattern_Numbers}"))

        ' A square running off the screen is refused and leaves no pattern file behind.
        Dim rScreen = Screen.PrimaryScreen.Bounds
        MainForm.BeginInvoke(Sub() Main.mnuFindPattern.PerformClick())
        Assert.True(WaitFor(Function() FindForm("frmFindPattern") IsNot Nothing AndAlso FindForm("frmFindPattern").Visible, 5000))
        dialog = FindForm("frmFindPattern")
        UI(Sub() dialog.Controls("txtSec").Text = "1")
        ' The spot is 5 pixels from the right edge and 4 from the bottom, so a 15x15 square
        ' centred there cannot fit on the screen.
        Xdo("mousemove " & rScreen.Right - 5 & " " & rScreen.Bottom - 4)
        UI(Sub() CType(dialog.Controls("cmdOK"), Button).PerformClick())
        Assert.True(WaitFor(Function() Messages.Last() = Recorder.Translation.Lang(984), 10000))
        Assert.True(WaitFor(Function() Not File.Exists(svDir & "/pattern_FP_2.fpd"), 5000))
        ' The refusal leaves the abort flag set, so it is cleared here before later tests run.
        UI(Sub() MainField("bMOdAbortFlag") = False)
        Recorder.GlobVariable.svGLObFilename = ""
        Directory.Delete(svDir, True)
    End Sub

    <Fact>
    Public Sub GetPixelGivesTheColourOfASpotEqualToRGBOfItsParts()
        EditorWith("", 0)
        Thread.Sleep(500)
        Dim pSpot = UI(Function() Main.txtMacroCode.PointToScreen(New Point(Main.txtMacroCode.Width \ 2, Main.txtMacroCode.Height \ 2)))
        Dim cBack = UI(Function() Main.txtMacroCode.BackColor)
        ' The RGB command returns the same number as VB's RGB(); for example R=255, G=255, B=246
        ' gives 255 + 255*256 + 246*65536 = 16187391.
        Dim svColour = Parsed("{{RGB " & cBack.R & "," & cBack.G & "," & cBack.B & "}")
        Assert.Equal(CStr(RGB(cBack.R, cBack.G, cBack.B)), svColour)
        ' A space after the comma is accepted in the GetPixel arguments.
        Assert.Equal(svColour, Parsed("{{GetPixel " & pSpot.X & ", " & pSpot.Y & "}"))
        Xdo("mousemove " & pSpot.X & " " & pSpot.Y)
        ' The coordinates -1,-1 read the pixel under the mouse pointer, which was moved onto the
        ' same spot.
        Assert.Equal(svColour, Parsed("{{GetPixel -1,-1}"))

        ' a missing comma stops the macro
        Parsed("{{GetPixel 5}")
        ' The message at index 548 starts the text, and the abort flag is set until it is cleared
        ' below.
        Assert.StartsWith(Recorder.Translation.Lang(548), Messages.Last())
        Assert.True(CBool(MainField("bMOdAbortFlag")))
        MainField("bMOdAbortFlag") = False
    End Sub

    <Fact>
    Public Sub WaitForScreenChangeAnswers1OnlyWhenTheScreenUnderTheCursorChanged()
        EditorWith("", 0)
        Thread.Sleep(500)
        Dim pSpot = UI(Function() Main.txtMacroCode.PointToScreen(New Point(20, 20)))
        Xdo("mousemove " & pSpot.X & " " & pSpot.Y)
        ' With no PrepareScreenChange first and nothing changing under the cursor, the wait times
        ' out and answers 0.
        Assert.Equal("0", Parsed("{{WaitForScreenChange 5,15,3}"))

        ' {{PrepareScreenChange} keeps the screen of now for the next wait
        Assert.False(UI(Function() Replay("{{PrepareScreenChange}")))
        ' Repainting the editor red changes the area under the cursor after the screen was
        ' captured.
        UI(Sub() Main.txtMacroCode.BackColor = Color.Red)
        Thread.Sleep(500)
        Assert.Equal("1", Parsed("{{WaitForScreenChange 5,15,1}"))
        ' The editor's background colour is put back so later tests see the usual colour.
        UI(Sub() Main.txtMacroCode.BackColor = ColorTranslator.FromOle(&HF6FFFF))

        ' an abort stops the preparation; alone on a line the wait is refused
        MainField("bMOdAbortFlag") = True
        UI(Function() Replay("{{PrepareScreenChange}"))
        ' While an abort is pending, PrepareScreenChange does not set its flag.
        Assert.False(CBool(MainField("bMOdPrepareScreenChange")))
        MainField("bMOdAbortFlag") = False
        ' Without a preceding preparation the wait is refused as a line of its own: the replay
        ' helper returns True and posts the message at index 594.
        Assert.True(UI(Function() Replay("{{WaitForScreenChange 5,15,1}")))
        Assert.StartsWith(Recorder.Translation.Lang(594), Messages.Last())
    End Sub

    <Fact>
    Public Sub ReadsPastTheScreensEdgeKeepToTheScreen()
        EditorWith("", 0)
        ' A point off the primary screen reads as -1 instead of failing.
        Assert.Equal("-1", Parsed("{{GetPixel 2000,2000}"))
        ' the 15x15 square at the corner runs off the screen
        Dim rScreen = Screen.PrimaryScreen.Bounds
        Xdo("mousemove " & rScreen.Right - 5 & " " & rScreen.Bottom - 4)
        ' The 15x15 square near the corner is cut to the screen, so the wait still runs and
        ' answers 0 both before and after a preparation.
        Assert.Equal("0", Parsed("{{WaitForScreenChange 1,15,2}"))
        Assert.False(UI(Function() Replay("{{PrepareScreenChange}")))
        Assert.Equal("0", Parsed("{{WaitForScreenChange 1,15,1}"))
    End Sub

End Class
