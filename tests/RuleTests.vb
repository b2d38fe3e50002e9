Imports Xunit

' The rules and error paths the jobs rest on.
Public Class RuleTests
    ' An X+ edge probe at a surface at machine X10, set up by the given step.
    Private Shared Function EdgeProbe(ByVal setup As Action(Of TestHost)) As TestHost
        ' A fresh rig per call keeps the log, dialogs and fields of one case out of the next;
        ' ProbeData runs before setup so a case can overwrite any probe field it fills.
        Dim rig = TestHost.Started()
        rig.ProbeData()
        setup(rig)
        rig.Host.AddSurface(0, 10)
        ' Pressing 10704 only selects the mode; the log is then cleared so assertions see nothing
        ' but what the run behind 10719 prints.
        rig.Press(10704)
        rig.Host.Log.Clear()
        rig.Press(10719)
        Return rig
    End Function

    <Fact>
    Public Sub StatusCheckStopsMotion()
        ' Each row pairs an LED number with the dialog title it must raise; none of them may send
        ' any G-code.
        For Each status As Object() In {({18, "Machine in Motion"}), ({23, "Homing Error"}), ({25, "RESET Error"}), ({36, "Estop Error"}), ({217, "Feedhold Error"})}
            ' LED 18 is switched off and every other LED in the list is switched on, and each of
            ' these states is enough to stop the run before the first move.
            Dim rig = EdgeProbe(Sub(r) r.Host.SetLED(CInt(status(0)) <> 18, CInt(status(0))))
            Assert.Equal({CStr(status(1))}, rig.Dialogs)
            Assert.Empty(rig.Gcode())
        Next
    End Sub

    <Fact>
    Public Sub ActiveProbeInputStopsProbing()
        Dim rig = EdgeProbe(Sub(r) r.Host.SetLED(True, 37))
        Assert.Equal({"Active Probe Input"}, rig.Dialogs)
        Assert.Empty(rig.Gcode())
        ' Besides the dialog, exactly one status line is printed and nothing else reaches the log.
        Assert.Equal({"status: Probing aborted - Probe input active"}, rig.Log())
    End Sub

    <Fact>
    Public Sub ProbeDataCheckRefusesBadSettings()
        ' Rows hold a number to act on, a second number and the status text expected; rows below
        ' 20700 set that field to the second number, which is 0 in each row.
        For Each bad As Object() In {({20340, 0, "Error - Probing Feedrate = 0."}), ({20342, 0, "Error - Probing Distance = 0."}),
                         ({20346, 0, "Error - Probing Diameter = 0."}), ({20347, 0, "Error - Retract Distance = 0."}),
                         ({20731, 20348, "Error - Edge Distance = 0."}), ({20735, 20353, "Error - XY Feedrate = 0."}),
                         ({20736, 20354, "Error - Z Feedrate = 0."})}
            Dim rig = EdgeProbe(Sub(r)
                                    ' Rows above 20700 only tick their checkbox, and the field in
                                    ' the second column is never set, so the edge distance or Z/XY
                                    ' feed enabled by that box is checked as 0.
                                    If CInt(bad(0)) > 20700 Then r.Check(CInt(bad(0))) Else r.Fields(bad(0), bad(1))
                                End Sub)
            Assert.Equal({"status: " & CStr(bad(2))}, rig.Log())
        Next

        ' A probe diameter of 0 takes the current tool's diameter.
        Dim tool = EdgeProbe(Sub(r) r.Fields(20346, 0, 897, 2, 2502, 4))
        ' With the default diameter of 2 this field reads 11.000000, as the next case and
        ' IncrementalModeIsPutBack show; the tool values move it to 12.000000.
        Assert.Equal("12.000000", tool.Field(20360))
        ' The air pin fields are read only for air by pin; text there does not stop the run.
        Dim air = EdgeProbe(Sub(r) r.Fields(20356, "x"))
        Assert.Equal("11.000000", air.Field(20360))
    End Sub

    <Fact>
    Public Sub ProbeWithoutContactFailsAndRestores()
        ' Captured from the answering thread while the failure dialog is still open, to see the
        ' field as it was mid-run.
        Dim scaleDuringDialog As String = Nothing
        Dim rig = TestHost.Started()
        rig.ProbeData()
        rig.Fields(2438, 2, 867, 500)
        rig.Host.Codesync("G1")
        ' No surface is added, so the G31 finds no contact.
        rig.OnDialog = Sub() scaleDuringDialog = rig.Field(2438)
        rig.Press(10704)
        Assert.Equal({"Probing Error"}, rig.Press(10719))
        ' The field reads 1 while the dialog is open, and it is set back to 2 only after the
        ' dialog is answered.
        Assert.Equal("1", scaleDuringDialog)
        Assert.Equal("2", rig.Field(2438))
        ' F500 restores the feed held in field 867 after the probe's F100, and the closing G1
        ' restores the motion mode set before the run.
        Assert.Equal({"G1", "G31 X20 F100", "F500", "G1"}, rig.Gcode())
        Assert.Contains("status: Probing Failed", rig.Log())
    End Sub

    <Fact>
    Public Sub StopEndsARun()
        Dim rig = EdgeProbe(Sub(r) r.Host.PressStop())
        ' The stopped G31 is still logged, followed by one status line; no retract or restore move
        ' follows it.
        Assert.Equal({"gcode: G31 X20 F100 (stopped)", "status: Stop Button Pressed - Probing Aborted."}, rig.Log())

        rig = TestHost.Started()
        rig.Fields(226, 5)
        rig.Host.PressStop()
        rig.Press(10676)
        Assert.Equal({"gcode: G0 X0 Y0 A0 (stopped)", "status: Stop Button Pressed - Goto Zero stopped."}, rig.Log())

        ' A stop while the boss routine lowers Z to the Y walls.
        rig = TestHost.Started()
        rig.ProbeData()
        rig.Host.PressStop(11)
        ' Pairs are axis and machine coordinate: X walls at -10 and -30, Y walls at 15 and -10.
        rig.Probe(10712, 0, -10, 0, -30, 1, 15, 1, -10)
        ' SkipWhile drops the moves made before the stop, so the assertion starts at the stopped Z
        ' move.
        Assert.Equal({"gcode: G0 Z0 (stopped)", "status: Stop Button Pressed - Probing Aborted."}, rig.Log().SkipWhile(Function(l) Not l.EndsWith("(stopped)")))

        ' Stops while auto Z zero retracts for its second touch and while calibration moves to
        ' the contact: the run ends there and sets no Z.
        For Each stopped As Object() In {({10672, 1, "G0 Z-28", "Auto Zero"}), ({10671, 3, "G0 Z-30", "Calibration"})}
            rig = JobTests.ZeroingRig()
            rig.Host.PressStop(CInt(stopped(1)))
            rig.Press(CInt(stopped(0)))
            Assert.Equal({"gcode: " & CStr(stopped(2)) & " (stopped)", "status: Stop Button Pressed - " & CStr(stopped(3)) & " aborted."},
                         rig.Log().SkipWhile(Function(l) Not l.EndsWith("(stopped)")))
            ' Machine position minus work position staying 0 shows the aborted run left the Z zero
            ' where it was.
            Assert.Equal(0.0, rig.Zero(2))
        Next
    End Sub

    <Fact>
    Public Sub AirBlastAroundEachProbeMove()
        For Each air As Object() In {({20738, "gcode: M7", "gcode: M9"}), ({20739, "gcode: M8", "gcode: M9"}),
                         ({20740, "output pin set: port 1 pin 5", "output pin cleared: port 1 pin 5"}),
                         ({20741, "output pin cleared: port 1 pin 5", "output pin set: port 1 pin 5"})}
            ' Each row ticks 20737, its own box and 20740; the rows for 20738 and 20739 still give
            ' coolant codes, so their box takes precedence over the pin box, and 20741 reverses
            ' the pin order.
            Dim rig = EdgeProbe(Sub(r) r.Check(20737, CInt(air(0)), 20740))
            Assert.Equal({CStr(air(1)), "gcode: G31 X20 F100", CStr(air(2))}, rig.Log().Take(3))
        Next
    End Sub

    <Fact>
    Public Sub FeedOverrideScalesProbeFeeds()
        Dim rig = EdgeProbe(Sub(r) r.Fields(232, "50%"))
        ' With a 50% override the probe feed of 100 is sent as 200, so the feed that actually
        ' results stays 100.
        Assert.Equal("G31 X20 F200", rig.Gcode().First())
    End Sub

    <Fact>
    Public Sub IncrementalModeIsPutBack()
        Dim rig = EdgeProbe(Sub(r) r.Host.Codesync("G91"))
        ' The run switches to G90 before its first G31 and puts G91 back as its last line.
        Assert.Equal({"G90", "G31 X20 F100"}, rig.Gcode().Take(2))
        Assert.Equal("G91", rig.Gcode().Last())
        ' The result field matches the absolute-mode run, so the mode switch does not change the
        ' measurement.
        Assert.Equal("11.000000", rig.Field(20360))

        ' Also when a stop or a probe without contact ends the run.
        rig = EdgeProbe(Sub(r)
                            r.Host.Codesync("G91")
                            r.Host.PressStop(1)
                        End Sub)
        ' Even a stopped run ends with G91, after the stopped probe move.
        Assert.Equal({"G90", "G31 X20 F100 (stopped)", "G91"}, rig.Gcode())
        rig = TestHost.Started()
        rig.ProbeData()
        rig.Host.Codesync("G91")
        rig.Press(10704)
        rig.Press(10719)
        Assert.Equal("G91", rig.Gcode().Last())

        ' Go to zero and the tool-change position stopped on their way.
        For Each button As Integer In {10676, 10670}
            rig = TestHost.Started()
            rig.Fields(226, 5)
            rig.Host.Codesync("G91")
            rig.Host.PressStop(1)
            rig.Press(button)
            Assert.Equal("G91", rig.Gcode().Last())
            ' Substring(8, 19) skips the 8 characters of "status: " and keeps the 19 of "Stop
            ' Button Pressed", so the rest of each message may differ between the two buttons.
            Assert.Equal({"Stop Button Pressed"}, rig.Log().Where(Function(l) l.StartsWith("status: ")).Select(Function(l) l.Substring(8, 19)))
        Next
    End Sub

    <Fact>
    Public Sub ToolChangeRefusals()
        Dim rig = TestHost.Started()
        rig.Fields(20326, 3)
        rig.Host.SetLED(False, 56)
        Assert.Equal({"Axis not Referenced"}, rig.Press(10669))
        rig.Host.SetLED(True, 56)
        rig.Check(76)
        Assert.Equal({"Too Change Error"}, rig.Press(10669))
        rig.Host.Setcheckboxstate(True, False, 76)
        rig.Fields(20326, 0)
        Assert.Equal({"Invalid Too Number"}, rig.Press(10669))
        rig.Fields(20326, 2, 897, 2)
        Assert.Equal({"Invalid Too Number"}, rig.Press(10669))
        ' Refusing a tool number equal to the current one also clears the tool field to 0.
        Assert.Equal("0", rig.Field(20326))
        Assert.Empty(rig.Gcode())
        Assert.Equal({"status: Tool Change Aborted - Tool # < 0", "status: Tool Change Aborted - New tool = Current tool"}, rig.Log())
    End Sub

    <Fact>
    Public Sub ZeroingErrorChecks()
        For Each button As Integer In {10671, 10672}
            For Each fault As String() In {({"Z Axis Position Error"}), ({"Z Axis not Referenced"}), ({"Active Probe Input"}),
                               ({"Plate Thickness"}), ({"Clearance Plane Error"})}
                Dim rig = TestHost.Started()
                ' Valid zeroing values are set first, so in each case only the one fault applied
                ' below can trigger.
                rig.Fields(20301, 5, 20304, 2, 20305, 50, 20306, 2)
                Select Case fault(0)
                    Case "Z Axis Position Error" : rig.Fields(37, -5)
                    Case "Z Axis not Referenced" : rig.Host.SetLED(False, 58)
                    Case "Active Probe Input" : rig.Host.SetLED(True, 37)
                    Case "Plate Thickness" : rig.Fields(20301, -1)
                    Case "Clearance Plane Error" : rig.Check(20679)
                End Select
                Assert.Equal(fault, rig.Press(button))
                Assert.Empty(rig.Gcode())
            Next

            Dim nocontact = TestHost.Started()
            ' No surface is placed, so the touch-off probe never makes contact and the run reports
            ' failure.
            nocontact.Fields(20305, 50, 20309, 50)
            Assert.Equal({"Probing Error"}, nocontact.Press(button))
            Assert.Contains("status: Probing failed - Auto Zero aborted", nocontact.Log())
        Next
    End Sub

    <Fact>
    Public Sub ConfirmDialogsCancel()
        Dim rig = TestHost.Started()
        rig.Host.SetLED(True, 700)
        ' The first dialog is answered with Cancel, and afterwards LED 700 is still on.
        Assert.Equal({"Material Offset < 0"}, rig.Press(10672, "Cancel"))
        Assert.True(rig.Host.GetLED(700))
        rig.Host.SetLED(False, 700)
        rig.Check(20685, 20686)
        ' The negative material offset with both boxes ticked raises the same dialog; cancelling
        ' leaves field 2438 at 2.
        rig.Fields(20313, -1, 2438, 2)
        Assert.Equal({"Material Offset < 0"}, rig.Press(10672, "Cancel"))
        Assert.Equal("2", rig.Field(2438))
        Assert.Equal({"status: Auto Zero canceled by user"}, rig.Log().Where(Function(l) l.Contains("canceled")))
    End Sub
End Class
