' The example host: loads the plugin on the host stand-in and lets a user run its jobs from
' commands on standard input, one a line (see README.md).
Module Program

    ''' <summary>
    ''' The single plugin instance that Main and Run share for the whole session.
    ''' </summary>
    Private ReadOnly Plugin As New ClassLibrary1.UCCNCplugin()

    Sub Main(ByVal args As String())
        ' The first command-line argument, when there is one, goes to the host. With no arguments,
        ' the host gets Nothing.
        Dim host As New Plugininterface.Entry(If(args.Length > 0, args(0), Nothing))
        ' Init_event must come first. The properties, Startup_event and an initial Loop_event
        ' follow before any command is read.
        Plugin.Init_event(host)
        Dim properties = Plugin.Getproperties_event(New Plugininterface.Entry.Pluginproperties())
        Console.WriteLine("plugin: " & properties.pluginname & ", by " & properties.author & ", version " & properties.pluginversion)
        Plugin.Startup_event()
        Plugin.Loop_event()
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            ' The split stops at three words, so the third keeps the rest of the line. For
            ' example, "gcode G0 X1 Y2" gives {"gcode", "G0", "X1 Y2"}.
            Dim words As String() = line.Trim().Split(New Char() {" "c}, 3, StringSplitOptions.RemoveEmptyEntries)
            Try
                ' A blank line gives no words and is skipped without a message.
                If words.Length > 0 AndAlso Not Run(host, words) Then Console.WriteLine("unknown command: " & line)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                Console.WriteLine("bad number: " & line)
            End Try
            ' Loop_event runs after every line, including unknown or bad commands.
            Plugin.Loop_event()
            line = Console.ReadLine()
        Loop
        Plugin.Shutdown_event()
    End Sub

    ' Does what one command says; False when it is not a command.
    Private Function Run(ByVal host As Plugininterface.Entry, ByVal words As String()) As Boolean
        ' The key joins the command word and the word count. For example, "led 3 on" becomes
        ' "led/3", and "stop" and "stop 2" select different cases.
        Dim command As String = words(0) & "/" & words.Length
        Dim n As Integer
        Select Case command
            ' Numbers are parsed before anything changes, so a bad number leaves the host
            ' untouched.
            Case "field/3", "check/3", "led/3", "press/2", "wait/2" : n = Integer.Parse(words(1))
            Case "show/3" : n = Integer.Parse(words(2))
        End Select
        Select Case command
            Case "field/3"
                host.Setfieldtext(True, words(2), n)
                host.Validatefield(True, n)
            Case "check/3", "led/3"
                ' Any state other than on or off counts as an unknown command.
                If words(2) <> "on" AndAlso words(2) <> "off" Then Return False
                If words(0) = "check" Then host.Setcheckboxstate(True, words(2) = "on", n) Else host.SetLED(words(2) = "on", n)
            Case "press/2"
                ' The plugin handles the press on a thread of its own: wait until it goes quiet.
                Plugin.Buttonpress_event(n, True)
                ' The loop sleeps at least once, then polls every 50 ms until IdleFor(300) reports
                ' true. There is no time limit.
                Do
                    Threading.Thread.Sleep(50)
                Loop Until host.IdleFor(300)
            Case "stop/1"
                host.PressStop()
            Case "stop/2"
                host.PressStop(Integer.Parse(words(1)))
            Case "surface/3"
                ' "XY" would also match at index 0, which is why the next line requires a single
                ' letter.
                Dim axis As Integer = "XYZ".IndexOf(words(1).ToUpperInvariant())
                Dim values As String() = words(2).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                If axis < 0 OrElse words(1).Length <> 1 OrElse values.Length > 2 Then Return False
                ' A missing second value is passed as 0.
                host.AddSurface(axis, Double.Parse(values(0)), If(values.Length > 1, Double.Parse(values(1)), 0))
            Case "gcode/2", "gcode/3"
                ' This rejoins the rest of the line with single spaces.
                host.Codesync(String.Join(" ", words, 1, words.Length - 1))
            Case "inform/2", "inform/3"
                ' CStr turns a Nothing reply into an empty string.
                Console.WriteLine("reply: " & CStr(Plugin.Informplugin_event(String.Join(" ", words, 1, words.Length - 1))))
            Case "show/3"
                Select Case words(1)
                    Case "field" : Console.WriteLine("field " & n & ": " & host.Getfield(True, n))
                    Case "check" : Console.WriteLine("check " & n & ": " & OnOff(host.Getcheckboxstate(True, n)))
                    Case "button" : Console.WriteLine("button " & n & ": " & OnOff(host.Getbuttonstate(n)))
                    Case "led" : Console.WriteLine("led " & n & ": " & OnOff(host.GetLED(n)))
                    Case "var" : Console.WriteLine("var " & n & ": " & host.Getvar(n))
                    Case Else : Return False
                End Select
            Case "show/2"
                If words(1) <> "pos" Then Return False
                Console.WriteLine("work X" & host.GetXpos() & " Y" & host.GetYpos() & " Z" & host.GetZpos() & " A" & host.GetApos() &
                                  ", machine X" & host.Machineposition(0) & " Y" & host.Machineposition(1) &
                                  " Z" & host.Machineposition(2) & " A" & host.Machineposition(3))
            Case "wait/2"
                ' The pause blocks the command loop, so no Loop_event runs meanwhile.
                Threading.Thread.Sleep(n)
            Case Else
                Return False
        End Select
        Return True
    End Function

    Private Function OnOff(ByVal state As Boolean) As String
        Return If(state, "on", "off")
    End Function

End Module
