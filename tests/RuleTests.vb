''' <summary>
''' The rules, branches and error paths that the jobs rest on.
''' </summary>
Public Class RuleTests
    Inherits ProgramTest

    ''' <summary>
    ''' timeValid takes H:MM:SS with up to five hour digits, MM:SS, and a bare seconds count below
    ''' 60. Minutes and seconds need two digits and must stay under 60. Letters, a minus sign and
    ''' empty text are refused.
    ''' </summary>
    <Fact>
    Public Sub TimeValid_AcceptsHoursMinutesSecondsShapesAndRefusesTheRest()
        Dim f As Form1 = OpenForm1()
        For Each good As String In {"12345:59:59", "0:00:00", "7:05", "59:59", "45", "0"}
            Assert.True(CBool(CallPrivate(f, "timeValid", good)), good)
        Next
        For Each bad As String In {"90", "75:00", "123456:00:00", "1:60:00", "1:00:60", "1:2:3", "7:5", "abc", "", "-1"}
            Assert.False(CBool(CallPrivate(f, "timeValid", bad)), bad)
        Next
    End Sub

    <Fact>
    Public Sub GetTimeAndSetTime_ReadEachShapeAndPadOnlyBelowTen()
        Dim f As Form1 = OpenForm1()
        ' getTime counts seconds: 1:02:03 is 3600 + 120 + 3 = 3723, 2:30 is 150, and 45 is 45.
        For Each c In {Tuple.Create("1:02:03", 3723), Tuple.Create("2:30", 150), Tuple.Create("45", 45)}
            f.txtTime.Text = c.Item1
            Assert.Equal(c.Item2, CInt(CallPrivate(f, "getTime")))
        Next
        ' setTime pads each part below ten to two digits. 360000 seconds is 100 hours, written in
        ' full as 100:00:00.
        For Each c In {Tuple.Create(3723, "01:02:03"), Tuple.Create(360000, "100:00:00"), Tuple.Create(0, "00:00:00")}
            CallPrivate(f, "setTime", c.Item1)
            Assert.Equal(c.Item2, f.txtTime.Text)
        Next
    End Sub

    ''' <summary>
    ''' Column 0 sorts by tick: ascending gives -1 for ticked before unticked, and descending flips
    ''' the sign.
    ''' </summary>
    <Fact>
    Public Sub BooleanComparer_PutsTickedFirstWhenAscendingAndCountsAMissingSubitemAsUnticked()
        Dim ticked As New ListViewItem("a") With {.Checked = True}
        Dim plain As New ListViewItem("b")
        Dim ascending As New ListViewBooleanComparer(0, SortOrder.Ascending)
        Assert.Equal(-1, ascending.Compare(ticked, plain))
        Assert.Equal(1, ascending.Compare(plain, ticked))
        Assert.Equal(0, ascending.Compare(ticked, ticked))
        Assert.Equal(1, New ListViewBooleanComparer(0, SortOrder.Descending).Compare(ticked, plain))
        ' Neither item has a subitem 1, so both count as unticked and compare equal.
        Assert.Equal(0, New ListViewBooleanComparer(1, SortOrder.Ascending).Compare(ticked, plain))
    End Sub

    <Fact>
    Public Sub IntegerComparer_ComparesNumbersBothWaysAndThrowsOnAMissingSubitem()
        Dim nine As New ListViewItem({"", "9"})
        Dim ten As New ListViewItem({"", "10"})
        ' 9 is below 10 as numbers, though as text it would follow; descending reverses the sign.
        Assert.True(New ListViewIntegerComparer(1, SortOrder.Ascending).Compare(nine, ten) < 0)
        Assert.True(New ListViewIntegerComparer(1, SortOrder.Descending).Compare(nine, ten) > 0)
        ' Column 2 is missing from both items, and the comparer throws FormatException instead of
        ' sorting.
        Assert.Throws(Of FormatException)(Function() New ListViewIntegerComparer(2, SortOrder.Ascending).Compare(nine, ten))
    End Sub

    <Fact>
    Public Sub StringComparer_SortsAMissingSubitemAsEmptyTextBothWays()
        Dim named As New ListViewItem({"", "b"})
        Dim bare As New ListViewItem("")
        ' A missing subitem compares as empty text, which sorts before b ascending and after it
        ' descending.
        Assert.True(New ListViewStringComparer(1, SortOrder.Ascending).Compare(bare, named) < 0)
        Assert.True(New ListViewStringComparer(1, SortOrder.Descending).Compare(bare, named) > 0)
        Assert.True(New ListViewStringComparer(1, SortOrder.Ascending).Compare(named, bare) > 0)
    End Sub

    ''' <summary>
    ''' parseLine splits on spaces and keeps quoted text whole without its quotes. A quote also
    ''' begins a new token.
    ''' </summary>
    <Fact>
    Public Sub ParseLine_SplitsOnSpacesOutsideQuotes()
        Dim f As Form1 = OpenForm1()
        ' Two spaces in a row give no empty token.
        Assert.Equal({"-app", "My Window", "x"}, CType(CallPrivate(f, "parseLine", "-app  ""My Window"" x"), String()))
        Assert.Equal({"abc", "d e"}, CType(CallPrivate(f, "parseLine", "abc""d e"""), String()))
        ' An empty pair of quotes gives one empty token.
        Assert.Equal({""}, CType(CallPrivate(f, "parseLine", """"""), String()))
        ' An unclosed quote runs to the end of the line.
        Assert.Equal({"-proc", "rest of it"}, CType(CallPrivate(f, "parseLine", "-proc ""rest of it"), String()))
        ' Empty input gives no tokens.
        Assert.Empty(CType(CallPrivate(f, "parseLine", ""), String()))
    End Sub

    <Fact>
    Public Sub Countdown_TicksDownThenFiresOnTheLastTickAndStopsAtZero()
        Dim f As Form1 = OpenForm1()
        f.chkCloseOnTimeout.Checked = False
        f.chkActivateScreenSaver.Checked = False
        f.txtTime.Text = "00:00:02"
        f.runButton.PerformClick()
        ' Stopping Timer1 right after the start lets the test drive each tick by hand.
        f.Timer1.Stop()
        CallPrivate(f, "Timer1_Tick", f.Timer1, EventArgs.Empty)
        Assert.Equal("00:00:01", f.txtTime.Text)
        ' One of two seconds left is 50 percent.
        Assert.Equal(50, f.ProgressBar1.Value)
        Assert.Equal("Stop", f.runButton.Text)
        ' The second tick reaches zero, times out and puts Start back.
        CallPrivate(f, "Timer1_Tick", f.Timer1, EventArgs.Empty)
        Assert.Equal("00:00:00", f.txtTime.Text)
        Assert.Equal("Start", f.runButton.Text)

        ' Starting again from 00:00:00, a tick leaves the time at zero and the run stops.
        f.runButton.PerformClick()
        f.Timer1.Stop()
        CallPrivate(f, "Timer1_Tick", f.Timer1, EventArgs.Empty)
        Assert.Equal("00:00:00", f.txtTime.Text)
        Assert.Equal("Start", f.runButton.Text)
    End Sub

    ''' <summary>
    ''' Without kill ticked, the ticked process still exits, but not with the kill exit code 128 +
    ''' 9.
    ''' </summary>
    <Fact>
    Public Sub TimeOut_ClosesATickedProcessThroughItsMainWindowWhenKillIsNotTicked()
        Dim target As Process = StartTarget()
        Dim f As Form1 = OpenForm1()
        f.chkCloseOnTimeout.Checked = False
        f.chkActivateScreenSaver.Checked = False
        WaitForItem(f, f.lvProcess, 1, target.Id.ToString).Checked = True
        f.txtTime.Text = "1"
        f.runButton.PerformClick()
        Assert.True(PumpUntil(Function() target.HasExited))
        Assert.NotEqual(128 + 9, target.ExitCode)
    End Sub

    ''' <summary>
    ''' Only shown, ownerless and titled windows are listed.
    ''' </summary>
    <Fact>
    Public Sub Applications_LeaveOutOwnedHiddenAndUntitledWindows()
        Dim f As Form1 = OpenForm1()
        ' This form is owned by Form1, so it is left out.
        Open(New Form With {.Text = "tsd owned", .Owner = f})
        Open(New Form With {.Text = ""})
        ' The handle is created, but the form is never shown.
        Using hidden As New Form With {.Text = "tsd hidden"}
            Assert.NotEqual(IntPtr.Zero, hidden.Handle)
            Open(New Form With {.Text = "tsd free"})
            ' Waiting for the free form makes sure the list was read after the other forms
            ' existed.
            WaitForItem(f, f.lvWindow, 1, "tsd free")
            Assert.Null(FindItem(f.lvWindow, 1, "tsd owned"))
            Assert.Null(FindItem(f.lvWindow, 1, "tsd hidden"))
            Assert.DoesNotContain("", Texts(f.lvWindow, 1))
        End Using
    End Sub

    ''' <summary>
    ''' A shell loop starts and ends /bin/true without pause, so processes vanish while the list is
    ''' read. Ten refreshes must finish and leave the count label in step with the list.
    ''' </summary>
    <Fact>
    Public Sub RefreshLists_KeepsRunningWhileProcessesComeAndGo()
        Dim f As Form1 = OpenForm1()
        StartProgram("sh", "-c ""while :; do /bin/true; done""")
        For i As Integer = 1 To 10
            f.butRefreshProc.PerformClick()
        Next
        Assert.Equal(f.lvProcess.Items.Count & " Process(es)", f.lblNumProc.Text)
    End Sub

    <Fact>
    Public Sub Resources_ThatTheFormsReadStandInTheProgramUnderItsName()
        ' Form1_Load and frmAbout_Load prefix the entry assembly's name, which is the program's when it runs.
        Dim program As Reflection.Assembly = GetType(Form1).Assembly
        ' GetManifestResourceStream returns Nothing for a name that is not embedded, and the Icon
        ' or Bitmap constructor would then fail.
        Dim read = Function(name As String) program.GetManifestResourceStream(program.GetName().Name & "." & name)
        For Each icon As String In {"timedshutdown.ico", "anim1.ico", "anim2.ico", "anim3.ico", "anim4.ico", "anim5.ico", "anim6.ico", "anim7.ico", "anim8.ico"}
            Assert.NotNull(New Icon(read(icon)))
        Next
        Assert.NotNull(New Bitmap(read("19daysun.jpg")))
        ' The history resource must load as rich text whose text starts with History.
        Using history As New RichTextBox
            history.LoadFile(read("history.rtf"), RichTextBoxStreamType.RichText)
            Assert.StartsWith("History", history.Text)
        End Using
    End Sub
End Class
