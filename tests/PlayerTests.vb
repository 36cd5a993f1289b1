''' <summary>
''' xUnit tests that drive frmMain by calling its handlers directly through the TestForms helpers.
''' They cover loading SRT and frame-style .sub files by drag and drop into the shared dtblSubs
''' table, rejecting other files, timed playback, seeking with the slider, speed changes and mouse
''' gestures. Each test opens a player with NewPlayer and disposes it through Using. dtblSubs and
''' intCurIndex are module-level state that each test reads or sets, so the tests depend on parallel
''' runs being turned off in TestForms.
''' </summary>
Public Class PlayerTests

    ' The numbering skips 3, and the last gap, 1.8 s to 3.2 s, ends on a lower millisecond part.
    Private ReadOnly Srt As String() = {"1", "00:00:00,000 --> 00:00:01,000", "Zero", "",
                                        "2", "00:00:01,000 --> 00:00:01,800", "One", "second line", "",
                                        "4", "00:00:03,200 --> 00:00:04,500", "Two"}

    ''' <summary>
    ''' Reads the cell as a DateTime and returns the milliseconds since midnight, so an End of
    ''' 00:00:01,800 gives 1800.
    ''' </summary>
    Private Function Ms(ByVal row As Integer, ByVal column As String) As Double
        Return CDate(dtblSubs.Rows(row)(column)).TimeOfDay.TotalMilliseconds
    End Function

    <Fact>
    Public Sub DroppedSrtIsLoaded()
        Using frm As frmMain = NewPlayer()
            ' Only the last extension is dropped from the title, so "movie.en.srt" gives
            ' "movie.en". The row keeps the number written in the file (2), and a two-line cue is
            ' joined with CRLF.
            DropFile(frm, "txtTitles_DragDrop", SubFile("movie.en.srt", Srt))

            Assert.Equal("movie.en", frm.Text)
            Assert.Equal(3, dtblSubs.Rows.Count)
            Assert.Equal(2, dtblSubs.Rows(1)("Idx"))
            Assert.Equal(1000.0, Ms(1, "Start"))
            Assert.Equal(1800.0, Ms(1, "End"))
            Assert.Equal("One" & vbCrLf & "second line", dtblSubs.Rows(1)("Dialog"))
            Assert.Equal(4500.0, Ms(2, "End"))
            ' The slider runs over row positions: 3 rows give a Maximum of 2.
            Assert.Equal(2, frm.trckMain.Maximum)
            Assert.True(frm.btnPlay.Enabled And frm.btnStop.Enabled And frm.trckMain.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub FrameStyleFileIsHandedToSubFileToTable()
        Using frm As frmMain = NewPlayer()
            ' The frame counts match 25 frames a second: 25 gives 1000 ms, 75 gives 3000 ms and
            ' 112 gives 4480 ms.
            DropFile(frm, "txtTitles_DragDrop", SubFile("clip.sub", "{25}{50}One", "{75}{112}Two"))

            Assert.Equal(2, dtblSubs.Rows.Count)
            Assert.Equal(2, dtblSubs.Rows(0)("Idx"))
            Assert.Equal(1000.0, Ms(0, "Start"))
            Assert.Equal("One", dtblSubs.Rows(0)("Dialog"))
            Assert.Equal(3, dtblSubs.Rows(1)("Idx"))
            Assert.Equal(3000.0, Ms(1, "Start"))
            Assert.Equal(4480.0, Ms(1, "End"))
            Assert.Equal("Two", dtblSubs.Rows(1)("Dialog"))
            ' Two rows give a slider Maximum of 1.
            Assert.Equal(1, frm.trckMain.Maximum)
        End Using
    End Sub

    <Fact>
    Public Sub RepeatedIndexIsReportedAndEarlierRowsKept()
        Dim message As String = Nothing
        Using frm As frmMain = NewPlayer()
            ' The answer is registered before the drop because the error box is modal and would
            ' block DropFile. The timer reads the box's private text field through reflection and
            ' then closes it.
            WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                      Sub(f)
                          message = CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                          f.Close()
                      End Sub)
            ' The third cue repeats index 2. The two rows read before it stay, so the slider ends
            ' at 1.
            DropFile(frm, "txtTitles_DragDrop", SubFile("bad.srt", "1", "00:00:01,000 --> 00:00:02,000", "A", "",
                                                        "2", "00:00:03,000 --> 00:00:04,000", "B", "",
                                                        "2", "00:00:05,000 --> 00:00:06,000", "C"))

            Assert.StartsWith("Error Reading the Sub Titles: ", message)
            Assert.Equal(2, dtblSubs.Rows.Count)
            Assert.Equal(1, frm.trckMain.Maximum)
        End Using
    End Sub

    <Fact>
    Public Sub OnlySubTitleFilesAreTakenByDragAndDrop()
        Using frm As frmMain = NewPlayer()
            ' DragEnter offers Copy for a .sub file and None for a .doc file or for data that
            ' holds no file list.
            Assert.Equal(DragDropEffects.Copy, DropFile(frm, "txtTitles_DragEnter", SubFile("clip.sub")).Effect)
            Assert.Equal(DragDropEffects.None, DropFile(frm, "txtTitles_DragEnter", SubFile("notes.doc")).Effect)
            Assert.Equal(DragDropEffects.None, Drag(frm, "txtTitles_DragEnter", New DataObject(frm.txtTitles)).Effect)

            ' A .doc file is ignored even when it holds valid cues, so the default title stays and
            ' Play stays disabled.
            DropFile(frm, "txtTitles_DragDrop", SubFile("notes.doc", Srt))
            Assert.Equal("Sub Title Player", frm.Text)
            Assert.False(frm.btnPlay.Enabled)

            ' A .txt file is accepted and retitles the form even with no cues, leaving 0 rows and
            ' a slider Maximum of 0.
            DropFile(frm, "txtTitles_DragDrop", SubFile("notes.txt", "no sub titles here"))
            Assert.Equal("notes", frm.Text)
            Assert.Equal(0, dtblSubs.Rows.Count)
            Assert.Equal(0, frm.trckMain.Maximum)
        End Using
    End Sub

    <Fact>
    Public Sub PlayShowsEachLineAtItsTimeThenStops()
        Using frm As frmMain = NewPlayer()
            DropFile(frm, "txtTitles_DragDrop", SubFile("movie.srt", Srt))
            Handle(frm, "btnPlay_Click", EventArgs.Empty)
            Assert.False(frm.btnPlay.Enabled)

            WaitFor(Function() frm.txtTitles.Text = "Zero")
            Assert.Equal("0", frm.lblCurIdx.Text)
            Assert.Equal(0, frm.trckMain.Value)
            WaitFor(Function() frm.txtTitles.Text = "One" & vbCrLf & "second line")
            Assert.Equal("1", frm.lblCurIdx.Text)
            ' From 1.8 s to 3.2 s no cue is due, so the text clears before "Two" appears.
            WaitFor(Function() frm.txtTitles.Text = "")
            WaitFor(Function() frm.txtTitles.Text = "Two")
            Assert.Equal("3", frm.lblCurIdx.Text)
            Assert.Equal(2, frm.trckMain.Value)
            ' The label has a fixed hh:mm:ss width, so comparing the strings orders the times
            ' correctly. The label text is passed as the failure message.
            Assert.True(frm.lblCurrentDuration.Text >= "00:00:02", frm.lblCurrentDuration.Text)

            ' After the last cue ends, Play is enabled again and all three timers are stopped.
            WaitFor(Function() frm.btnPlay.Enabled)
            Assert.Equal("", frm.txtTitles.Text)
            Assert.False(frm.objTimer.Enabled Or frm.objClearSub.Enabled Or frm.objNormalTimer.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SliderRestartsPlaybackAtItsRow()
        Using frm As frmMain = NewPlayer()
            DropFile(frm, "txtTitles_DragDrop", SubFile("movie.srt", Srt))
            ' Setting Value and then calling the Scroll handler copies what a user drag does.
            frm.trckMain.Value = 2
            Handle(frm, "trckMain_Scroll", EventArgs.Empty)

            Assert.False(frm.btnPlay.Enabled)
            Assert.Equal("3", frm.lblCurIdx.Text)
            Assert.Equal("00:00:01", frm.lblCurrentDuration.Text)
            ' 1400 ms is the gap from row 1's end (1800 ms) to row 2's start (3200 ms). The label
            ' shows that 1.8 s end truncated to "00:00:01".
            Assert.Equal(1400, frm.objTimer.Interval)
            WaitFor(Function() frm.txtTitles.Text = "Two")
        End Using
    End Sub

    <Fact>
    Public Sub FasterAndSlowerScaleTheDisplayTime()
        Using frm As frmMain = NewPlayer()
            DropFile(frm, "txtTitles_DragDrop", SubFile("movie.srt", Srt))
            ' Setting intCurIndex directly makes the next tick show row 2, whose cue lasts 1300
            ' ms.
            intCurIndex = 2
            Handle(frm, "btnFaster_Click", EventArgs.Empty)
            Handle(frm, "objTimer_Tick", EventArgs.Empty)
            Assert.Equal("Two", frm.txtTitles.Text)
            ' After one Faster the clear timer is 700 ms. After two Slowers it is 1429 ms, which
            ' is longer than the cue's 1300 ms.
            Assert.Equal(700, frm.objClearSub.Interval)

            Handle(frm, "btnSlower_Click", EventArgs.Empty)
            Handle(frm, "btnSlower_Click", EventArgs.Empty)
            Handle(frm, "objTimer_Tick", EventArgs.Empty)
            Assert.Equal(1429, frm.objClearSub.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub RightClickTogglesPlaybackAndLeftDragMovesTheWindow()
        Using frm As frmMain = NewPlayer()
            DropFile(frm, "txtTitles_DragDrop", SubFile("movie.srt", Srt))
            ' A right click on the form starts playback, and a right mouse-down on the slider
            ' stops it.
            Handle(frm, "frmMain_MouseClick", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            Assert.False(frm.btnPlay.Enabled)
            Assert.True(frm.objTimer.Enabled And frm.objNormalTimer.Enabled)

            Handle(frm, "trckMain_MouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            Assert.True(frm.btnPlay.Enabled)
            Assert.False(frm.objTimer.Enabled Or frm.objClearSub.Enabled Or frm.objNormalTimer.Enabled)

            Dim start As Point = frm.Location
            ' A left press at (5,5) and a move to (8,12) shift the window by (3,7).
            Handle(frm, "frmMain_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            Handle(frm, "frmMain_MouseMove", New MouseEventArgs(MouseButtons.Left, 0, 8, 12, 0))
            Assert.Equal(New Point(start.X + 3, start.Y + 7), frm.Location)
        End Using
    End Sub
End Class
