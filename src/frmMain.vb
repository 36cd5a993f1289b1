''' <summary>
''' Plays a subtitle file as timed text in a borderless window. A file the user picks or drops is
''' parsed into the shared DataTable dtblSubs, with one row of Idx, Start, End and Dialog per
''' subtitle. FileToTable reads SRT blocks, and hands off to SubFileToTable for "{start}{end}text"
''' frame lines once it meets a "}". Playback is a chain of one-shot timers over the shared row
''' position intCurIndex: objTimer waits out the gap before a row and shows it, then objClearSub
''' waits out its duration, clears it, advances intCurIndex and starts the next wait, until the rows
''' run out. objNormalTimer drives a seconds clock, the slider jumps to a row, and right-clicks
''' toggle play and stop.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' Clock shown in lblCurrentDuration; set to the previous row's End whenever playback starts a
    ''' row, and moved one second per objNormalTimer tick.
    ''' </summary>
    Private dtCurTime As Date
    ''' <summary>
    ''' Multiplier on how long each subtitle stays shown, where below 1 is faster; it does not scale
    ''' the gaps between subtitles or the clock.
    ''' </summary>
    Private speedFactor As Double = 1
    Private ptDragStart As Point
    ''' <summary>
    ''' Frame rate used to turn frame numbers into times, e.g. frame 250 is 250 * 1000 / 25 = 10000
    ''' ms.
    ''' </summary>
    Private Const framesPerSecond As Double = 25
    Private Enum LineType
        None = 0
        Index = 1
        TimeLine = 2
        Dialog = 3
    End Enum

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ofdMain.Filter = "Sub Title files (*.srt)|*.srt|All Files (*.*)|*.*"
        ofdMain.FileName = String.Empty

        If ofdMain.ShowDialog() = Windows.Forms.DialogResult.OK Then
            strSubFile = ofdMain.FileName
            ' The reset runs first so timers from a previous file stop and intCurIndex returns to
            ' 0 before the table is rebuilt; Play, Stop and the slider are enabled only after
            ' loading.
            Call ResetAllCtrls()
            Call SetPlayerTitle()
            Call LoadSubFile()
            btnPlay.Enabled = True
            btnStop.Enabled = True
            trckMain.Enabled = True
        End If
    End Sub

    Private Sub ResetAllCtrls()
        txtTitles.Text = ""
        trckMain.Value = 0
        lblCurIdx.Text = 0
        lblCurrentDuration.Text = "00:00:00"
        objTimer.Enabled = False
        objClearSub.Enabled = False
        objNormalTimer.Enabled = False

        ' Midnight is the base that every parsed Start and End is measured from.
        dtCurTime = CDate("00:00:00")
        intCurIndex = 0
    End Sub

    Private Sub SetPlayerTitle()
        Dim tempTitle As String
        ' Reverses the path and cuts it at the first separator to keep the file name, e.g.
        ' "subs\movie.en.srt" gives "movie.en.srt".
        tempTitle = StrReverse(Mid(StrReverse(strSubFile), 1, (InStr(StrReverse(strSubFile), IO.Path.DirectorySeparatorChar, CompareMethod.Text) - 1)))
        ' Drops everything from the last dot: "movie.en.srt" has length 12 and its last dot is 4th
        ' from the end, so the first 8 characters, "movie.en", remain.
        tempTitle = Mid(tempTitle, 1, (tempTitle.Length - (InStr(StrReverse(tempTitle), ".", CompareMethod.Text))))
        Me.Text = tempTitle
    End Sub

    Private Sub LoadSubFile()
        Try
            Call CreateDataTable()
        Catch ex As Exception
            MsgBox("Error Creating a the base Template for Database", MsgBoxStyle.Critical)
            Exit Sub
        End Try

        If Not dtblSubs Is Nothing Then
            Try
                Call FileToTable()

            Catch ex As Exception
                MsgBox("Error Reading the Sub Titles: " & ex.Message, MsgBoxStyle.Critical)
                ' FileToTable clears TopMost while its progress window is up and restores it only
                ' on a normal finish, so the error path restores it here.
                Me.TopMost = True
            End Try
        End If

        trckMain.Minimum = 0
        ' The slider counts row positions, e.g. 120 rows give a range of 0 to 119, and no rows give
        ' 0; rows parsed before a read error are kept.
        trckMain.Maximum = Math.Max(dtblSubs.Rows.Count - 1, 0)
    End Sub

    Private Sub CreateDataTable()

        ' The old table is disposed so a reload starts from an empty table with fresh columns.
        If Not dtblSubs Is Nothing Then
            dtblSubs.Dispose()
            dtblSubs = Nothing
        End If
        dtblSubs = New DataTable

        ''''''''''''DEFINING COLUMN PROPERTIES'''''''''''''''
        Dim myColumn As New DataColumn
        ' Both parsers write these columns by position 0 to 3, so this order must match them.
        myColumn.ColumnName = "Idx"
        myColumn.DataType = Type.GetType("System.Int32")
        ' A repeated Idx makes Rows.Add throw, which ends parsing and reaches the message box in
        ' LoadSubFile; rows added before it stay.
        myColumn.Unique = True
        dtblSubs.Columns.Add(myColumn)

        ''''''''''''''''''START DATETIME FIELD''''''''''''''''''''''
        myColumn = New DataColumn
        myColumn.ColumnName = "Start"
        myColumn.DataType = Type.GetType("System.DateTime")
        dtblSubs.Columns.Add(myColumn)

        ''''''''''''''''''END DATETIME FIELD''''''''''''''''''''''
        myColumn = New DataColumn
        myColumn.ColumnName = "End"
        myColumn.DataType = Type.GetType("System.DateTime")
        dtblSubs.Columns.Add(myColumn)

        ''''''''''''''''''DIALOG FIELD''''''''''''''''''''''''''
        myColumn = New DataColumn
        myColumn.ColumnName = "Dialog"
        myColumn.DataType = Type.GetType("System.String")
        ' A dialog longer than 500 characters throws when assigned to a row, which also ends
        ' parsing.
        myColumn.MaxLength = 500
        dtblSubs.Columns.Add(myColumn)

    End Sub

    Private Sub FileToTable()
        Dim strLine As String
        Dim strTimeLine As String
        Dim dataline As DataRow
        Dim curLineType As LineType
        Dim Idx As Integer
        Dim EndDT, StartDT As Date
        Dim dialog As String

        If strSubFile Is String.Empty Or strSubFile Is Nothing Then
            Throw New InvalidOperationException("Sub File is Nothing or Blank")
        End If

        Using objFile As New IO.StreamReader(strSubFile), objForm As New frmProgress
            objForm.prgBar.MarqueeAnimationSpeed = 50

            ' The main window goes behind and loses TopMost so the TopMost progress window stays
            ' in front; it comes back to the front only after the loop.
            Me.SendToBack()
            Me.TopMost = False

            objForm.TopMost = True
            objForm.StartPosition = FormStartPosition.CenterScreen
            objForm.Show(Me)
            Call ApplyTheme(objForm)

            objForm.BringToFront()
            While Not (objFile.EndOfStream)
                curLineType = LineType.None

                strLine = objFile.ReadLine()
                ' A "}" anywhere marks the frame-based format: this reader and the progress window
                ' are closed, and SubFileToTable rereads the file from its start, adding to any
                ' rows this loop already made.
                If InStr(strLine, "}") <> 0 Then
                    objFile.Close()
                    objFile.Dispose()
                    objForm.Close()
                    objForm.Dispose()
                    'end of conversion
                    Call SubFileToTable()
                    Exit Sub
                End If

                Try
                    ' Implicit conversion of the line to an integer; a line that is not a number
                    ' throws and is skipped, so the loop moves on line by line until it finds an
                    ' index.
                    Idx = strLine
                    curLineType = LineType.Index
                Catch ex As Exception
                    Continue While
                End Try

                strTimeLine = objFile.ReadLine()
                If InStr(strTimeLine, "-->") <> 0 Then
                    ' Comma decimals become dots so CDate can read milliseconds, e.g.
                    ' "00:00:05,800" becomes "00:00:05.800"; the text before "-->" is Start and
                    ' the text after it is End. Without "-->" both stay at midnight.
                    strTimeLine = strTimeLine.Replace(",", ".")
                    StartDT = CDate(Trim(Mid(strTimeLine, 1, InStr(strTimeLine, "-->", CompareMethod.Text) - 1)))
                    EndDT = CDate(Trim(Mid(strTimeLine, InStr(strTimeLine, "-->") + 3)))
                    curLineType = LineType.TimeLine
                End If

                ' The test looks at strLine, which still holds the index line on entry; each line
                ' read is appended with a CRLF, and at the end of the stream ReadLine returns
                ' Nothing, which ends the loop.
                Do While (strLine IsNot vbCrLf And strLine IsNot String.Empty And strLine IsNot Nothing)
                    strLine = objFile.ReadLine()
                    dialog = dialog & strLine & vbCrLf
                Loop

                ' DoEvents keeps the progress marquee moving while the read runs on the UI thread.
                Application.DoEvents()
                dataline = dtblSubs.NewRow()
                dataline(0) = Idx    '"Idx"
                dataline(1) = StartDT    '"Start"
                dataline(2) = EndDT  '"End"
                dataline(3) = dialog.Trim()    '"Dialog"
                dtblSubs.Rows.Add(dataline)
                ' The values are cleared so a block with no time line does not reuse the previous
                ' block's times or text.
                Idx = 0
                StartDT = Nothing
                EndDT = Nothing
                dialog = String.Empty
                dtblSubs.AcceptChanges()
            End While
            objForm.Dispose()
            Me.BringToFront()
            Me.TopMost = True
        End Using
    End Sub

    Private Sub SubFileToTable()

        Dim strLine As String
        Dim dataline As DataRow
        Dim curLineType As LineType
        Dim EndDT, StartDT As Date
        Dim dialog As String = String.Empty
        Dim intEndLength As Integer
        Dim intIdx As Integer

        Using objFile As New IO.StreamReader(strSubFile), objForm As New frmProgress
            ' Rows here are numbered from 2, one per line read, not taken from the file.
            Dim idx As Integer = 2
            objForm.prgBar.MarqueeAnimationSpeed = 50

            Me.SendToBack()
            Me.TopMost = False

            objForm.TopMost = True
            objForm.StartPosition = FormStartPosition.CenterScreen
            objForm.Show(Me)
            Call ApplyTheme(objForm)

            objForm.BringToFront()

            ' Each pass reads and parses one line.
            While Not (objFile.EndOfStream)
                curLineType = LineType.None

                strLine = objFile.ReadLine()
                If InStr(strLine, "}") <> 0 Then
                    ' Frame numbers become milliseconds at framesPerSecond, added to midnight, giving
                    ' Start and End as times of day.
                    StartDT = StartDT.AddMilliseconds(CInt(Trim(Mid(strLine, 2, InStr(strLine, "}", CompareMethod.Text) - 2))) * 1000 / framesPerSecond)
                    ' Reading skips the "}" and the "{" after it: for "{250}{375}Hello" the first
                    ' "}" is at 5, so reading starts at 7 with "375}Hello". The end frame is the 3
                    ' characters before its "}", and 375 frames give 15000 ms. The text from
                    ' position 5 on, "Hello", is the dialog.
                    intIdx = InStr(strLine, "}") + 2
                    Dim newtemp As String = Mid(strLine, intIdx)
                    intEndLength = InStr(newtemp, "}") - 1

                    EndDT = EndDT.AddMilliseconds(Trim(Mid(newtemp, 1, intEndLength)) * 1000 / framesPerSecond)
                    newtemp = Mid(newtemp, intEndLength + 2)
                    dialog = newtemp
                    curLineType = LineType.TimeLine
                End If

                Application.DoEvents()
                ' A row is added for every line read, so a line without "}" gives a row with
                ' midnight times and an empty dialog.
                dataline = dtblSubs.NewRow()
                dataline(0) = idx  '"Idx"
                dataline(1) = StartDT    '"Start"
                dataline(2) = EndDT  '"End"
                dataline(3) = dialog.Trim()   '"Dialog"
                dtblSubs.Rows.Add(dataline)
                idx += 1
                StartDT = Nothing
                EndDT = Nothing
                dialog = String.Empty
                dtblSubs.AcceptChanges()
            End While
            objForm.Dispose()
            Me.BringToFront()
            Me.TopMost = True
        End Using
    End Sub

    Private Sub btnPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlay.Click
        btnPlay.Enabled = False

        Call StartPlayingSubtitles()
    End Sub

    Private Sub btnStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStop.Click
        btnPlay.Enabled = True
        Call StopPlayingSubtitles()
    End Sub

    Private Sub StartPlayingSubtitles()
        Dim secs, millisecs As Integer
        Dim dtStart, dtInterval As Date

        ' Past the last row, playback stops and Play is enabled again; this is how the timer chain
        ' ends.
        If intCurIndex >= dtblSubs.Rows.Count Then
            btnPlay.Enabled = True

            Call StopPlayingSubtitles()
            Exit Sub
        End If

        dtStart = CDate(dtblSubs.Rows(intCurIndex)("Start"))

        ' The wait before a row is measured from the previous row's End, or from midnight for the
        ' first row, and the clock starts from that same point.
        If intCurIndex = 0 Then
            dtInterval = CDate("12:00:00 AM")
        Else
            dtInterval = CDate(dtblSubs.Rows(intCurIndex - 1)("End"))
        End If
        dtCurTime = dtInterval

        secs = DateDiff(DateInterval.Second, dtInterval.AddMilliseconds(-dtInterval.Millisecond), dtStart)
        ' Whole seconds are counted from the previous End's whole second, and the millisecond parts
        ' correct them, e.g. End 00:00:05.800 to Start 00:00:07.200 gives 2000 - 600 = 1400 ms.
        millisecs = dtStart.Millisecond - dtInterval.Millisecond
        ' A Start equal to the previous End gives 0 whole seconds, which becomes 1 and so a 1000
        ' ms wait. Since millisecs is at least -999, this keeps the interval at 1 ms or more.
        If secs = 0 Then secs = 1
        lblCurrentDuration.Text = dtInterval.ToString("HH:mm:ss")
        ' Shows Idx less one, e.g. an SRT row with Idx 1 displays 0.
        lblCurIdx.Text = dtblSubs.Rows(intCurIndex)("Idx") - 1
        trckMain.Value = intCurIndex
        ' objTimer acts once: its Tick stops it, shows the row's dialog and starts objClearSub.
        objTimer.Interval = secs * 1000 + millisecs
        objTimer.Enabled = True
        objTimer.Start()

        objNormalTimer.Enabled = True
        objNormalTimer.Interval = 1000
        objNormalTimer.Start()

    End Sub

    Private Sub StopPlayingSubtitles()

        objTimer.Stop()
        objTimer.Enabled = False

        objClearSub.Stop()
        objClearSub.Enabled = False

        objNormalTimer.Stop()
        objNormalTimer.Enabled = False
    End Sub

    Private Function GetSubtitleInterval(ByVal sbtForTime As Integer) As Integer
        Dim lineArr() As DataRow
        Dim interval As Integer = 0

        ' The row is looked up by its Idx value, not its position; with no match the function
        ' returns 0 and leaves strCurSubTitle and intCurIndex unchanged.
        lineArr = dtblSubs.Select("Idx = " & sbtForTime)
        If lineArr.Length = 0 Then Return 0
        interval = lineArr(0)("End") - lineArr(0)("Start")
        strCurSubTitle = lineArr(0)("Dialog")
        intCurIndex = lineArr(0)("Idx")
        Return interval
    End Function

    Private Sub objTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objTimer.Tick
        Dim secs As Double
        Dim dtStart, dtEnd As Date

        ' The timer is stopped first so the wait does not repeat while the row is shown.
        objTimer.Stop()
        objTimer.Enabled = False
        txtTitles.Text = dtblSubs.Rows(intCurIndex)("Dialog")

        dtStart = CDate(dtblSubs.Rows(intCurIndex)("Start"))
        dtEnd = CDate(dtblSubs.Rows(intCurIndex)("End"))
        ' Duration in whole seconds, at least 1, then scaled by speedFactor, e.g. Start
        ' 00:00:10.000 to End 00:00:12.400 is 2 s, which is 2000 ms at speed 1 and 1400 ms after
        ' one Faster click.
        secs = DateDiff(DateInterval.Second, dtStart, dtEnd)
        If secs = 0 Then secs = 1
        objClearSub.Interval = secs * 1000 * speedFactor
        objClearSub.Enabled = True
        objClearSub.Start()
    End Sub

    Private Sub objClearSub_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objClearSub.Tick
        objClearSub.Stop()
        objClearSub.Enabled = False
        txtTitles.Text = ""
        ' Advancing and then calling StartPlayingSubtitles schedules the next row, so each clear
        ' step starts the next wait.
        intCurIndex += 1
        Call StartPlayingSubtitles()
    End Sub

    Private Sub trckMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles trckMain.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click on the slider toggles playback just as a right-click on the form does.
            frmMain_MouseClick(sender, e)
        End If
    End Sub

    Private Sub trckMain_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles trckMain.Scroll
        Dim hr, mins, secs As Integer
        Dim dtStart, dtEnd As Date

        dtEnd = CDate("12:00:00 AM")
        ' The slider value is a row position, as intCurIndex is; timers are stopped before the
        ' restart so a pending tick for the old row cannot fire.
        intCurIndex = trckMain.Value
        btnPlay.Enabled = False
        Call StopPlayingSubtitles()
        Call StartPlayingSubtitles()

        dtStart = CDate(dtblSubs.Rows(intCurIndex)("Start"))
        hr = DateDiff(DateInterval.Hour, dtStart, dtEnd)
        mins = DateDiff(DateInterval.Minute, dtStart, dtEnd)
        secs = DateDiff(DateInterval.Second, dtStart, dtEnd)

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        objTimer.Stop()
        objTimer.Enabled = False

        objClearSub.Stop()
        objClearSub.Enabled = False

        objNormalTimer.Stop()
        objNormalTimer.Enabled = False

        ' End terminates the whole application once the form is closed.
        Close()
        End
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call ApplyTheme(Me)
    End Sub

    Private Sub frmMain_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If btnPlay.Enabled Then
                ' Play is enabled only while stopped, so a right-click starts playback when
                ' stopped and stops it while playing.
                btnPlay_Click(sender, e)
            ElseIf btnStop.Enabled Then
                btnStop_Click(sender, e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form has no border, so a left-drag on its surface moves the window by the cursor's
    ''' move from where the button went down.
    ''' </summary>
    Private Sub frmMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Top += e.Y - ptDragStart.Y
            Me.Left += e.X - ptDragStart.X
        End If
    End Sub

    Private Sub frmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Client coordinates of the press; MouseMove measures each move against this point.
        ptDragStart = e.Location
    End Sub

    Private Sub objNormalTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objNormalTimer.Tick
        ' Adds a whole second per tick, whatever speedFactor is.
        dtCurTime = DateAdd(DateInterval.Second, 1, dtCurTime)
        lblCurrentDuration.Text = dtCurTime.ToString("HH:mm:ss")
    End Sub

    Private Sub btnFaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFaster.Click
        ' Each click cuts display time by 30%, e.g. 2000 ms becomes 1400 ms; one Faster and one
        ' Slower click cancel out.
        speedFactor = speedFactor * 0.7
    End Sub

    Private Sub btnSlower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSlower.Click
        speedFactor = speedFactor / 0.7
    End Sub

    Private Sub btnOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        Dim frmOpt As frmOptions
        frmOpt = New frmOptions
        frmOpt.ShowDialog(Me)
        ' The theme is applied again once the modal options dialog has closed.
        Call ApplyTheme(Me)
    End Sub

    Private Sub txtTitles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtTitles.DragDrop
        Dim filePaths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
        ' Only the first dropped file is used, and the extension test is case-sensitive, so ".SRT"
        ' is ignored.
        Dim fi As New IO.FileInfo(filePaths(0))

        If fi.Extension = ".srt" Or fi.Extension = ".sub" Or fi.Extension = ".txt" Then

            e.Effect = DragDropEffects.Copy
            strSubFile = filePaths(0)
            Call ResetAllCtrls()
            Call SetPlayerTitle()
            Call LoadSubFile()
            btnPlay.Enabled = True
            btnStop.Enabled = True
            trckMain.Enabled = True

        End If

    End Sub

    Private Sub txtTitles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles txtTitles.DragEnter
        Dim filePaths As String()
        Dim fi As IO.FileInfo

        If e.Data.GetDataPresent(DataFormats.FileDrop, False) Then
            filePaths = CType(e.Data.GetData(DataFormats.FileDrop), String())
            fi = New IO.FileInfo(filePaths(0))

            ' When file data is present but the extension does not match, Effect is left as the
            ' drag set it.
            If fi.Extension = ".srt" Or fi.Extension = ".sub" Or fi.Extension = ".txt" Then
                e.Effect = DragDropEffects.Copy
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub txtTitles_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTitles.DragLeave

    End Sub

    Private Sub txtTitles_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTitles.MouseDown
        ' Pressing the mouse in the text box starts a drag that carries the text box itself as its
        ' data.
        txtTitles.DoDragDrop(txtTitles, DragDropEffects.Copy)
    End Sub
End Class
