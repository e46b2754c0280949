' Tests that drive Form1 through its own controls and check both what it shows and what the mount
' program logged. Open writes a schedule, shows the form and marks how far the mount log has
' grown; Click, PickPort and DoubleClickRow act on controls, and Pump lets the form's timers and
' events run in between. MountGot reads only the log lines added since the mark and then moves the
' mark, so each call returns just the commands sent since the previous look. The form and the mark
' are per-test state, released in Dispose.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Drawing
Imports Xunit

' Each test opens Form1 on a schedule of its own, written into a new working folder, and uses it as
' a person would. The mount is the stand-in that stubs/with-mount serves on /dev/ttyUSB0; what it
' got is read from the file that $MOUNT_LOG names.
Public Class Form1Tests
    Implements IDisposable

    Const MountPort As String = "/dev/ttyUSB0"
    ''' <summary>
    ''' Each row is a time in decimal hours, RA in degrees, Dec in degrees and two rates: 21.5125 h
    ''' is shown as 21:30:45, and 123.45° / 15 = 8.23 h is shown as 08:13:48.
    ''' </summary>
    ReadOnly Schedule() As String = {"21.5125,123.45,35.5,10,100", "1,0,-2.25,-5.5,-40", "2,0,0,12.3,-80"}
    Dim form As Form1
    ''' <summary>
    ''' Byte length of the mount log already seen; MountGot reads from here and then moves it to the
    ''' end.
    ''' </summary>
    Dim mountMark As Long

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so each test's window
    ''' is closed even when an assertion fails.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If form IsNot Nothing AndAlso Not form.IsDisposed Then form.Dispose()
    End Sub

    <Fact>
    Public Sub StartShowsTheScheduleAndTheClock()
        Open(Schedule)
        Dim grid As DataGridView = Find(Of DataGridView)("DataGridView1")
        Assert.Equal(3, grid.RowCount)
        Assert.Equal({"2", "0", "0", "12.3", "-80"}, Enumerable.Range(0, 5).Select(Function(c) grid(c, 2).Value))
        Assert.True(Highlighted(0))
        Assert.False(Highlighted(1))
        ' The clock label must be within two seconds of the time now, read as a time of today.
        Assert.InRange(Math.Abs((Date.Today.Add(TimeSpan.Parse(Text("Label11"))) - Now).TotalSeconds), 0, 2)
        Assert.Equal(Now.ToString("yyyy/MM/dd"), Text("Label12"))
    End Sub

    <Fact>
    Public Sub TrackingDataShowsTheCurrentRow()
        Open(Schedule)
        Assert.Equal({"21:30:45", "08:13:48", "+35*30:00", "10", "100"}, TrackingData())
        Dim grid As DataGridView = Find(Of DataGridView)("DataGridView1")
        ' Moving the current cell is enough to change the tracking data; the pump gives the form
        ' time to refresh its labels.
        grid.CurrentCell = grid(0, 1)
        Pump(500)
        Assert.Equal({"01:00:00", "00:00:00", "-02*15:00", "-5.5", "-40"}, TrackingData())
    End Sub

    <Fact>
    Public Sub DoubleClickPicksTheNextStepOnlyWhileStopped()
        Open(Schedule)
        DoubleClickRow(2)
        Assert.True(Highlighted(2))
        Assert.False(Highlighted(0))
        ' The labels show the picked row's time as hh:mm:ss and its two rates unchanged.
        Assert.Equal({"02:00:00", "12.3", "-80"}, {Text("Label14"), Text("Label19"), Text("Label20")})
        Click("START_Button")
        DoubleClickRow(0)
        ' Once started, a double-click must leave the highlight on row 2.
        Assert.True(Highlighted(2))
        Assert.False(Highlighted(0))
    End Sub

    <Fact>
    Public Sub TrackSendsTheCurrentRowRatesOnceThePortIsPicked()
        Open(Schedule)
        Assert.Contains(MountPort, Find(Of ComboBox)("cmbPortName").Items.Cast(Of String))
        Click("TRACK_Button")
        ' Without a picked port, TRACK sends nothing.
        Assert.Empty(MountGot())
        PickPort(MountPort)
        Click("TRACK_Button")
        Assert.Equal({"@CR28#", "@CD18#", "@CE1#"}, MountGot())
    End Sub

    <Fact>
    Public Sub SendDateTimeSetsTheMountClock()
        Open(Schedule)
        PickPort(MountPort)
        Click("Button2")
        Dim got() As String = MountGot()
        Assert.Equal(2, got.Length)
        ' The first command is ":SLhh:mm:ss#", so characters 3 to 10 are the time, which must be
        ' within two seconds of now.
        Assert.InRange(Math.Abs((Date.Today.Add(TimeSpan.Parse(got(0).Substring(3, 8))) - Now).TotalSeconds), 0, 2)
        Assert.Equal(":SC" & Now.ToString("MM/dd/yy", CultureInfo.InvariantCulture) & "#", got(1))
    End Sub

    <Fact>
    Public Sub GotoAndSyncSendTheCurrentRowPosition()
        Open(Schedule)
        Dim grid As DataGridView = Find(Of DataGridView)("DataGridView1")
        grid.CurrentCell = grid(0, 1)
        Pump(500)
        PickPort(MountPort)
        Click("SndButton")
        ' Row 1 has RA 0° and Dec -2.25°, so GOTO sends 00:00:00 and -02*15:00 in the long forms,
        ' then the slew command.
        Assert.Equal({":Sr00:00:00#", ":Sd -02*15:00#", ":MS#"}, MountGot())
        Click("SYNC_Button")
        Assert.Equal({":Sr00:00:00#", ":Sd -02*15:00#", ":CM#"}, MountGot())
    End Sub

    <Fact>
    Public Sub StartSendsEachRowsRatesAtItsTime()
        ' Row 0 passed a minute ago, and rows 1 and 2 fall 5 and 8 seconds from now, so all three
        ' are due within the pumps below.
        Open(HoursFromNow(-60) & ",0,0,10,100", HoursFromNow(5) & ",0,0,-5.5,-40", HoursFromNow(8) & ",0,0,12.3,-80")
        PickPort(MountPort)
        Click("START_Button")
        Pump(1500)
        ' The row passed earlier today is passed over with its rates sent; the next one waits.
        Assert.Equal({"@CR28#", "@CD18#", "@CE1#"}, MountGot())
        Assert.True(Highlighted(1))
        ' With 9.5 seconds gone in all, rows 1 and 2 have both fallen due.
        Pump(8000)
        Assert.Equal({"@CR-15#", "@CD-7#", "@CE1#", "@CR34#", "@CD-15#", "@CE1#"}, MountGot())
        Assert.True(Highlighted(2))
        Assert.False(Highlighted(1))
        Assert.Equal({"TRACKING"}, StatusSeen())
        ' Started again once the last row has passed, each row left is passed over once, then it ends.
        DoubleClickRow(1)
        Click("START_Button")
        Pump(3000)
        Assert.Equal({"@CR-15#", "@CD-7#", "@CE1#", "@CR34#", "@CD-15#", "@CE1#"}, MountGot())
    End Sub

    <Fact>
    Public Sub StartInGotoModeSlewsToEachRowAtItsTime()
        ' Rows due 4 and 7 seconds from now, so the 9-second pump covers both.
        Open(HoursFromNow(4) & ",123.45,35.51,10,100", HoursFromNow(7) & ",125.3,-2.25,0,0")
        PickPort(MountPort)
        Find(Of CheckBox)("CheckBox1").Checked = True
        Click("START_Button")
        Pump(9000)
        ' In this mode RA goes out as hh:mm.t: 123.45° is 8 h 13.8 min, which the mount reads as
        ' 8·3600 + 13·60 + 8·6 = 29628 s; 35.51° is 35°30.6′, expected as 31 minutes.
        Assert.Equal({":Sr08:13.8#", ":Sd +35*31#", ":MS#", ":Sr08:21.2#", ":Sd -02*15#", ":MS#"}, MountGot())
        Assert.Equal({"TRACKING"}, StatusSeen())
    End Sub

    <Fact>
    Public Sub StopSendsZeroRatesAndStopsTracking()
        ' Both rows are an hour or more ahead, so no row falls due during the test.
        Open(HoursFromNow(3600) & ",0,0,10,100", HoursFromNow(3700) & ",0,0,0,0")
        PickPort(MountPort)
        Click("START_Button")
        Pump(1000)
        Click("STOP_Button")
        Assert.Equal({"@CR0#", "@CD0#", "@CE1#", "@CE0#"}, MountGot())
        ' The status text is expected with its two leading spaces.
        Assert.Equal({"  STOP"}, StatusSeen())
    End Sub

    <Fact>
    Public Sub ExitStopsTrackingAndClosesTheWindow()
        Open(Schedule)
        PickPort(MountPort)
        Click("ExitButton")
        ' The exact order expected from exit is zero rates with tracking on, tracking off, then
        ' zero rates with tracking on again.
        Assert.Equal({"@CR0#", "@CD0#", "@CE1#", "@CE0#", "@CR0#", "@CD0#", "@CE1#"}, MountGot())
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub CommErrWithoutAPortOrWhenItFailsToOpen()
        Open(Schedule)
        Click("START_Button")
        Assert.Contains("COMM ERR", StatusSeen())
        Assert.Equal(Color.Red, Find(Of Label)("Label13").ForeColor)
        Assert.Empty(MountGot())
        ' A port that is gone by the time it is opened: its message shows once, and nothing goes out.
        Find(Of ComboBox)("cmbPortName").Items.Add("/dev/ttyUSB9")
        ' The device named here does not exist on the system, so opening it fails.
        PickPort("/dev/ttyUSB9")
        ' Both actions together must raise exactly one message box.
        Assert.Equal(1, BoxesShown(Sub()
                                       Click("TRACK_Button")
                                       Click("SndButton")
                                   End Sub))
        Assert.Empty(MountGot())
    End Sub

    Private Sub Open(ParamArray rows() As String)
        ' A random folder under the temp path keeps each test's TrackCraft.csv apart from the
        ' others.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        File.WriteAllLines(Path.Combine(folder, "TrackCraft.csv"), rows)
        Environment.CurrentDirectory = folder
        form = New Form1()
        form.Show()
        Pump(500)
        ' The mark is taken after the form has started, so anything sent while it opened is left
        ' out of MountGot.
        mountMark = New FileInfo(Environment.GetEnvironmentVariable("MOUNT_LOG")).Length
    End Sub

    ' A schedule time, in decimal hours, of the whole second this many seconds from now.
    Private Shared Function HoursFromNow(seconds As Integer) As String
        Dim t As Date = Now.AddSeconds(seconds)
        ' Whole seconds since midnight divided by 3600, for example 14:00:05 gives 50405 / 3600 =
        ' 14.0013889, printed with seven decimals.
        Return ((t.Hour * 3600 + t.Minute * 60 + t.Second) / 3600).ToString("0.0000000", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Processes the window messages for the given time, in 10 ms sleeps, so that the form's timers
    ''' and handlers run on this thread.
    ''' </summary>
    Private Shared Sub Pump(milliseconds As Integer)
        Dim until As Date = Now.AddMilliseconds(milliseconds)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Function Find(Of T As Control)(name As String) As T
        ' Searches nested controls too; indexing the first result throws if no control has that
        ' name.
        Return DirectCast(form.Controls.Find(name, True)(0), T)
    End Function

    Private Function Text(label As String) As String
        Return Find(Of Label)(label).Text
    End Function

    Private Function TrackingData() As String()
        Return {Text("Label2"), Text("Label3"), Text("Label5"), Text("Label7"), Text("Label9")}
    End Function

    Private Function Highlighted(row As Integer) As Boolean
        Dim grid As DataGridView = Find(Of DataGridView)("DataGridView1")
        ' A row counts as highlighted only when all five of its cells have a light gray
        ' background.
        Return Enumerable.Range(0, 5).All(Function(c) grid(c, row).Style.BackColor = Color.LightGray)
    End Function

    ' The texts that the status shows over a second and a half, blinks included.
    Private Function StatusSeen() As String()
        Dim seen As New List(Of String)
        ' Fifteen samples 100 ms apart, each new text kept once; the empty text of a blink is
        ' dropped at the end.
        For i As Integer = 1 To 15
            Pump(100)
            If Not seen.Contains(Text("Label13")) Then seen.Add(Text("Label13"))
        Next
        Return seen.Where(Function(s) s <> "").ToArray()
    End Function

    Private Sub Click(button As String)
        Find(Of Button)(button).PerformClick()
    End Sub

    Private Sub DoubleClickRow(row As Integer)
        ' The grid's protected OnCellDoubleClick is called by reflection, for column 0 of the row.
        GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).
            Invoke(Find(Of DataGridView)("DataGridView1"), {New DataGridViewCellEventArgs(0, row)})
        Pump(200)
    End Sub

    ' Picks the port in the list and closes the list, as a person does.
    Private Sub PickPort(name As String)
        Dim list As ComboBox = Find(Of ComboBox)("cmbPortName")
        list.SelectedItem = name
        list.DroppedDown = True
        ' Each pump lets the events raised by opening and closing the list be handled before the
        ' next step.
        Pump(100)
        list.DroppedDown = False
        Pump(100)
    End Sub

    ' Closes each message box that opens while the action runs, and counts them.
    Private Function BoxesShown(action As Action) As Integer
        Dim count As Integer = 0
        ' A Windows Forms timer ticks on this thread, so it also fires while a modal box runs its
        ' own message loop.
        Using closer As New Timer With {.Interval = 300}
            AddHandler closer.Tick, Sub()
                                        ' Every open form other than the test's own is counted and
                                        ' closed; the list is copied first because closing a form
                                        ' changes OpenForms.
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot form).ToArray()
                                            count += 1
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            action()
            ' The pump leaves time for at least one tick after the action returns.
            Pump(500)
        End Using
        Return count
    End Function

    ' The commands that the mount got since the last look, each of which it took.
    Private Function MountGot() As String()
        Pump(200)
        ' The log is opened with read-write sharing because the mount program keeps writing to it.
        Using log As New FileStream(Environment.GetEnvironmentVariable("MOUNT_LOG"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            log.Seek(mountMark, SeekOrigin.Begin)
            Dim lines() As String = New StreamReader(log).ReadToEnd().Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            mountMark = log.Length
            ' Lines follow the mount's format "command -> answer  state"; each must show the
            ' answer 1, and only the command before " -> " is kept.
            Assert.All(lines, Sub(line) Assert.Contains(" -> 1 ", line))
            Return lines.Select(Function(line) line.Substring(0, line.IndexOf(" -> "))).ToArray()
        End Using
    End Function
End Class
