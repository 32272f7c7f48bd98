''' <summary>
''' One test for each job of the program, through Form1 as Sub Main starts it.
''' </summary>
Public Class JobTests
    Inherits ProgramTest

    ''' <summary>
    ''' Starts xlogo before the form opens so the window list has a known row, then checks that each
    ''' count label agrees with its list and that the selection summary starts at zero because
    ''' nothing is ticked yet.
    ''' </summary>
    <Fact>
    Public Sub Start_OpensTheMainWindowWithBothListsCounted()
        StartProgram("xlogo")
        Dim f As Form1 = OpenForm1()
        ' WaitForItem keeps pressing the refresh button until a row shows xlogo in column 1, the
        ' title column.
        WaitForItem(f, f.lvWindow, 1, "xlogo")
        Assert.Equal(f.lvWindow.Items.Count & " Window(s)", f.lblNumWin.Text)
        Assert.True(f.lvProcess.Items.Count > 0)
        Assert.Equal(f.lvProcess.Items.Count & " Process(es)", f.lblNumProc.Text)
        Assert.Equal("0 Process(es) and 0 Window(s) Selected", f.Label1.Text)
    End Sub

    ''' <summary>
    ''' Covers the time box: leaving it rewrites a valid time as HH:MM:SS, a bad time brings a Parse
    ''' Error box and stays as typed, the spin bars leave bad text alone, and spinning never goes
    ''' below zero.
    ''' </summary>
    <Fact>
    Public Sub TimeEntry_RewritesOnLeavingRefusesBadTextAndSpinsNeverBelowZero()
        Dim f As Form1 = OpenForm1()
        ' "5:07" is read as minutes and seconds, so leaving the box pads it to 00:05:07.
        f.txtTime.Text = "5:07"
        LeaveTimeBox(f)
        Assert.Equal("00:05:07", f.txtTime.Text)
        f.txtTime.Text = "75:00"
        ' In the two-part form the minutes must be under 60, so 75:00 is refused; AnswerDialog
        ' closes the message box and returns its title.
        Assert.Equal("Parse Error", AnswerDialog(Sub() LeaveTimeBox(f)))
        Assert.Equal("75:00", f.txtTime.Text)
        f.txtTime.Text = "abc"
        Try
            ' With the text unreadable, a step on any of the three bars changes nothing.
            For Each spin As ScrollBar In {f.scrollHour, f.scrollMin, f.scrollSec}
                CallPrivate(spin, "OnScroll", New ScrollEventArgs(ScrollEventType.SmallDecrement, 0))
                Assert.Equal("abc", f.txtTime.Text)
            Next
        Finally
            ' A bad time left in the box would bring Parse Error when the form closes.
            f.txtTime.Text = "00:00:00"
        End Try

        ' A SmallDecrement adds one unit to its part and a SmallIncrement takes one away. Starting
        ' from the 00:00:00 set in the Finally block, the three decrements build 01:01:01 and the
        ' three increments bring it back to 00:00:00. A last hour increment at zero leaves it
        ' there.
        Dim steps = {Tuple.Create(f.scrollHour, ScrollEventType.SmallDecrement, "01:00:00"),
                     Tuple.Create(f.scrollMin, ScrollEventType.SmallDecrement, "01:01:00"),
                     Tuple.Create(f.scrollSec, ScrollEventType.SmallDecrement, "01:01:01"),
                     Tuple.Create(f.scrollHour, ScrollEventType.SmallIncrement, "00:01:01"),
                     Tuple.Create(f.scrollMin, ScrollEventType.SmallIncrement, "00:00:01"),
                     Tuple.Create(f.scrollSec, ScrollEventType.SmallIncrement, "00:00:00"),
                     Tuple.Create(f.scrollHour, ScrollEventType.SmallIncrement, "00:00:00")}
        For Each s In steps
            ' OnScroll is protected, so CallPrivate raises the Scroll event as a click on the
            ' bar's arrow would.
            CallPrivate(s.Item1, "OnScroll", New ScrollEventArgs(s.Item2, 0))
            Assert.Equal(s.Item3, f.txtTime.Text)
        Next
    End Sub

    ''' <summary>
    ''' Checks that a bad time does not start the countdown. A good time locks the inputs and shows
    ''' Stop on both the button and the tray menu, and the tray menu's Start/Stop item undoes all of
    ''' it.
    ''' </summary>
    <Fact>
    Public Sub StartStop_RefusesABadTimeCountsDownAndStopsFromTheTrayMenu()
        Dim f As Form1 = OpenForm1()
        f.txtTime.Text = "abc"
        ' The click only raises a Parse Error box; Timer1 stays off.
        Assert.Equal("Parse Error", AnswerDialog(Sub() f.runButton.PerformClick()))
        Assert.False(f.Timer1.Enabled)

        f.txtTime.Text = "00:00:30"
        f.runButton.PerformClick()
        Assert.Equal("Stop", f.runButton.Text)
        Assert.Equal("Stop", f.cmNotify.MenuItems(0).Text)
        Assert.True(f.txtTime.ReadOnly)
        ' The values are joined with Or, so this holds only when every one of these controls is
        ' disabled.
        Assert.False(f.panelSystem.Enabled Or f.scrollHour.Enabled Or f.chkKillProcess.Enabled Or f.butRefreshProc.Enabled Or f.butAppSelectNone.Enabled)
        Assert.Equal(SystemColors.InactiveBorder, f.lvWindow.BackColor)
        ' Waits up to three seconds for the first one-second tick.
        Assert.True(PumpUntil(Function() f.txtTime.Text = "00:00:29", 3000))
        ' The bar shows the share of the starting time still left: 29 of 30 seconds is about 96.7
        ' percent, shown as 97.
        Assert.Equal(97, f.ProgressBar1.Value)
        Assert.Equal("Timed Shutdown - Running [00:00:29]", f.NotifyIcon1.Text)

        f.muStartStop.PerformClick()
        Assert.False(f.Timer1.Enabled)
        Assert.Equal("Start", f.runButton.Text)
        Assert.Equal("Start", f.cmNotify.MenuItems(0).Text)
        Assert.False(f.txtTime.ReadOnly)
        ' The values are joined with And, so every control has to be enabled again.
        Assert.True(f.panelSystem.Enabled And f.scrollHour.Enabled And f.chkKillProcess.Enabled And f.butRefreshProc.Enabled And f.butAppSelectNone.Enabled)
        Assert.Equal("Timed Shutdown - Stopped", f.NotifyIcon1.Text)
    End Sub

    ''' <summary>
    ''' A single timeout run ends a ticked window and a ticked process and turns the screen saver
    ''' on. It also leaves both lists without the ended rows.
    ''' </summary>
    <Fact>
    Public Sub TimeOut_ClosesTheTickedWindowKillsTheTickedProcessStartsTheScreenSaverAndRebuildsTheLists()
        ' The saver is forced off first, so only the program can have turned it on.
        ResetScreenSaver()
        Dim logo As Process = StartProgram("xlogo")
        Dim target As Process = StartTarget()
        Dim f As Form1 = OpenForm1()
        ' Close on timeout is unticked so the form is still there to inspect after the timeout.
        f.chkCloseOnTimeout.Checked = False
        ' With kill ticked, the ticked process is killed rather than closed, as the exit code
        ' below shows.
        f.chkKillProcess.Checked = True
        WaitForItem(f, f.lvWindow, 1, "xlogo").Checked = True
        WaitForItem(f, f.lvProcess, 1, target.Id.ToString).Checked = True
        ' A ticked process that exits during the countdown is passed over.
        Dim gone As Process = StartTarget()
        WaitForItem(f, f.lvProcess, 1, gone.Id.ToString).Checked = True
        gone.Kill()
        ' Waiting for the exit makes sure the row is stale before the countdown starts.
        gone.WaitForExit()
        ' A bare number is seconds, so the run times out on its first tick.
        f.txtTime.Text = "1"
        f.runButton.PerformClick()

        Assert.True(PumpUntil(Function() Not f.Timer1.Enabled AndAlso logo.HasExited AndAlso target.HasExited))
        ' 128 plus signal 9 is the exit code of a process ended by SIGKILL, which marks a kill
        ' rather than a close.
        Assert.Equal(128 + 9, target.ExitCode)
        ' The screen saver box is left as the form opened it, and the saver ends up on.
        Assert.True(ScreenSaverOn())
        Assert.Equal("Start", f.runButton.Text)
        ' The lists are rebuilt after the timeout, so the rows of ended windows and processes go
        ' away; the window row may take a while to leave.
        Assert.True(PumpUntil(Function() FindItem(f.lvWindow, 1, "xlogo") Is Nothing))
        Assert.Null(FindItem(f.lvProcess, 1, target.Id.ToString))
    End Sub

    ''' <summary>
    ''' Typing CONFIRM opens up the system actions, and picking Restart with Force makes the timeout
    ''' ask for a forced restart.
    ''' </summary>
    <Fact>
    Public Sub TimeOut_RequestsTheChosenSystemActionWithTheShutdownPrivilege()
        Dim f As Form1 = OpenForm1()
        f.chkCloseOnTimeout.Checked = False
        ' Both side effects are unticked so the run does only the system action.
        f.chkActivateScreenSaver.Checked = False
        f.txtConfirm.Text = "CONFIRM"
        f.radRestart.Checked = True
        f.chkForce.Checked = True
        f.txtTime.Text = "1"
        ' Standard error is redirected while the run starts and times out. The asserted line names
        ' the restart, the force-if-hung flag and the enabled shutdown privilege.
        Dim said As String = StandardErrorOf(Sub()
                                                 f.runButton.PerformClick()
                                                 PumpUntil(Function() Not f.Timer1.Enabled)
                                             End Sub)
        Assert.Contains("ExitWindowsEx: restart, force-if-hung, shutdown privilege enabled", said)
    End Sub

    ''' <summary>
    ''' Checks the Applications list: only titled top-level windows, the column layout, sorting by
    ''' tick and by title in both directions, and Select None.
    ''' </summary>
    <Fact>
    Public Sub Applications_ListsTitledTopLevelWindowsTicksSelectsNoneAndSorts()
        StartProgram("xlogo")
        Dim f As Form1 = OpenForm1()
        Dim logo As ListViewItem = WaitForItem(f, f.lvWindow, 1, "xlogo")
        ' The form's own window, titled Timed Shutdown, is listed too.
        WaitForItem(f, f.lvWindow, 1, "Timed Shutdown")
        ' Column 0 holds only the tick and so has empty text; after it come the title xlogo and
        ' then XLogo.
        Assert.Equal({"", "xlogo", "XLogo"}, logo.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))
        Assert.DoesNotContain("", Texts(f.lvWindow, 1))
        logo.Checked = True

        ' Sorting on column 0 puts ticked rows first, and only xlogo is ticked.
        CallPrivate(f.lvWindow, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Same(logo, f.lvWindow.Items(0))
        CallPrivate(f.lvWindow, "OnColumnClick", New ColumnClickEventArgs(1))
        Dim titles As String() = Texts(f.lvWindow, 1)
        ' The first click on the title column sorts it in current-culture order; the second click
        ' reverses that order.
        Assert.Equal(titles.OrderBy(Function(t) t, StringComparer.CurrentCulture), titles)
        CallPrivate(f.lvWindow, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal(titles.Reverse(), Texts(f.lvWindow, 1))

        ' Select None unticks every row.
        f.butAppSelectNone.PerformClick()
        Assert.Empty(f.lvWindow.CheckedItems)
    End Sub

    ''' <summary>
    ''' Repeats the checks for the Processes list, where the PID column must sort as a number: as
    ''' text, 10 would come before 9.
    ''' </summary>
    <Fact>
    Public Sub Processes_ListsReadableProcessesTicksSelectsNoneAndSortsThePidAsANumber()
        Dim target As Process = StartTarget()
        Dim f As Form1 = OpenForm1()
        f.TabControl1.SelectedTab = f.Processes
        Dim item As ListViewItem = WaitForItem(f, f.lvProcess, 1, target.Id.ToString)
        ' After the empty tick column come the PID and then tsdtarget twice, the name the copied
        ' sleep runs under.
        Assert.Equal({"", target.Id.ToString, "tsdtarget", "tsdtarget"}, item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))
        item.Checked = True

        CallPrivate(f.lvProcess, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Same(item, f.lvProcess.Items(0))
        CallPrivate(f.lvProcess, "OnColumnClick", New ColumnClickEventArgs(1))
        ' The PIDs are parsed back to integers so the order check is numeric.
        Dim pids As Integer() = Texts(f.lvProcess, 1).Select(AddressOf Integer.Parse).ToArray()
        Assert.Equal(pids.OrderBy(Function(p) p), pids)
        CallPrivate(f.lvProcess, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal(pids.Reverse(), Texts(f.lvProcess, 1).Select(AddressOf Integer.Parse))
        ' Column 2 holds the name and sorts as text.
        CallPrivate(f.lvProcess, "OnColumnClick", New ColumnClickEventArgs(2))
        Dim names As String() = Texts(f.lvProcess, 2)
        Assert.Equal(names.OrderBy(Function(n) n, StringComparer.CurrentCulture), names)

        f.butProcessSelectNone.PerformClick()
        Assert.Empty(f.lvProcess.CheckedItems)
    End Sub

    ''' <summary>
    ''' A refresh builds new row objects for both lists, yet the ticked window and process come back
    ''' ticked.
    ''' </summary>
    <Fact>
    Public Sub RefreshLists_RebuildsBothListsAndKeepsTheTicksByHandleAndPid()
        Dim logo As ListViewItem = Nothing
        Dim proc As ListViewItem = Nothing
        Dim f As Form1 = OpenForm1ListingLogoAndTarget(logo, proc)
        logo.Checked = True
        proc.Checked = True
        f.butRefreshProc.PerformClick()

        Dim newLogo As ListViewItem = FindItem(f.lvWindow, 1, "xlogo")
        ' The process row is found again by its PID text.
        Dim newProc As ListViewItem = FindItem(f.lvProcess, 1, proc.SubItems(1).Text)
        Assert.NotSame(logo, newLogo)
        Assert.NotSame(proc, newProc)
        Assert.True(newLogo.Checked And newProc.Checked)
        ' The summary is recounted from the restored ticks.
        Assert.Equal("1 Process(es) and 1 Window(s) Selected", f.Label1.Text)
        ' The refresh button is usable again once the rebuild ends.
        Assert.True(f.butRefreshProc.Enabled)
    End Sub

    ''' <summary>
    ''' While Dynamic Update is unticked, a new window leaves the list as it was. Once it is ticked,
    ''' a window being created or destroyed rebuilds the list.
    ''' </summary>
    <Fact>
    Public Sub DynamicUpdate_RefreshesWhenAWindowIsCreatedOrDestroyedOnlyWhileTicked()
        Dim f As Form1 = OpenForm1()
        f.chkDynamicUpdateList.Checked = False
        Dim logo As Process = StartProgram("xlogo")
        ' A second and a half passes without a refresh, and xlogo must still be missing.
        Pump(1500)
        Assert.Null(FindItem(f.lvWindow, 1, "xlogo"))

        f.chkDynamicUpdateList.Checked = True
        Dim eyes As Process = StartProgram("xeyes")
        Assert.True(PumpUntil(Function() FindItem(f.lvWindow, 1, "xeyes") IsNot Nothing))
        ' The rebuild brought in xlogo as well, because the whole list is read again.
        Assert.NotNull(FindItem(f.lvWindow, 1, "xlogo"))
        eyes.Kill()
        ' Killing xeyes destroys its window, which rebuilds the list without it.
        Assert.True(PumpUntil(Function() FindItem(f.lvWindow, 1, "xeyes") Is Nothing))
    End Sub

    ''' <summary>
    ''' The system actions stay disabled until the confirm box holds exactly "confirm", in any case.
    ''' Any other text, even one that starts with it, disables them again and sets None.
    ''' </summary>
    <Fact>
    Public Sub SystemTab_ConfirmInAnyCaseEnablesTheActionsAndOtherTextGoesBackToNoAction()
        Dim f As Form1 = OpenForm1()
        Dim actions As Control() = {f.radLogoff, f.radRestart, f.radShutdown, f.chkForce}
        Assert.All(actions, Sub(c) Assert.False(c.Enabled))
        f.txtConfirm.Text = "coNFirm"
        Assert.All(actions, Sub(c) Assert.True(c.Enabled))
        f.radShutdown.Checked = True
        f.txtConfirm.Text = "confirmed"
        Assert.All(actions, Sub(c) Assert.False(c.Enabled))
        ' Shutdown was picked before the text changed, yet None is back.
        Assert.True(f.radNone.Checked)
    End Sub

    ''' <summary>
    ''' The summary follows each tick and the chosen system action. While the countdown runs, ticks
    ''' and selection are refused, so the summary stays the same.
    ''' </summary>
    <Fact>
    Public Sub Summary_FollowsTicksAndTheSystemActionAndFreezesWhileRunning()
        Dim logo As ListViewItem = Nothing
        Dim proc As ListViewItem = Nothing
        Dim f As Form1 = OpenForm1ListingLogoAndTarget(logo, proc)
        logo.Checked = True
        Assert.Equal("0 Process(es) and 1 Window(s) Selected", f.Label1.Text)
        proc.Checked = True
        Assert.Equal("1 Process(es) and 1 Window(s) Selected", f.Label1.Text)
        f.txtConfirm.Text = "CONFIRM"
        f.radLogoff.Checked = True
        ' The system action follows the counts after two spaces.
        Assert.Equal("1 Process(es) and 1 Window(s) Selected  System: Log Off", f.Label1.Text)

        f.txtTime.Text = "00:10:00"
        ' Ten minutes is long enough that the countdown cannot end during the test.
        f.runButton.PerformClick()
        logo.Checked = False
        proc.Checked = False
        logo.Selected = True
        ' Unticking during the run is undone and the selection is cleared, so the list stays as it
        ' was when the run started.
        Assert.True(logo.Checked And proc.Checked)
        Assert.Empty(f.lvWindow.SelectedItems)
        Assert.Equal("1 Process(es) and 1 Window(s) Selected  System: Log Off", f.Label1.Text)
        ' Stops the countdown before the test ends.
        f.runButton.PerformClick()
    End Sub

    ''' <summary>
    ''' Runs the built program with arguments, as its users do. It must tick what the options name,
    ''' count down, kill, leave the saver off and exit by itself.
    ''' </summary>
    <Fact>
    Public Sub CommandLine_TheStartedProgramTicksCountsDownEndsWhatItMatchedAndClosesItself()
        ResetScreenSaver()
        Dim logo As Process = StartProgram("xlogo")
        Dim eyes As Process = StartProgram("xeyes")
        Dim target As Process = StartTarget()
        ' Gives the windows time to appear before the program lists them.
        Pump(1000)
        ' Options start with - or /, and the run still ends, so the bad -time abc does not stop
        ' it. -app XLOGO must tick the xlogo window though the case differs, while xeyes must
        ' stay. -killon makes the process end by kill, -screensaveroff keeps the saver off, -start
        ' begins at once, and the trailing -proc has no value.
        Dim program As Process = RunProgram("-time abc /time 0:01 -killon -screensaveroff -app XLOGO /proc tsdtarget -start -proc")
        Assert.True(program.WaitForExit(30000), "the program did not close itself")
        Assert.True(logo.WaitForExit(5000))
        Assert.False(eyes.HasExited)
        Assert.True(target.WaitForExit(5000))
        ' The exit code shows the target was killed, not closed.
        Assert.Equal(128 + 9, target.ExitCode)
        Assert.False(ScreenSaverOn())
    End Sub

    ''' <summary>
    ''' The About box shows its labels, grows by 220 pixels while the history shows and shrinks
    ''' back. frmAbout.DefInstance stays the same form until that form is closed.
    ''' </summary>
    <Fact>
    Public Sub About_ShowsTitleVersionAndDescriptionTogglesTheHistoryAndKeepsOneDefaultForm()
        Dim f As Form1 = OpenForm1()
        Dim seen As New List(Of String)
        Dim heights As New List(Of Integer)
        Dim title As String = AnswerDialog(Sub() f.menuAbout.PerformClick(),
                                           Sub(d)
                                               Dim about As frmAbout = CType(d, frmAbout)
                                               seen.AddRange({about.lblTitle.Text, about.lblVersion.Text, about.lblDescription.Text})
                                               ' The button is pressed twice: the first press shows
                                               ' the history and makes the button read Hide
                                               ' History, the second undoes both. The height is
                                               ' noted before, between and after.
                                               For i As Integer = 1 To 2
                                                   heights.Add(about.Size.Height)
                                                   about.butShowHistory.PerformClick()
                                                   seen.Add(about.butShowHistory.Text & " " & about.rtfHistory.Visible)
                                               Next
                                               heights.Add(about.Size.Height)
                                           End Sub)
        Assert.Equal("About timedshutdown", title)
        Assert.Equal({"timedshutdown", "Version 1.0.0", "A simple timed program terminator" & vbNewLine & vbNewLine & "By brineza Productions",
                      "Hide History True", "Show History False"}, seen)
        Assert.Equal({heights(0), heights(0) + 220, heights(0)}, heights)

        ' DefInstance returns the same form on each read; once that form is closed, the next read
        ' gives a new one.
        Dim first As frmAbout = frmAbout.DefInstance
        Assert.Same(first, frmAbout.DefInstance)
        first.Show()
        first.Close()
        Assert.NotSame(first, frmAbout.DefInstance)
    End Sub

    ''' <summary>
    ''' The Command Line Info menu opens a dialog whose text box holds the usage text.
    ''' </summary>
    <Fact>
    Public Sub CommandLineInfo_ShowsTheOptionsHelp()
        Dim f As Form1 = OpenForm1()
        Dim help As String = Nothing
        Assert.Equal("Command Line Info", AnswerDialog(Sub() f.menuCommandLine.PerformClick(), Sub(d) help = CType(d, frmCommandLine).TextBox1.Text))
        Assert.StartsWith("timedshutdown.exe [-time <time>]", help)
        Assert.Contains("-proc <procname>", help)
    End Sub

    ''' <summary>
    ''' Minimizing with Minimize to Tray on hides the form and shows the tray icon. A double-click
    ''' on the icon brings the form back, and the tray menu starts, stops and quits.
    ''' </summary>
    <Fact>
    Public Sub MinimizeToTray_HidesTheWindowShowsTheIconAndTheTrayMenuWorks()
        Dim f As Form1 = OpenForm1()
        f.menuMinimizeTray.PerformClick()
        Assert.True(f.menuMinimizeTray.Checked)
        ' There is no window manager on the test display, so the test marks the window hidden as one would.
        Dim window As Integer = CType(WaitForItem(f, f.lvWindow, 1, "Timed Shutdown"), WindowListViewItem).apphwnd
        f.WindowState = FormWindowState.Minimized
        ' xprop sets _NET_WM_STATE_HIDDEN on that window, the state a window manager would set on
        ' minimizing.
        Process.Start("xprop", "-id " & window & " -f _NET_WM_STATE 32a -set _NET_WM_STATE _NET_WM_STATE_HIDDEN").WaitForExit()
        Assert.True(PumpUntil(Function() Not f.Visible))
        Assert.True(f.NotifyIcon1.Visible)

        ' OnDoubleClick is raised directly, and the icon goes away as the form comes back.
        CallPrivate(f.NotifyIcon1, "OnDoubleClick", EventArgs.Empty)
        Assert.False(f.NotifyIcon1.Visible)

        f.txtTime.Text = "00:01:00"
        f.muStartStop.PerformClick()
        Assert.True(f.Timer1.Enabled)
        f.muStartStop.PerformClick()
        Assert.False(f.Timer1.Enabled)
        ' Quit disposes the form and takes the icon down.
        f.miQuit.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.False(f.NotifyIcon1.Visible)
    End Sub

    ''' <summary>
    ''' While running, the button blinks between Chartreuse and the plain control colour and the
    ''' animation goes through all 13 frames of iconList. Stopping puts back frame 0 and the plain
    ''' colour.
    ''' </summary>
    <Fact>
    Public Sub Animation_BlinksTheStartButtonAndStepsThroughThirteenFramesWhileRunning()
        Dim f As Form1 = OpenForm1()
        Dim frames As ArrayList = CType(GetPrivate(f, "iconList"), ArrayList)
        Assert.Equal(13, frames.Count)
        f.txtTime.Text = "00:01:00"
        f.runButton.PerformClick()
        Dim colors As New HashSet(Of Color)
        Dim shown As New HashSet(Of Integer)
        ' Each pump round notes the button colour and the frame index, for up to four seconds or
        ' until all 13 indexes are seen.
        PumpUntil(Function()
                      colors.Add(f.runButton.BackColor)
                      shown.Add(CInt(GetPrivate(f, "iconListIndex")))
                      Return shown.Count = 13
                  End Function, 4000)
        Assert.Equal(13, shown.Count)
        ' Sorted by colour name, Chartreuse comes before Control.
        Assert.Equal({Color.Chartreuse, SystemColors.Control}, colors.OrderBy(Function(c) c.Name))
        f.runButton.PerformClick()
        Assert.Equal(0, CInt(GetPrivate(f, "iconListIndex")))
        Assert.Equal(SystemColors.Control, f.runButton.BackColor)
    End Sub

    ''' <summary>
    ''' MonitorOff turns the X screen saver on and MonitorOn turns it off, as the screen saver query
    ''' shows.
    ''' </summary>
    <Fact>
    Public Sub MonitorOffAndOn_TurnTheMonitorOffAndBackOn()
        Dim f As Form1 = OpenForm1()
        f.MonitorOn()
        Assert.False(ScreenSaverOn())
        f.MonitorOff()
        Assert.True(ScreenSaverOn())
        f.MonitorOn()
        Assert.False(ScreenSaverOn())
    End Sub
End Class
