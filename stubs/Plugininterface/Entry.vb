' Stand-in for the CNC control host program that loads the plugin: its screen (fields, checkboxes,
' buttons, LEDs), its profile, and a plain machine (instant moves, probe contact surfaces, Stop).
' Only the members the plugin calls are here, beside its user's controls (AddSurface, PressStop)
' and what the example host and the tests read (Log, IdleFor, Machineposition). It prints what it
' does, one line each.
Imports System.Threading

Namespace Plugininterface
    Public Class Entry
        Public Class Pluginproperties
            Public author As String
            Public pluginname As String
            Public pluginversion As String
        End Class

        Private ReadOnly fields As New Dictionary(Of Integer, String)
        Private ReadOnly checkboxes As New HashSet(Of Integer)
        Private ReadOnly buttons As New HashSet(Of Integer)
        Private ReadOnly leds As New HashSet(Of Integer)
        Private ReadOnly vars As New Dictionary(Of Integer, Double)
        Private ReadOnly profile As New Dictionary(Of String, String)
        Private ReadOnly machine(3) As Double
        Private ReadOnly offset(3) As Double
        ' Probe contact surfaces: axis, position, slope.
        Private ReadOnly surfaces As New List(Of Tuple(Of Integer, Double, Double))
        Private motionmode As Integer = 0
        Private distancemode As Integer = 90
        Private macrostopped As Boolean
        Private stopafter As Integer = -1
        Private lastcall As Date = Date.Now
        Private waiting As Integer

        ' Everything the host does, in order: G-code lines, status messages, button presses, pins.
        Public ReadOnly Log As New List(Of String)

        ' profilefile: the host's profile, an INI-style text file that Readkey reads; Nothing for none.
        ' Its section [Checkboxes] holds the host's own saved checkboxes, set at power-up.
        Public Sub New(Optional ByVal profilefile As String = Nothing)
            leds.Add(18)
            buttons.Add(118)
            fields(232) = "100%"
            For n As Integer = 2438 To 2441
                fields(n) = "1"
            Next
            If profilefile Is Nothing Then Return
            Dim section As String = ""
            For Each line As String In IO.File.ReadAllLines(profilefile)
                line = line.Trim()
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    section = line.Substring(1, line.Length - 2)
                ElseIf line.Contains("=") Then
                    Dim i As Integer = line.IndexOf("="c)
                    Dim key As String = line.Substring(0, i).Trim(), value As String = line.Substring(i + 1).Trim()
                    profile(section & "|" & key) = value
                    If section = "Checkboxes" AndAlso value = "True" Then checkboxes.Add(CInt(key))
                End If
            Next
        End Sub

        ' True once the plugin has made no call here for the given time and is in no Wait.
        Public Function IdleFor(ByVal milliseconds As Integer) As Boolean
            Return waiting = 0 AndAlso (Date.Now - lastcall).TotalMilliseconds >= milliseconds
        End Function

        Private Sub Touch()
            lastcall = Date.Now
        End Sub

        Private Sub Report(ByVal line As String)
            Touch()
            SyncLock Log
                Log.Add(line)
            End SyncLock
            Console.WriteLine(line)
        End Sub

        Public Function Readkey(ByVal section As String, ByVal key As String, ByVal defaultvalue As String) As String
            Touch()
            Dim value As String = Nothing
            If profile.TryGetValue(section & "|" & key, value) Then Return value
            Return defaultvalue
        End Function

        '---------------------------------------- screen
        Public Function Getfield(ByVal Ismainscreen As Boolean, ByVal fieldnumber As Integer) As String
            Touch()
            SyncLock fields
                If fieldnumber >= 226 AndAlso fieldnumber <= 229 Then Return CStr(machine(fieldnumber - 226) - offset(fieldnumber - 226))
                If fieldnumber = 873 Then Return CStr(machine(2))
                If fieldnumber = 135 Then Return CStr(offset(2))
                Dim value As String = Nothing
                If fields.TryGetValue(fieldnumber, value) Then Return value
                Return ""
            End SyncLock
        End Function

        Public Function Getfielddouble(ByVal Ismainscreen As Boolean, ByVal fieldnumber As Integer) As Double
            Dim value As Double
            Double.TryParse(Getfield(Ismainscreen, fieldnumber), value)
            Return value
        End Function

        Public Function Getfieldint(ByVal Ismainscreen As Boolean, ByVal fieldnumber As Integer) As Integer
            Return CInt(Math.Round(Getfielddouble(Ismainscreen, fieldnumber)))
        End Function

        Public Sub Setfieldtext(ByVal Ismainscreen As Boolean, ByVal text As String, ByVal fieldnumber As Integer)
            Touch()
            SyncLock fields
                fields(fieldnumber) = text
            End SyncLock
        End Sub

        Public Sub Setfield(ByVal Ismainscreen As Boolean, ByVal value As Double, ByVal fieldnumber As Integer)
            Setfieldtext(Ismainscreen, CStr(value), fieldnumber)
        End Sub

        ' For the work position fields 226 to 229 the typed value becomes that axis's position,
        ' by moving its work offset.
        Public Sub Validatefield(ByVal Ismainscreen As Boolean, ByVal fieldnumber As Integer)
            Touch()
            If fieldnumber < 226 OrElse fieldnumber > 229 Then Return
            SyncLock fields
                Dim value As String = Nothing
                If fields.TryGetValue(fieldnumber, value) Then
                    offset(fieldnumber - 226) = machine(fieldnumber - 226) - CDbl(value)
                    fields.Remove(fieldnumber)
                End If
            End SyncLock
        End Sub

        Public Function Getcheckboxstate(ByVal Ismainscreen As Boolean, ByVal checkboxnumber As Integer) As Boolean
            Return Flag(checkboxes, checkboxnumber)
        End Function

        Public Sub Setcheckboxstate(ByVal Ismainscreen As Boolean, ByVal state As Boolean, ByVal checkboxnumber As Integer)
            SetFlag(checkboxes, checkboxnumber, state)
        End Sub

        Public Function Getbuttonstate(ByVal buttonnumber As Integer) As Boolean
            Return Flag(buttons, buttonnumber)
        End Function

        Public Sub Switchbutton(ByVal Ismainscreen As Boolean, ByVal state As Boolean, ByVal buttonnumber As Integer)
            SetFlag(buttons, buttonnumber, state)
        End Sub

        Public Function GetLED(ByVal lednumber As Integer) As Boolean
            Return Flag(leds, lednumber)
        End Function

        Public Sub SetLED(ByVal state As Boolean, ByVal lednumber As Integer)
            SetFlag(leds, lednumber, state)
        End Sub

        Private Function Flag(ByVal flags As HashSet(Of Integer), ByVal number As Integer) As Boolean
            Touch()
            SyncLock flags
                Return flags.Contains(number)
            End SyncLock
        End Function

        Private Sub SetFlag(ByVal flags As HashSet(Of Integer), ByVal number As Integer, ByVal state As Boolean)
            Touch()
            SyncLock flags
                If state Then flags.Add(number) Else flags.Remove(number)
            End SyncLock
        End Sub

        Public Sub AddStatusmessage(ByVal message As String)
            Report("status: " & message)
        End Sub

        ' A press of one of the host's buttons: recorded; 102 zeroes Z, 547 flips LED 243 (mirror),
        ' 554 flips LED 246 (simultaneous scaling).
        Public Sub Callbutton(ByVal buttonnumber As Integer)
            Report("host button: " & buttonnumber)
            ' Besides logging, only buttons 102, 547 and 554 change anything in this stub, whereas
            ' the real host carries out the action assigned to the button code it is given.
            Select Case buttonnumber
                Case 102
                    SyncLock fields
                        offset(2) = machine(2)
                    End SyncLock
                Case 547 : SetLED(Not GetLED(243), 243)
                Case 554 : SetLED(Not GetLED(246), 246)
            End Select
        End Sub

        Public Sub Setoutpin(ByVal port As Integer, ByVal pin As Integer)
            Report("output pin set: port " & port & " pin " & pin)
        End Sub

        Public Sub Clroutpin(ByVal port As Integer, ByVal pin As Integer)
            Report("output pin cleared: port " & port & " pin " & pin)
        End Sub

        Public Function Getvar(ByVal varnumber As Integer) As Double
            Dim value As Double
            Touch()
            SyncLock vars
                vars.TryGetValue(varnumber, value)
            End SyncLock
            Return value
        End Function

        Public Sub Wait(ByVal milliseconds As Integer)
            Interlocked.Increment(waiting)
            Thread.Sleep(milliseconds)
            Touch()
            Interlocked.Decrement(waiting)
        End Sub

        '---------------------------------------- machine
        ' A probe contact surface across axis (0 = X, 1 = Y, 2 = Z, 3 = A) at a machine coordinate.
        ' Its position moves by slope per unit of machine Y for an X surface, of machine X for others.
        Public Sub AddSurface(ByVal axis As Integer, ByVal position As Double, Optional ByVal slope As Double = 0)
            SyncLock surfaces
                surfaces.Add(Tuple.Create(axis, position, slope))
            End SyncLock
        End Sub

        ' The host's Stop button, pressed while the given number of G-code lines still run first:
        ' the line after them ends stopped.
        Public Sub PressStop(Optional ByVal afterlines As Integer = 0)
            stopafter = afterlines
        End Sub

        Public Sub StopWithDeccel()
            ' This stub only raises the stopped flag, which the next Codesync clears again; it has
            ' no motion to slow down, since every move here completes at once.
            macrostopped = True
        End Sub

        Public Function Ismacrostopped() As Boolean
            Return macrostopped
        End Function

        ' Moves are instant, so motion has always ended when Codesync returns.
        Public Function IsMoving() As Boolean
            ' Fixed False in this stub, unlike the real host, which reports True while an axis is
            ' moving.
            Return False
        End Function

        Public Function Getactualmodalcode(ByVal group As Integer) As Integer
            ' Any group other than 1 gets the distance mode here, unlike the real host, which
            ' answers with the active code of the group asked for.
            If group = 1 Then Return motionmode
            Return distancemode
        End Function

        Public Function Machineposition(ByVal axis As Integer) As Double
            Return machine(axis)
        End Function

        Public Function GetXpos() As Double
            Return machine(0) - offset(0)
        End Function

        Public Function GetYpos() As Double
            Return machine(1) - offset(1)
        End Function

        Public Function GetZpos() As Double
            Return machine(2) - offset(2)
        End Function

        Public Function GetApos() As Double
            Return machine(3) - offset(3)
        End Function

        Public Sub Codelist(ByVal lines As List(Of String))
            For Each line As String In lines
                Codesync(line)
                If macrostopped Then Exit For
            Next
        End Sub

        Public Sub Codesync(ByVal line As String)
            macrostopped = False
            If stopafter = 0 Then
                macrostopped = True
                Report("gcode: " & line & " (stopped)")
                stopafter = -1
                Return
            End If
            If stopafter > 0 Then stopafter -= 1
            Report("gcode: " & line)
            Dim words As String() = line.ToUpperInvariant().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            ' G68's A and B words are the centre of rotation, not a move; rotation is only recorded.
            If words.Contains("G68") Then Return
            Dim target(3) As Double
            Dim hasaxis, machinecoords, probe As Boolean
            Dim incremental As Boolean = (distancemode = 91)
            ' Only G0/G1, G31, G53, G90/G91, T words and X, Y, Z, A values take effect in this
            ' stub; feed, M and all other words are only logged, whereas the real host executes
            ' the whole line.
            For Each word As String In words
                Select Case word
                    Case "G0", "G00" : motionmode = 0
                    Case "G1", "G01" : motionmode = 1
                    Case "G31" : probe = True
                    Case "G53" : machinecoords = True
                    Case "G90" : distancemode = 90 : incremental = False
                    Case "G91" : distancemode = 91 : incremental = True
                End Select
                If word.StartsWith("T") Then Setfieldtext(True, word.Substring(1), 897)
            Next
            SyncLock fields
                For axis As Integer = 0 To 3
                    target(axis) = machine(axis)
                    For Each word As String In words
                        If word.Length > 1 AndAlso word(0) = "XYZA"(axis) Then
                            Dim value As Double = CDbl(word.Substring(1))
                            If incremental Then
                                target(axis) = machine(axis) + value
                            ElseIf machinecoords Then
                                target(axis) = value
                            Else
                                target(axis) = value + offset(axis)
                            End If
                            hasaxis = True
                        End If
                    Next
                Next
                If Not hasaxis Then Return
                If probe Then target = ProbeEnd(target)
                For axis As Integer = 0 To 3
                    machine(axis) = target(axis)
                Next
            End SyncLock
        End Sub

        ' A G31 ends at the first surface its path crosses, with var 5060 = 0 and vars 5061 to 5063
        ' the X/Y/Z work position there; crossing none it ends at its target with var 5060 = 1.
        Private Function ProbeEnd(ByVal target As Double()) As Double()
            Dim nearest As Double = 2
            Dim contact As Tuple(Of Integer, Double, Double) = Nothing
            SyncLock surfaces
                For Each surface As Tuple(Of Integer, Double, Double) In surfaces
                    Dim other As Integer = If(surface.Item1 = 0, 1, 0)
                    Dim travel As Double = target(surface.Item1) - machine(surface.Item1) - surface.Item3 * (target(other) - machine(other))
                    If travel <> 0 Then
                        Dim part As Double = (surface.Item2 + surface.Item3 * machine(other) - machine(surface.Item1)) / travel
                        If part > 0 AndAlso part <= 1 AndAlso part < nearest Then
                            nearest = part
                            contact = surface
                        End If
                    End If
                Next
            End SyncLock
            SyncLock vars
                vars(5060) = If(nearest > 1, 1, 0)
                If nearest <= 1 Then
                    For axis As Integer = 0 To 3
                        target(axis) = machine(axis) + (target(axis) - machine(axis)) * nearest
                    Next
                    target(contact.Item1) = contact.Item2 + contact.Item3 * target(If(contact.Item1 = 0, 1, 0))
                    For axis As Integer = 0 To 2
                        vars(5061 + axis) = target(axis) - offset(axis)
                    Next
                End If
            End SyncLock
            Return target
        End Function
    End Class
End Namespace
