Imports System.Reflection
Imports System.Runtime.InteropServices

''' <summary>
''' Base of the tests: opens Form1 as Sub Main does, on the display that xvfb-run gives the tests,
''' starts other programs beside it, and closes all of them when a test ends.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Private Const AnyMember As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private ReadOnly forms As New List(Of Form)
    Private ReadOnly programs As New List(Of Process)

    <StructLayout(LayoutKind.Sequential)>
    Private Structure XScreenSaverInfo
        Dim window As IntPtr
        Dim state As Integer
        Dim kind As Integer
        Dim tilOrSince As ULong
        Dim idle As ULong
        Dim eventMask As ULong
    End Structure
    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XForceScreenSaver Lib "libX11.so.6" (ByVal display As IntPtr, ByVal mode As Integer) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer
    Private Declare Function XScreenSaverQueryInfo Lib "libXss.so.1" (ByVal display As IntPtr, ByVal drawable As IntPtr, ByRef info As XScreenSaverInfo) As Integer
    Private Declare Function dup Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function dup2 Lib "libc" (ByVal fd As Integer, ByVal fd2 As Integer) As Integer
    Private Declare Function closeFd Lib "libc" Alias "close" (ByVal fd As Integer) As Integer

    ''' <summary>Form1 created and shown, as Application.Run(New Form1) does.</summary>
    Protected Function OpenForm1() As Form1
        Return CType(Open(New Form1), Form1)
    End Function

    Protected Function Open(ByVal f As Form) As Form
        forms.Add(f)
        f.Show()
        Pump(100)
        Return f
    End Function

    ''' <summary>Another program, such as xlogo, started beside the one under test.</summary>
    Protected Function StartProgram(ByVal name As String, Optional ByVal arguments As String = "") As Process
        Dim p As Process = Process.Start(name, arguments)
        programs.Add(p)
        Return p
    End Function

    ''' <summary>A copy of sleep under a name of its own, so the tests can find and end it.</summary>
    Protected Function StartTarget() As Process
        Dim copy As String = IO.Path.Combine(IO.Path.GetTempPath(), "tsdtarget")
        If Not IO.File.Exists(copy) Then IO.File.Copy("/bin/sleep", copy)
        Dim p As Process = Process.Start(copy, "600")
        programs.Add(p)
        Threading.Thread.Sleep(200)
        Return p
    End Function

    ''' <summary>Form1 opened beside xlogo and a target process, with the rows that list them.</summary>
    Protected Function OpenForm1ListingLogoAndTarget(ByRef logo As ListViewItem, ByRef proc As ListViewItem) As Form1
        StartProgram("xlogo")
        Dim target As Process = StartTarget()
        Dim f As Form1 = OpenForm1()
        logo = WaitForItem(f, f.lvWindow, 1, "xlogo")
        proc = WaitForItem(f, f.lvProcess, 1, target.Id.ToString)
        Return f
    End Function

    ''' <summary>The program itself, as its users start it.</summary>
    Protected Function RunProgram(ByVal arguments As String) As Process
        Dim exe As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Form1).Assembly.Location), "timedshutdown.exe")
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & arguments) With {.UseShellExecute = False})
        programs.Add(p)
        Return p
    End Function

    Protected Shared Sub Pump(ByVal ms As Integer)
        PumpUntil(Function() False, ms)
    End Sub

    ''' <summary>Runs the form's messages until done is true or ms have passed, and returns done.</summary>
    Protected Shared Function PumpUntil(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 8000) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until done() OrElse clock.ElapsedMilliseconds > ms
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return done()
    End Function

    ''' <summary>Refreshes the lists until an item shows text in the given column.</summary>
    Protected Shared Function WaitForItem(ByVal f As Form1, ByVal list As ListView, ByVal column As Integer, ByVal text As String) As ListViewItem
        Assert.True(PumpUntil(Function()
                                  If FindItem(list, column, text) Is Nothing Then f.butRefreshProc.PerformClick()
                                  Return FindItem(list, column, text) IsNot Nothing
                              End Function), text & " never listed")
        Return FindItem(list, column, text)
    End Function

    Protected Shared Function FindItem(ByVal list As ListView, ByVal column As Integer, ByVal text As String) As ListViewItem
        Return list.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) i.SubItems.Count > column AndAlso i.SubItems(column).Text = text)
    End Function

    Protected Shared Function Texts(ByVal list As ListView, ByVal column As Integer) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(column).Text).ToArray()
    End Function

    ''' <summary>Calls a member that the form or control keeps to itself, such as an event's On method.</summary>
    Protected Shared Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, AnyMember).Invoke(target, args)
    End Function

    Protected Shared Function GetPrivate(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, AnyMember).GetValue(target)
    End Function

    ''' <summary>
    ''' Runs action; the first dialog that it opens is handed to look (which only reads) and then
    ''' closed. Returns the dialog's title, or Nothing when none opened.
    ''' </summary>
    Protected Shared Function AnswerDialog(ByVal action As Action, Optional ByVal look As Action(Of Form) = Nothing) As String
        Dim title As String = Nothing
        Dim before As Integer = Application.OpenForms.Count
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick, Sub()
                                   If Application.OpenForms.Count <= before Then Exit Sub
                                   watch.Stop()
                                   Dim dialog As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                   title = dialog.Text
                                   If look IsNot Nothing Then look(dialog)
                                   dialog.Close()
                               End Sub
        watch.Start()
        Try
            action()
        Finally
            watch.Dispose()
        End Try
        Return title
    End Function

    ''' <summary>Moves the focus into the time box and out again, as a user leaving it does.</summary>
    Protected Shared Sub LeaveTimeBox(ByVal f As Form1)
        f.txtTime.Focus()
        Pump(50)
        f.runButton.Focus()
        Pump(50)
    End Sub

    Protected Shared Function ScreenSaverOn() As Boolean
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim info As New XScreenSaverInfo
        XScreenSaverQueryInfo(display, XDefaultRootWindow(display), info)
        XCloseDisplay(display)
        Return info.state = 1
    End Function

    Protected Shared Sub ResetScreenSaver()
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XForceScreenSaver(display, 0)
        XCloseDisplay(display)
    End Sub

    ''' <summary>What the process writes on standard error while action runs.</summary>
    Protected Shared Function StandardErrorOf(ByVal action As Action) As String
        Dim path As String = IO.Path.GetTempFileName()
        Dim saved As Integer = dup(2)
        Using file As New IO.FileStream(path, IO.FileMode.Create)
            dup2(file.SafeFileHandle.DangerousGetHandle().ToInt32(), 2)
            Try
                action()
            Finally
                dup2(saved, 2)
                closeFd(saved)
            End Try
        End Using
        Return IO.File.ReadAllText(path)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In forms
            If Not f.IsDisposed Then f.Close()
            f.Dispose()
        Next
        For Each p As Process In programs
            If Not p.HasExited Then p.Kill()
        Next
        Pump(100)
    End Sub
End Class
