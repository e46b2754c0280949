' Sends a timed schedule of R.A., declination and rate values to a device over a serial port. At
' startup a Shift_JIS CSV of rows is loaded into DataGridView1; each row holds a time in decimal
' hours, R.A. in degrees, declination in degrees and two rate values. Timer1 redraws the clock and
' the selected row's converted values every 333 ms. While Timer2 runs, Timer1 also fires the grey
' row nextRow when its time equals the clock, sending its rates through Track2 or its coordinates
' through GOTOmode. Every serial routine opens SerialPort1 with the same 8-N-1 ASCII settings,
' writes command strings with short pauses, reads what has arrived and closes the port again. The
' shared flag comErr starts True and blocks all serial traffic until a port is chosen from
' cmbPortName.
Imports System.IO.Ports
Imports Microsoft.VisualBasic.FileIO
Imports System.Text

Public Class Form1
    Dim CfgText() As String
    ''' <summary>
    ''' Rows as read by ReadCsv, one string array of fields per CSV record; Form1_Load copies fields
    ''' 0 to 4 of each into the grid, so every record needs at least five fields.
    ''' </summary>
    Dim TrackCsv()() As String
    ''' <summary>
    ''' Count of CSV records, raised by ReadCsv for each record read; the rest of the form uses it
    ''' as the schedule length, as in the test nextRow &gt; nLine - 1.
    ''' </summary>
    Dim nLine As Integer = 0
    ''' <summary>
    ''' Index of the row to fire next. Its five cells are painted LightGray and a row it leaves is
    ''' painted back to White, so the grey row marks the schedule position.
    ''' </summary>
    Dim nextRow As Integer = 0
    ''' <summary>
    ''' Set only by closing the port drop-down; after that, stop, exit and close send the zero-rate
    ''' commands.
    ''' </summary>
    Dim setCom As Boolean = False
    ''' <summary>
    ''' Starts True so the serial routines do nothing before a port is picked.
    ''' cmbPortName_DropDownClosed clears it, and any failed open, write or read sets it again.
    ''' While it is True, Timer2 blinks "COMM ERR" and Timer1 skips its scheduling block.
    ''' </summary>
    Dim comErr As Boolean = True

    Private Delegate Sub Delegate_RcvDataToTextBox(ByVal data As String)

    ''' <summary>
    ''' The schedule is loaded first because the grey marker at the end and Timer1's first tick both
    ''' read grid row nextRow, which starts at 0.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim i As Integer

        ' Comma-delimited and without quote handling; the relative file name is resolved against
        ' the current working directory.
        TrackCsv = ReadCsv("TrackCraft.csv", False, False)
        For i = 0 To nLine - 1
            Me.DataGridView1.Rows.Add(
                TrackCsv(i)(0), TrackCsv(i)(1), TrackCsv(i)(2),
                TrackCsv(i)(3), TrackCsv(i)(4)
                )
        Next

        ' シリアルポート名の DropDown
        Dim ports() As String = SerialPort.GetPortNames

        ' クリア
        Me.cmbPortName.Items.Clear()
        ' 使用可能なポートがあればコンボボックスに追加
        For Each s As String In ports
            ' The whole name, e.g. "COM10" or "/dev/ttyUSB0".
            Me.cmbPortName.Items.Add(s)
        Next

        ' デフォルト値設定
        If Me.cmbPortName.Items.Count > 0 Then
            ' Selecting the first port only fills the box; comErr stays True until the drop-down
            ' list is closed, and that is what enables serial traffic.
            Me.cmbPortName.SelectedIndex = 0
        End If

        ' Row 0, nextRow's starting value, is marked grey as the first scheduled step.
        Me.DataGridView1.Item(0, nextRow).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(1, nextRow).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(2, nextRow).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(3, nextRow).Style.BackColor = Color.LightGray
        Me.DataGridView1.Item(4, nextRow).Style.BackColor = Color.LightGray

        Me.Label14.Text = ""
        Me.Label19.Text = ""
        Me.Label20.Text = ""
        ' An interval well below one second lets the exact-second string match in Timer1_Tick
        ' normally see each clock second at least once.
        Me.Timer1.Interval = 333
        Me.Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' When a port was chosen, zero rates go out through Track2, which opens and closes the port
    ''' itself; the IsOpen check then closes the port if it is still open.
    ''' </summary>
    Private Sub Form1_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        If setCom = True Then
            Track2(0, 0)
        End If
        If SerialPort1.IsOpen Then
            SerialPort1.Close()
        End If

    End Sub


    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click

        If setCom = True Then
            Track2(0, 0)
            StopTrack()
        End If

        Me.Close()
    End Sub


    ''' <summary>
    ''' Reads every record of a delimited file into a jagged array, one field array per record.
    ''' ablnTab picks tab instead of comma and ablnQuote turns on quoted fields. Records are counted
    ''' in the form field nLine rather than a local counter.
    ''' </summary>
    Private Function ReadCsv(ByVal astrFileName As String,
                             ByVal ablnTab As Boolean,
                             ByVal ablnQuote As Boolean) As String()()

        Dim objCsv As Microsoft.VisualBasic.FileIO.TextFieldParser = Nothing
        Dim strLine As String()
        Dim strCsv()() As String = Nothing

        Try

            ' Bytes that cannot be decoded as Shift_JIS become "?" instead of raising, so a file
            ' with bad bytes still loads.
            Dim replacementFallback As New System.Text.DecoderReplacementFallback("?")
            Dim encoding As System.Text.Encoding =
                System.Text.Encoding.GetEncoding("shift_jis",
                System.Text.EncoderFallback.ReplacementFallback,
                replacementFallback)

            objCsv = New Microsoft.VisualBasic.FileIO.TextFieldParser _
                (astrFileName, encoding)

            objCsv.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited

            If ablnTab = False Then objCsv.SetDelimiters(",") _
            Else objCsv.SetDelimiters(vbTab)

            '囲み文字を使用する場合
            If ablnQuote = True Then objCsv.HasFieldsEnclosedInQuotes = True

            'フィールドの前後の空白は削除しない
            objCsv.TrimWhiteSpace = False

            ' The array is indexed by nLine itself. With nLine at 0 on entry, as on the call from
            ' Form1_Load, index k holds record k and nLine ends as the record count.
            Do Until objCsv.EndOfData
                strLine = objCsv.ReadFields
                ReDim Preserve strCsv(nLine)
                strCsv(nLine) = strLine
                nLine += 1
            Loop

            ' On any exception, the message is shown and the rows read before it are returned.
            Return strCsv

        Catch ex As Exception

            MsgBox(ex.Message)
            ' If the failure comes before any record is read, strCsv is still Nothing.
            Return strCsv

        Finally

            ' Runs on both the normal and the exception path, so the file is closed either way.
            If Not (objCsv Is Nothing) Then objCsv.Close()

        End Try

    End Function


    ''' <summary>
    ''' Refreshes the clock (Label11 time, Label12 date) and shows the grid's current row as
    ''' sexagesimal strings: Label2 from the decimal-hour time, Label3 from degrees divided by 15,
    ''' and Label5 as signed degrees. Label3 and Label5 are the strings GOTOpos and Sync send, so
    ''' the selected row drives those commands.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Dim Dat As String
        Dim iRow As Integer
        Dim iHour, iMin, iSec As Integer
        Dim dDd As Double
        Dim Ch As String

        Label11.Text = Now.ToString("HH:mm:ss")
        Label12.Text = Format(Now(), "yyyy/MM/dd")

        iRow = Me.DataGridView1.CurrentCell.RowIndex
        ' The rate labels read row iRow, which is moved up one when the current row is at index
        ' nLine - 1 or later; the three conversions below still read CurrentRow.
        If iRow >= (nLine - 1) Then iRow -= 1
        ' Decimal hours become H:M:S. Assigning a Double to an Integer rounds to nearest, so
        ' seconds can reach 60 and are carried. For example, 12.99999 gives 12 h and 59.9994 min,
        ' so iMin is 59 and iSec rounds 59.964 up to 60; the carries give 13:00:00.
        dDd = Double.Parse(Me.DataGridView1.CurrentRow().Cells(0).Value())
        iHour = Int(dDd)
        dDd = (dDd - iHour) * 60 ' min
        iMin = Int(dDd)
        iSec = (dDd - iMin) * 60 ' sec
        If (iSec = 60) Then
            iSec = 0
            iMin += 1
        End If
        If (iMin = 60) Then
            iMin = 0
            iHour += 1
        End If
        If (iHour = 24) Then
            iHour = 0
        End If
        Dat = iHour.ToString("D2") & ":" &
            iMin.ToString("D2") & ":" &
            iSec.ToString("D2")
        Label2.Text = Dat

        ' Degrees divided by 15 give hours. For example, 83.8221 gives 5.58814 h: iHour 5, iMin
        ' Int(35.2884) = 35, and iSec 3600 × 0.0048067 = 17.3, rounded to 17, so "05:35:17".
        dDd = Double.Parse(Me.DataGridView1.CurrentRow().Cells(1).Value()) / 15
        iHour = Int(dDd)
        iMin = Int(60 * (dDd - iHour))
        iSec = 3600 * (dDd - iHour - iMin / 60)
        If (iSec = 60) Then
            iSec = 0
            iMin += 1
            If (iMin = 60) Then
                iMin = 0
                iHour += 1
            End If
            If (iHour = 24) Then
                iHour = 0
            End If
        End If
        Dat = iHour.ToString("D2") & ":" &
            iMin.ToString("D2") & ":" &
            iSec.ToString("D2")
        Label3.Text = Dat

        ' For example, 35.5 gives "+35*30:00", the form sent after ":Sd ".
        ' A negative declination is formatted from its size; Ch below gives its sign.
        dDd = Double.Parse(Me.DataGridView1.CurrentRow().Cells(2).Value())
        iHour = Int(Math.Abs(dDd))
        iMin = Int(60 * (Math.Abs(dDd) - iHour))
        ' Arcseconds left after whole degrees and arcminutes; a rounded 60 is carried into the
        ' minutes and the degrees.
        iSec = 3600 * (Math.Abs(dDd) - iHour - iMin / 60)
        If (iSec = 60) Then
            iSec = 0
            iMin += 1
            If (iMin = 60) Then
                iMin = 0
                iHour += 1
            End If
            If (iHour = 360) Then
                iHour = 0
            End If
        End If
        Ch = "+"
        If (dDd < 0.0) Then
            Ch = "-"
        End If
        Dat = Ch & iHour.ToString("D2") & "*" &
            iMin.ToString("D2") & ":" &
            iSec.ToString("D2")
        Label5.Text = Dat

        ' The two rate cells are shown unchanged; Track later parses these label texts as Single.
        Me.Label7.Text = Me.DataGridView1.Rows(iRow).Cells(3).Value()
        Me.Label9.Text = Me.DataGridView1.Rows(iRow).Cells(4).Value()

        ' Scheduling runs only while START has enabled Timer2 and no serial error is flagged. Skip
        ' runs first, so a row whose time has already passed is fired and stepped over before the
        ' exact-match test below.
        If (Timer2.Enabled = True And comErr = False) Then
            Call Skip()

            ' The next row's time is written to Label14 in the same HH:mm:ss form as Label11, so
            ' the two strings can be compared directly further down.
            dDd = Double.Parse(Me.DataGridView1.Rows(nextRow).Cells(0).Value())
            iHour = Int(dDd)
            dDd = (dDd - iHour) * 60 ' min
            iMin = Int(dDd)
            iSec = (dDd - iMin) * 60 ' sec
            If (iSec = 60) Then
                iSec = 0
                iMin += 1
            End If
            If (iMin = 60) Then
                iMin = 0
                iHour += 1
            End If
            If (iHour = 24) Then
                iHour = 0
            End If
            Dat = iHour.ToString("D2") & ":" &
                         iMin.ToString("D2") & ":" &
                         iSec.ToString("D2")
            Label14.Text = Dat

            ' Unchecked, Label19 and Label20 show the next row's raw rate cells. Checked, they
            ' show its coordinates in the shorter form that GOTOmode sends.
            If Me.CheckBox1.Checked = False Then
                Me.Label17.Text = "ΔR.A.  :"
                Me.Label18.Text = "ΔDecl. :"
                Me.Label19.Text = Me.DataGridView1.Rows(nextRow).Cells(3).Value()
                Me.Label20.Text = Me.DataGridView1.Rows(nextRow).Cells(4).Value()
            Else
                Me.Label17.Text = "  R.A.  :"
                Me.Label18.Text = "  Decl. :"

                dDd = Double.Parse(Me.DataGridView1.Rows(nextRow).Cells(1).Value()) / 15
                iHour = Int(dDd)
                iMin = Int(60 * (dDd - iHour))
                ' 600 times the hours gives tenths of a minute, so iSec is one decimal place of
                ' the minutes and a rounded 10 carries. For 83.8221 degrees: 5 h, 35 min, then 600
                ' × 0.0048067 = 2.88, rounded to 3, so "05:35.3".
                iSec = 600 * (dDd - iHour - iMin / 60)
                If (iSec = 10) Then
                    iSec = 0
                    iMin += 1
                    If (iMin = 60) Then
                        iMin = 0
                        iHour += 1
                    End If
                    If (iHour = 24) Then
                        iHour = 0
                    End If
                End If
                Me.Label19.Text = iHour.ToString("D2") & ":" &
                    iMin.ToString("D2") & "." &
                    iSec.ToString("D1")

                dDd = Double.Parse(Me.DataGridView1.Rows(nextRow).Cells(2).Value())
                iHour = Int(Math.Abs(dDd))
                ' Declination becomes degrees and minutes, rounded to nearest by adding 0.5 before
                ' Int. For example, -12.26 gives 12 and Int(16.1) = 16, so "-12*16".
                iMin = Int(60 * (Math.Abs(dDd) - iHour) + 0.5)
                If (iMin = 60) Then
                    iMin = 0
                    iHour += 1
                End If
                If (iHour = 360) Then
                    iHour = 0
                End If
                Ch = "+"
                If (dDd < 0.0) Then
                    Ch = "-"
                End If
                Me.Label20.Text = Ch & iHour.ToString("D2") & "*" & iMin.ToString("D2")

            End If

            ' Fires when the next row's time string equals the clock string to the second. Once a
            ' row fires, nextRow moves on, so later ticks in the same second do not fire it again.
            If Dat = Label11.Text Then
                Console.Beep(10000, 500)

                If setCom = True Then
                    If Me.CheckBox1.Checked = False Then
                        ' The rates of the row whose time came, drawn in Label19 and Label20 above.
                        Call Track2(Me.Label19.Text, Me.Label20.Text)
                    Else
                        ' GOTOmode sends the coordinates that were just written to Label19 and
                        ' Label20.
                        Call GOTOmode()
                    End If
                End If

                Me.DataGridView1.Item(0, nextRow).Style.BackColor = Color.White
                Me.DataGridView1.Item(1, nextRow).Style.BackColor = Color.White
                Me.DataGridView1.Item(2, nextRow).Style.BackColor = Color.White
                Me.DataGridView1.Item(3, nextRow).Style.BackColor = Color.White
                Me.DataGridView1.Item(4, nextRow).Style.BackColor = Color.White

                ' Past the last row, nextRow stays on that row and Timer2 stops, which turns off
                ' this block on later ticks and leaves "TRACKING" shown.
                nextRow += 1
                If (nextRow > nLine - 1) Then
                    nextRow -= 1
                    Me.Timer2.Enabled = False
                    Me.Label13.Text = "TRACKING"
                End If

                Me.DataGridView1.Item(0, nextRow).Style.BackColor = Color.LightGray
                Me.DataGridView1.Item(1, nextRow).Style.BackColor = Color.LightGray
                Me.DataGridView1.Item(2, nextRow).Style.BackColor = Color.LightGray
                Me.DataGridView1.Item(3, nextRow).Style.BackColor = Color.LightGray
                Me.DataGridView1.Item(4, nextRow).Style.BackColor = Color.LightGray

            End If

        End If

    End Sub

    ''' <summary>
    ''' Timer2 both blinks Label13 and serves as the run flag that Timer1_Tick and the double-click
    ''' handler test.
    ''' </summary>
    Private Sub START_Button_Click(sender As Object, e As EventArgs) Handles START_Button.Click

        Timer2.Interval = 750
        Timer2.Enabled = True
        Label13.Text = ""
        Label13.ForeColor = Color.Green

    End Sub

    ''' <summary>
    ''' Blinks Label13 by toggling its text on each tick: red "COMM ERR" while comErr is True, green
    ''' "TRACKING" otherwise.
    ''' </summary>
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        If (comErr = True) Then
            Label13.ForeColor = Color.Red
            If Label13.Text = "" Then
                Label13.Text = "COMM ERR"
            Else
                Label13.Text = ""
            End If
        Else
            Label13.ForeColor = Color.Green
            If Label13.Text = "TRACKING" Then
                Label13.Text = ""
            Else
                Label13.Text = "TRACKING"
            End If
        End If
    End Sub
    Private Sub STOP_Button_Click(sender As Object, e As EventArgs) Handles STOP_Button.Click

        If setCom = True Then
            Call Track2(0, 0)
            Call StopTrack()
        End If

        Timer2.Enabled = False
        Label13.Text = ""
        Label13.ForeColor = Color.Black
        Label13.Text = "  STOP"

    End Sub


    Private Sub SndButton_Click(sender As Object, e As EventArgs) Handles SndButton.Click

        Call GOTOpos()

    End Sub

    Private Sub TRACK_Button_Click(sender As Object, e As EventArgs) Handles TRACK_Button.Click

        Call Track()

    End Sub
    Private Sub SYNC_Button_Click(sender As Object, e As EventArgs) Handles SYNC_Button.Click

        Call Sync()

    End Sub
    ''' <summary>
    ''' Sends the PC clock as ":SL" with the time in HH:mm:ss and then ":SC" with the date in
    ''' MM/dd/yy, each closed by "#".
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim str, Dat As String

        If comErr = False Then
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            Else
                ' SerialPort 設定
                ' ポート名
                SerialPort1.PortName = cmbPortName.SelectedItem.ToString()
                ' 7ビットor 8ビット
                SerialPort1.DataBits = 8
                ' パリティビット
                SerialPort1.Parity = Parity.None
                ' ストップビット
                SerialPort1.StopBits = StopBits.One
                ' フロー制御
                SerialPort1.Handshake = Handshake.None
                ' 文字コード
                SerialPort1.Encoding = Encoding.ASCII

                ' Serial Port Open
                Try
                    SerialPort1.Open()

                Catch ex As Exception

                    MsgBox(ex.Message)
                    comErr = True

                End Try
            End If

            Dat = Now.ToString("HH:mm:ss")
            str = ":SL" & Dat & "#"
            Call Serialwrite(str)
            ' ReadExisting returns only what has already arrived, so the pause gives the reply
            ' time to reach the buffer.
            Threading.Thread.Sleep(50)
            str = Serialread()

            Dat = Format(Now(), "MM/dd/yy")
            str = ":SC" & Dat & "#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            ' The port is closed at the end, so the next routine starts from a closed port and
            ' applies the settings again.
            SerialPort1.Close()

        End If

    End Sub

    ''' <summary>
    ''' Writes only while comErr is False. comErr is set True before Write and cleared only after
    ''' Write and a 100 ms pause complete. Any exception therefore leaves it True, which silences
    ''' the rest of the sequence and stops Timer1's scheduling.
    ''' </summary>
    Private Function Serialwrite(str As String)

        If comErr = False Then
            Try
                comErr = True
                SerialPort1.Write(str)
                Threading.Thread.Sleep(100)
                comErr = False
            Catch ex As Exception
                MsgBox(ex.Message)
                comErr = True
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns whatever is buffered, or "" when comErr is True or the read fails; a failed read
    ''' also sets comErr.
    ''' </summary>
    Private Function Serialread() As String

        Serialread = ""

        If comErr = False Then
            Try
                Serialread = SerialPort1.ReadExisting
            Catch ex As Exception
                MsgBox(ex.Message)
                comErr = True
            End Try
        End If

    End Function

    ''' <summary>
    ''' Sends the current row's coordinates from Label3 and Label5 as ":Sr…#" and ":Sd …#", then
    ''' ":MS#". If the open fails, comErr is set and Serialwrite and Serialread skip the rest.
    ''' </summary>
    Private Function GOTOpos()

        Dim str As String

        If comErr = False Then
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            Else
                ' SerialPort 設定
                ' ポート名
                SerialPort1.PortName = cmbPortName.SelectedItem.ToString()
                ' 7ビットor 8ビット
                SerialPort1.DataBits = 8
                ' パリティビット
                SerialPort1.Parity = Parity.None
                ' ストップビット
                SerialPort1.StopBits = StopBits.One
                ' フロー制御
                SerialPort1.Handshake = Handshake.None
                ' 文字コード
                SerialPort1.Encoding = Encoding.ASCII

                ' Serial Port Open
                Try
                    SerialPort1.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    comErr = True
                End Try
            End If

            str = ":Sr" & Me.Label3.Text & "#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            str = ":Sd " & Me.Label5.Text & "#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            str = ":MS#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            SerialPort1.Close()

        End If

    End Function

    ''' <summary>
    ''' Sends the same two coordinate strings as GOTOpos but ends with ":CM#" instead of ":MS#".
    ''' </summary>
    Private Function Sync()

        Dim str As String

        If comErr = False Then
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            Else
                ' SerialPort 設定
                ' ポート名
                SerialPort1.PortName = cmbPortName.SelectedItem.ToString()
                ' 7ビットor 8ビット
                SerialPort1.DataBits = 8
                ' パリティビット
                SerialPort1.Parity = Parity.None
                ' ストップビット
                SerialPort1.StopBits = StopBits.One
                ' フロー制御
                SerialPort1.Handshake = Handshake.None
                ' 文字コード
                SerialPort1.Encoding = Encoding.ASCII

                ' Serial Port Open
                Try
                    SerialPort1.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    comErr = True
                End Try
            End If

            str = ":Sr" & Me.Label3.Text & "#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            str = ":Sd " & Me.Label5.Text & "#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            str = ":CM#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            SerialPort1.Close()

        End If

    End Function
    Private Function StopTrack()

        Dim str As String

        If comErr = False Then
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            Else
                ' SerialPort 設定
                ' ポート名
                SerialPort1.PortName = cmbPortName.SelectedItem.ToString()
                ' 7ビットor 8ビット
                SerialPort1.DataBits = 8
                ' パリティビット
                SerialPort1.Parity = Parity.None
                ' ストップビット
                SerialPort1.StopBits = StopBits.One
                ' フロー制御
                SerialPort1.Handshake = Handshake.None
                ' 文字コード
                SerialPort1.Encoding = Encoding.ASCII

                ' Serial Port Open
                Try
                    SerialPort1.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    comErr = True
                End Try
            End If

            str = "@CE0#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            SerialPort1.Close()
        End If

    End Function

    ''' <summary>
    ''' Works like GOTOpos but takes its coordinates from Label19 and Label20, which Timer1_Tick
    ''' fills with the next row's coordinates while CheckBox1 is checked.
    ''' </summary>
    Private Function GOTOmode()

        Dim str As String

        If comErr = False Then
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            Else
                ' SerialPort 設定
                ' ポート名
                SerialPort1.PortName = cmbPortName.SelectedItem.ToString()
                ' 7ビットor 8ビット
                SerialPort1.DataBits = 8
                ' パリティビット
                SerialPort1.Parity = Parity.None
                ' ストップビット
                SerialPort1.StopBits = StopBits.One
                ' フロー制御
                SerialPort1.Handshake = Handshake.None
                ' 文字コード
                SerialPort1.Encoding = Encoding.ASCII

                ' Serial Port Open
                Try
                    SerialPort1.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    comErr = True
                End Try
            End If

            str = ":Sr" & Me.Label19.Text & "#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            str = ":Sd " & Me.Label20.Text & "#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            str = ":MS#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            SerialPort1.Close()

        End If

    End Function
    Private Function Track()

        Dim str As String
        Dim iTmp As Integer

        If (comErr = False) Then
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            Else
                ' SerialPort 設定
                ' ポート名
                SerialPort1.PortName = cmbPortName.SelectedItem.ToString()
                ' 7ビットor 8ビット
                SerialPort1.DataBits = 8
                ' パリティビット
                SerialPort1.Parity = Parity.None
                ' ストップビット
                SerialPort1.StopBits = StopBits.One
                ' フロー制御
                SerialPort1.Handshake = Handshake.None
                ' 文字コード
                SerialPort1.Encoding = Encoding.ASCII

                ' Serial Port Open
                Try
                    SerialPort1.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    comErr = True
                End Try
            End If

            ' Int of the value plus 0.5 rounds to nearest. For example, 10 s/h gives 27.702, sent
            ' as "@CR28#".
            iTmp = Int(2.7702 * Single.Parse(Label7.Text) + 0.5)
            str = "@CR" & iTmp.ToString & "#"
            ' 2ms pos/change for RA   pos/h = 2e-3 s/h * (3600./360.) * pos/deg = 2.7702 pos/h
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            ' For example, 100 "/h gives 100 / 5.4148 = 18.47, sent as "@CD18#".
            iTmp = Int(Single.Parse(Label9.Text) / 5.4148 + 0.5)
            str = "@CD" & iTmp.ToString & "#"
            '  5.4148 paluse/"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            str = "@CE1#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            SerialPort1.Close()

        End If

    End Function

    ''' <summary>
    ''' Sends the same three commands as Track, but the rates come in as arguments. Timer1_Tick
    ''' passes the Label19 and Label20 text, converted to Single on the call, and Skip passes the
    ''' parsed cell values.
    ''' </summary>
    Private Function Track2(dRA As Single, dDEC As Single)

        Dim str As String
        Dim iTmp As Integer

        If (comErr = False) Then
            If SerialPort1.IsOpen Then
                SerialPort1.Close()
            Else
                ' SerialPort 設定
                ' ポート名
                SerialPort1.PortName = cmbPortName.SelectedItem.ToString()
                ' 7ビットor 8ビット
                SerialPort1.DataBits = 8
                ' パリティビット
                SerialPort1.Parity = Parity.None
                ' ストップビット
                SerialPort1.StopBits = StopBits.One
                ' フロー制御
                SerialPort1.Handshake = Handshake.None
                ' 文字コード
                SerialPort1.Encoding = Encoding.ASCII

                ' Serial Port Open
                Try
                    SerialPort1.Open()
                Catch ex As Exception
                    MsgBox(ex.Message)
                    comErr = True
                End Try
            End If

            ' Track2(0, 0) sends "@CR0#" and "@CD0#", since Int(0.5) is 0.
            iTmp = Int(2.7702 * dRA + 0.5)
            str = "@CR" & iTmp.ToString & "#"
            ' 2ms pos/change for RA   pos/h = 2e-3 s/h * (3600./360.) * pos/deg = 2.7702 pos/h
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            ' Int rounds toward negative infinity, so a negative rate also rounds to nearest. For
            ' example, -100 gives Int(-18.47 + 0.5) = Int(-17.97) = -18.
            iTmp = Int(dDEC / 5.4148 + 0.5)
            str = "@CD" & iTmp.ToString & "#"
            '  5.4148 paluse/"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            str = "@CE1#"
            Call Serialwrite(str)
            Threading.Thread.Sleep(50)
            str = Serialread()

            SerialPort1.Close()

        End If

    End Function

    ''' <summary>
    ''' Catches up a next row whose time has already gone by without an exact match. It sends that
    ''' row's rates through Track2 at once and advances, one row per call, so successive Timer1
    ''' ticks step through several overdue rows. It uses the rate cells whatever CheckBox1 says.
    ''' </summary>
    Private Function Skip()

        Dim dDd As Double
        Dim dSec_T, dSec_C As Double
        Dim iHour, iMin, iSec As Integer

        dDd = Double.Parse(Me.DataGridView1.Rows(nextRow).Cells(0).Value())
        iHour = Int(dDd)
        dDd = (dDd - iHour) * 60 ' min
        iMin = Int(dDd)
        iSec = (dDd - iMin) * 60 ' sec
        If (iSec = 60) Then
            iSec = 0
            iMin += 1
        End If
        If (iMin = 60) Then
            iMin = 0
            iHour += 1
        End If
        If (iHour = 24) Then
            iHour = 0
        End If

        ' Both times are counted in seconds of the day. A row counts as overdue only if it is
        ' earlier than now by less than 12 hours. For example, 01:00:00 (3600) at 23:00:00 (82800)
        ' differs by -79200, beyond -43200, so it is kept as a time after midnight; 21:30:00 at
        ' 21:31:00 is 60 s late and is skipped.
        dSec_T = iHour * 3600 + iMin * 60 + iSec
        dSec_C = Hour(Now) * 3600 + Minute(Now) * 60 + Second(Now)
        If (dSec_T < dSec_C And (dSec_T - dSec_C) > -12 * 3600) Then
            Me.DataGridView1.Item(0, nextRow).Style.BackColor = Color.White
            Me.DataGridView1.Item(1, nextRow).Style.BackColor = Color.White
            Me.DataGridView1.Item(2, nextRow).Style.BackColor = Color.White
            Me.DataGridView1.Item(3, nextRow).Style.BackColor = Color.White
            Me.DataGridView1.Item(4, nextRow).Style.BackColor = Color.White

            ' dSec_T and dSec_C are reused here to hold the row's two rate values, not seconds.
            dSec_T = Double.Parse(Me.DataGridView1.Rows(nextRow).Cells(3).Value())
            dSec_C = Double.Parse(Me.DataGridView1.Rows(nextRow).Cells(4).Value())
            Call Track2(dSec_T, dSec_C)

            nextRow += 1
            ' Passing the last row ends the automatic steps, as its time coming does in Timer1.
            If (nextRow > nLine - 1) Then
                nextRow -= 1
                Me.Timer2.Enabled = False
                Me.Label13.Text = "TRACKING"
            End If

            Me.DataGridView1.Item(0, nextRow).Style.BackColor = Color.LightGray
            Me.DataGridView1.Item(1, nextRow).Style.BackColor = Color.LightGray
            Me.DataGridView1.Item(2, nextRow).Style.BackColor = Color.LightGray
            Me.DataGridView1.Item(3, nextRow).Style.BackColor = Color.LightGray
            Me.DataGridView1.Item(4, nextRow).Style.BackColor = Color.LightGray

        End If

    End Function

    ''' <summary>
    ''' Closing the drop-down list arms serial traffic and clears any error, whether or not the
    ''' selection changed. It also stops a running schedule, so START must be pressed again.
    ''' </summary>
    Private Sub cmbPortName_DropDownClosed(sender As Object, e As EventArgs) Handles cmbPortName.DropDownClosed
        setCom = True
        comErr = False
        Timer2.Enabled = False
    End Sub


    ''' <summary>
    ''' Acts only while no schedule is running. It moves the grey marker to the double-clicked row,
    ''' making that row the next to fire, and shows its time in Label14 and its raw rate cells in
    ''' Label19 and Label20.
    ''' </summary>
    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick


        If Timer2.Enabled = False Then

            Me.DataGridView1.Item(0, nextRow).Style.BackColor = Color.White
            Me.DataGridView1.Item(1, nextRow).Style.BackColor = Color.White
            Me.DataGridView1.Item(2, nextRow).Style.BackColor = Color.White
            Me.DataGridView1.Item(3, nextRow).Style.BackColor = Color.White
            Me.DataGridView1.Item(4, nextRow).Style.BackColor = Color.White

            nextRow = e.RowIndex
            Me.DataGridView1.Item(0, nextRow).Style.BackColor = Color.LightGray
            Me.DataGridView1.Item(1, nextRow).Style.BackColor = Color.LightGray
            Me.DataGridView1.Item(2, nextRow).Style.BackColor = Color.LightGray
            Me.DataGridView1.Item(3, nextRow).Style.BackColor = Color.LightGray
            Me.DataGridView1.Item(4, nextRow).Style.BackColor = Color.LightGray

            Dim dDd As Double
            Dim iHour, iMin, iSec As Integer
            Dim Dat As String

            dDd = Double.Parse(Me.DataGridView1.Rows(nextRow).Cells(0).Value())
            iHour = Int(dDd)
            dDd = (dDd - iHour) * 60 ' min
            iMin = Int(dDd)
            iSec = (dDd - iMin) * 60 ' sec
            If (iSec = 60) Then
                iSec = 0
                iMin += 1
            End If
            If (iMin = 60) Then
                iMin = 0
                iHour += 1
            End If
            If (iHour = 24) Then
                iHour = 0
            End If
            Dat = iHour.ToString("D2") & ":" &
                     iMin.ToString("D2") & ":" &
                     iSec.ToString("D2")
            Label14.Text = Dat
            Me.Label19.Text = Me.DataGridView1.Rows(nextRow).Cells(3).Value()
            Me.Label20.Text = Me.DataGridView1.Rows(nextRow).Cells(4).Value()

        End If

    End Sub

End Class
