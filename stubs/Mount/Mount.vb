' Stand-in for the telescope mount, a device that TrackCraft drives over a serial line. socat joins
' the pseudo-terminal that TrackCraft opens to this program's standard input and output. Each
' command ends in "#" and is answered at once: 1 when taken, 0 when it can't be parsed. One line a
' command, with the state that follows, goes to standard error. The state comes only from the
' commands; the mount doesn't move by itself.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Module Mount
    Dim clockTime As String = "unset"
    Dim clockDate As String = "unset"
    Dim targetRA, targetDec, positionRA, positionDec As Integer ' seconds of time, arcseconds
    Dim rateRA, rateDec As Integer ' pulses
    Dim tracking As Boolean

    Sub Main()
        Dim input As Stream = Console.OpenStandardInput()
        Dim output As Stream = Console.OpenStandardOutput()
        Dim command As New StringBuilder()
        Dim b As Integer = input.ReadByte()
        While b >= 0
            command.Append(ChrW(b))
            If b = AscW("#"c) Then
                Dim answer As String = If(Execute(command.ToString()), "1", "0")
                output.WriteByte(CByte(AscW(answer)))
                output.Flush()
                Console.Error.WriteLine("{0} -> {1}  time {2} date {3}  target {4} {5}  position {6} {7}  rates {8} {9}  tracking {10}",
                    command, answer, clockTime, clockDate, FormatRA(targetRA), FormatDec(targetDec),
                    FormatRA(positionRA), FormatDec(positionDec), rateRA, rateDec, If(tracking, "on", "off"))
                command.Clear()
            End If
            b = input.ReadByte()
        End While
    End Sub

    Function Execute(command As String) As Boolean
        Dim m As Match
        Dim d As Date
        m = Regex.Match(command, "^:SL(\d\d:\d\d:\d\d)#$")
        If m.Success AndAlso Date.TryParseExact(m.Groups(1).Value, "HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
            clockTime = m.Groups(1).Value
            Return True
        End If
        m = Regex.Match(command, "^:SC(\d\d/\d\d/\d\d)#$")
        If m.Success AndAlso Date.TryParseExact(m.Groups(1).Value, "MM/dd/yy", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
            clockDate = m.Groups(1).Value
            Return True
        End If
        ' hh:mm:ss, or hh:mm.t in tenths of a minute
        m = Regex.Match(command, "^:Sr([01]\d|2[0-3]):([0-5]\d)(?::([0-5]\d)|\.(\d))#$")
        If m.Success Then
            targetRA = CInt(m.Groups(1).Value) * 3600 + CInt(m.Groups(2).Value) * 60 +
                If(m.Groups(3).Success, CInt(m.Groups(3).Value), CInt(m.Groups(4).Value) * 6)
            Return True
        End If
        ' sdd*mm:ss, or sdd*mm
        m = Regex.Match(command, "^:Sd ([+-])(\d\d)\*([0-5]\d)(?::([0-5]\d))?#$")
        If m.Success AndAlso CInt(m.Groups(2).Value) <= 90 Then
            targetDec = CInt(m.Groups(2).Value) * 3600 + CInt(m.Groups(3).Value) * 60 +
                If(m.Groups(4).Success, CInt(m.Groups(4).Value), 0)
            If m.Groups(1).Value = "-" Then targetDec = -targetDec
            Return True
        End If
        ' A slew moves the position to the target; a sync sets it there without moving.
        If command = ":MS#" OrElse command = ":CM#" Then
            positionRA = targetRA
            positionDec = targetDec
            Return True
        End If
        m = Regex.Match(command, "^@C([RD])(-?\d+)#$")
        If m.Success Then
            If m.Groups(1).Value = "R" Then rateRA = CInt(m.Groups(2).Value) Else rateDec = CInt(m.Groups(2).Value)
            Return True
        End If
        If command = "@CE1#" OrElse command = "@CE0#" Then
            tracking = (command = "@CE1#")
            Return True
        End If
        Return False
    End Function

    Function FormatRA(seconds As Integer) As String
        Return String.Format("{0:00}:{1:00}:{2:00}", seconds \ 3600, seconds \ 60 Mod 60, seconds Mod 60)
    End Function

    Function FormatDec(arcseconds As Integer) As String
        Dim a As Integer = Math.Abs(arcseconds)
        Return String.Format("{0}{1:00}*{2:00}:{3:00}", If(arcseconds < 0, "-", "+"), a \ 3600, a \ 60 Mod 60, a Mod 60)
    End Function
End Module
