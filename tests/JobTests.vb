Imports Xunit

' One test for each job the plugin does, started as the host starts it.
Public Class JobTests
    ''' <summary>
    ''' Axis indices as the stub numbers them (0 X, 1 Y, 2 Z), typed Double so they fit in the
    ''' Double data rows of the tables below.
    ''' </summary>
    Private Const X As Double = 0, Y As Double = 1, Z As Double = 2

    <Fact>
    Public Sub Handshake()
        Dim rig As New TestHost()
        Dim properties = rig.Plugin.Getproperties_event(New Plugininterface.Entry.Pluginproperties())
        Assert.Equal("2022 Screenset", properties.pluginname)
        Assert.Equal("Sam Carter", properties.author)
        ' The expected version is read from the plugin assembly at run time, so this check follows
        ' whatever version the build stamps.
        Assert.Equal(GetType(ClassLibrary1.UCCNCplugin).Assembly.GetName().Version.ToString(), properties.pluginversion)
    End Sub

    <Fact>
    Public Sub RestoreTheScreenAtStartUp()
        ' The [Checkboxes] section is the host's own saved state, applied by the stub before the
        ' plugin runs: checkbox 86 already checked is what must light button 10301 after one
        ' Loop_event, the same pairing ChooseOneOfAGroup relies on.
        Dim profile As String = "[Checkboxes]" & vbLf & "86=True" & vbLf & "[UserCheckboxes]" & vbLf & "20330=True" & vbLf & "20347=True" & vbLf & "20700=True" & vbLf &
            "20737=True" & vbLf & "20740=True" & vbLf & "20741=True" & vbLf & "[UserTextFields]" & vbLf & "20327=-12.5" & vbLf &
            "20340=100" & vbLf & "20355=1" & vbLf & "20356=5" & vbLf & "20326=7" & vbLf & "[2022_Jog_Speeds]" & vbLf & "913=1"
        Dim rig As New TestHost(profile)
        rig.Plugin.Loop_event()
        Assert.True(rig.Host.Getbuttonstate(10301))
        Assert.True(rig.Host.Getcheckboxstate(True, 20330) AndAlso rig.Host.Getbuttonstate(10330))
        ' Values return from the profile except 20326, saved as 7 but expected as 0; 913 comes
        ' from the [2022_Jog_Speeds] section rather than [UserTextFields].
        Assert.Equal({"100", "1", "0", "-12.5"}, {rig.Field(20340), rig.Field(913), rig.Field(20326), rig.Field(20327)})
        Assert.True(rig.Host.GetLED(700))
        ' The log must hold exactly these two lines, so restoring the screen may send no G-code
        ' and press no host button.
        Assert.Equal({"status: Tool Setter Calibration restored from previous session", "output pin set: port 1 pin 5"}, rig.Log())

        ' The calibration comes back only with both 20347 and 20700 checked.
        rig = New TestHost(profile.Replace("20347=True", "20347=False"))
        rig.Plugin.Loop_event()
        Assert.Equal("0", rig.Field(20327))
        Assert.False(rig.Host.GetLED(700))
    End Sub

    <Fact>
    Public Sub AnswerAHostMessage()
        Assert.Equal("Return string by Plugintest", TestHost.Started().Plugin.Informplugin_event("hello"))
    End Sub

    <Fact>
    Public Sub ToggleAnOptionButton()
        Dim rig = TestHost.Started()
        rig.Plugin.Buttonpress_event(10308, True)
        ' The first press goes straight to Buttonpress_event and is polled with WaitFor, so the
        ' state may appear only after the call returns; the second goes through Press and is
        ' checked at once.
        Assert.True(TestHost.WaitFor(Function() rig.Host.Getbuttonstate(10308)))
        Assert.True(rig.Host.Getcheckboxstate(True, 353))
        rig.Press(10308)
        Assert.False(rig.Host.Getbuttonstate(10308) OrElse rig.Host.Getcheckboxstate(True, 353))
    End Sub

    <Fact>
    Public Sub ChooseOneOfAGroup()
        Dim rig = TestHost.Started()
        rig.Press(10301)
        rig.Press(10303)
        ' Buttons 10301 to 10305 pair in order with checkboxes 86, 87, 88, 214 and 215: choosing
        ' 10303 after 10301 must leave only the third of each set on.
        Assert.Equal({False, False, True, False, False}, {10301, 10302, 10303, 10304, 10305}.Select(Function(b) rig.Host.Getbuttonstate(b)))
        Assert.Equal({False, False, True, False, False}, {86, 87, 88, 214, 215}.Select(Function(c) rig.Host.Getcheckboxstate(True, c)))
        ' Checking 86 from outside and then pressing the already chosen 10303 again must change
        ' neither: the button stays on and 86 stays checked.
        rig.Check(86)
        rig.Press(10303)
        Assert.True(rig.Host.Getcheckboxstate(True, 86))
        Assert.True(rig.Host.Getbuttonstate(10303))
    End Sub

    <Fact>
    Public Sub SafeZOptionAndTouchOffMethod()
        Dim rig = TestHost.Started()
        rig.Press(10442)
        Assert.True(rig.Host.Getbuttonstate(10442) AndAlso rig.Host.Getcheckboxstate(True, 376))
        rig.Press(10344)
        Assert.True(rig.Host.Getbuttonstate(10344) AndAlso rig.Host.Getcheckboxstate(True, 75))
        ' Each of the two presses must pass exactly one press of host button 168 on, and nothing
        ' else may reach the log.
        Assert.Equal({"host button: 168", "host button: 168"}, rig.Log())
    End Sub

    <Fact>
    Public Sub ResetAnAxisScale()
        Dim rig = TestHost.Started()
        rig.Fields(2441, 2.5)
        rig.Press(10668)
        Assert.Equal("1", rig.Field(2441))
    End Sub

    <Fact>
    Public Sub SimultaneousScalingAndMirror()
        Dim rig = TestHost.Started()
        rig.Press(10699)
        ' Turning 10699 on must light 10721 too, and a press of 10721 turns both off; the log
        ' shows each change reaching the host as button 554, which flips LED 246 in the stub, and
        ' the mirror 10722 as 547.
        Assert.True(rig.Host.Getbuttonstate(10699) AndAlso rig.Host.Getbuttonstate(10721))
        rig.Press(10721)
        Assert.False(rig.Host.Getbuttonstate(10699) OrElse rig.Host.Getbuttonstate(10721))
        rig.Press(10722)
        Assert.True(rig.Host.Getbuttonstate(10722))
        Assert.Equal({"host button: 554", "host button: 554", "host button: 547"}, rig.Log())
    End Sub

    <Fact>
    Public Sub StepTheJogSpeedOrIncrement()
        Dim rig = TestHost.Started()
        ' Twelve steps sit in 20328 to 20339. With LED 145 lit, field 913 steps through the first
        ' six (0.01 to 50); with LED 146 lit, 2027 steps through the last six (100 to 5000). Both
        ' wrap: 10 up gives 50, 50 up gives 0.01, 0.01 down gives 50, 5000 up gives 100, 100 down
        ' gives 5000.
        rig.Fields(20328, 0.01, 20329, 0.1, 20330, 1, 20331, 5, 20332, 10, 20333, 50,
                   20334, 100, 20335, 200, 20336, 500, 20337, 1000, 20338, 2000, 20339, 5000, 913, 10, 2027, 5000)
        rig.Host.SetLED(True, 145)
        rig.Press(10700)
        Assert.Equal("50", rig.Field(913))
        rig.Press(10700)
        Assert.Equal("0.01", rig.Field(913))
        rig.Press(10701)
        Assert.Equal("50", rig.Field(913))
        rig.Host.SetLED(False, 145)
        rig.Host.SetLED(True, 146)
        rig.Press(10700)
        Assert.Equal("100", rig.Field(2027))
        rig.Press(10701)
        Assert.Equal("5000", rig.Field(2027))
        ' A step that is not a number must not escape the button press; the conversion error is
        ' expected as the last status line.
        rig.Fields(20328, "x")
        rig.Press(10701)
        Assert.Equal("status: Error - Conversion from string ""x"" to type 'Double' is not valid.", rig.Log().Last())
    End Sub

    <Fact>
    Public Sub ZeroZ()
        Dim rig = TestHost.Started()
        ' Setting 228 to 7 makes the work Z 7; 10703 must bring it to 0 through host button 102,
        ' which in the stub moves the Z offset to the machine Z.
        rig.Fields(228, 7)
        rig.Press(10703)
        Assert.Equal(0.0, rig.Host.GetZpos())
        ' With LED 700 lit, the same button asks first: Cancel leaves the LED, the -3 in 20327 and
        ' Z untouched, while OK resets the calibration before zeroing, which gives the log order
        ' asserted below.
        rig.Host.SetLED(True, 700)
        rig.Fields(20327, -3)
        Assert.Equal({"Tool Setter Calibration!!"}, rig.Press(10703, "Cancel"))
        Assert.True(rig.Host.GetLED(700))
        Assert.Equal("-3", rig.Field(20327))
        Assert.Equal({"Tool Setter Calibration!!"}, rig.Press(10703, "OK"))
        Assert.False(rig.Host.GetLED(700))
        Assert.Equal("0", rig.Field(20327))
        Assert.Equal({"host button: 102", "status: Z axis Zero canceled by user", "status: Tool Setter Calibration reset",
                      "status: Z axis coordinate set to 0.", "host button: 102"}, rig.Log())
    End Sub

    <Fact>
    Public Sub ToolChange()
        Dim rig = TestHost.Started()
        ' In the stub, the T word of a sent line is what sets field 897, so "3" there shows that
        ' T3 M6 reached the host; 20326 must read 0 afterwards.
        rig.Fields(20326, 3)
        rig.Press(10669)
        Assert.Equal({"T3 M6"}, rig.Gcode())
        Assert.Equal({"3", "0"}, {rig.Field(897), rig.Field(20326)})
    End Sub

    <Fact>
    Public Sub GoToToolChangePosition()
        Dim rig = TestHost.Started()
        rig.Fields(20314, 100, 20315, 50, 20316, -10, 20300, -2, 2438, 2)
        rig.Check(20330)
        rig.Press(10670)
        ' Z must lift to machine -2 from 20300 before X and Y move, and only then drop to the -10
        ' in 20316, ending at machine 100, 50, -10.
        Assert.Equal({"G53 G0 Z-2", "G53 G0 X100 Y50", "G53 G0 Z-10"}, rig.Gcode())
        Assert.Equal({100.0, 50.0, -10.0}, {rig.Host.Machineposition(0), rig.Host.Machineposition(1), rig.Host.Machineposition(2)})
        Assert.Equal("2", rig.Field(2438))
        Assert.Contains("status: Machine moved to Tool Change Position.", rig.Log())
    End Sub

    <Fact>
    Public Sub GoToZero()
        Dim rig = TestHost.Started()
        rig.Fields(226, 5, 227, 6, 228, 7)
        rig.Press(10676)
        ' X, Y and A return before Z; a second press finds every axis at 0 and must report that
        ' instead.
        Assert.Equal({"G0 X0 Y0 A0", "G0 Z0"}, rig.Gcode())
        Assert.Equal({0.0, 0.0, 0.0}, {rig.Host.GetXpos(), rig.Host.GetYpos(), rig.Host.GetZpos()})
        rig.Press(10676)
        Assert.Equal({"status: GoTo Zero Complete.", "status: Axes are already at Origin."}, rig.Log().Where(Function(l) l.StartsWith("status")))

        rig = TestHost.Started()
        ' With 20345 and 20346 checked, the run must first lift to machine Z -1 from 20300, and no
        ' G0 Z0 follows the XY move.
        rig.Fields(226, 5, 228, 7, 20300, -1)
        rig.Check(20345, 20346)
        rig.Press(10676)
        Assert.Equal({"G53 G0 Z-1", "G0 X0 Y0 A0"}, rig.Gcode())
    End Sub

    ' Touch plate and tool setter: Z surface at machine -30, plate 5 thick, clearance plane 10,
    ' probing distance 50, retract 2, feeds 50 and 20, Z clearance 2, setter at machine X100 Y50.
    Friend Shared Function ZeroingRig() As TestHost
        Dim rig = TestHost.Started()
        rig.Fields(20301, 5, 20304, 10, 20305, 50, 20306, 2, 20309, 50, 20310, 20, 20311, 2, 20302, 100, 20303, 50)
        ' The Z surface is a flat plane, so the same surface at machine -30 also answers the probe
        ' at the tool setter position X100 Y50.
        rig.Host.AddSurface(2, -30)
        Return rig
    End Function

    <Fact>
    Public Sub ToolSetterReferenceCalibration()
        Dim rig = ZeroingRig()
        Assert.Empty(rig.Press(10671))
        ' Traced through the stub: the fast probe from Z0 stops at -30, retracts 2 to -28 and
        ' probes 50 lower at feed 20. With Z then zeroed 5 below the contact, the clearance move
        ' is work Z10, and at the setter the probe meets the same surface at work Z 5 (retract to
        ' 7, slow probe to -43). That 5 is the reference expected in 20327.
        Assert.Equal({"G31 Z-50 F50", "G0 Z-28", "G31 Z-78 F20", "G0 Z-30", "G0 Z10", "G53 G0 X100 Y50",
                      "G31 Z-40 F50", "G0 Z7", "G31 Z-43 F20", "G0 Z5", "G0 Z10", "F0"}, rig.Gcode())
        Assert.Equal("5", rig.Field(20327))
        Assert.True(rig.Host.GetLED(700) AndAlso rig.Host.Getcheckboxstate(True, 20700))
        Assert.Contains("status: Toolsetter Reference Position is now Saved", rig.Log())
    End Sub

    <Fact>
    Public Sub AutomaticZZero()
        Dim rig = ZeroingRig()
        rig.Fields(20313, 1)
        rig.Check(20685, 20678)
        rig.Press(10672)
        Assert.Equal({"G31 Z-50 F50", "G0 Z-28", "G31 Z-78 F20", "G0 Z-30", "G0 Z10", "F0"}, rig.Gcode())
        ' The probe moves match the calibration run up to the clearance move; the expected zero of
        ' -34 differs from contact -30 less plate 5 by exactly the 1 set in 20313, and fields 141
        ' and 165 must receive the same -34.
        Assert.Equal(-34.0, rig.Zero(Z))
        Assert.Equal({"-34", "-34"}, {rig.Field(141), rig.Field(165)})
        Assert.Contains("status: Z axis is now zeroed for all offsets G54-G59", rig.Log())
    End Sub

    <Fact>
    Public Sub SelectAProbingMode()
        Dim rig = TestHost.Started()
        rig.Press(10704)
        rig.Press(10705)
        ' Only the last chosen of the 15 mode buttons 10704 to 10718 stays on, and the X- mode
        ' lights LEDs 825, 826, 828 and 829; pressing it again must clear those LEDs and the
        ' description field.
        Assert.Equal({10705}, Enumerable.Range(10704, 15).Where(Function(b) rig.Host.Getbuttonstate(b)))
        Assert.Equal({825, 826, 828, 829}, Enumerable.Range(825, 6).Where(Function(l) rig.Host.GetLED(l)))
        Assert.Equal("Probe in X- Direction (Left)", rig.Field(20369))
        rig.Press(10705)
        Assert.False(rig.Host.Getbuttonstate(10705))
        Assert.Empty(Enumerable.Range(825, 6).Where(Function(l) rig.Host.GetLED(l)))
        Assert.Equal("", rig.Field(20369))

        ' With edge probing on, a side mode clears its own zero option; a Y-only mode leaves a
        ' Y zero option that is already checked.
        rig.Check(20731, 20726, 20728)
        rig.Host.Log.Clear()
        rig.Press(10704)
        rig.Press(10716)
        rig.Press(10717)
        Assert.Equal({"host button: 10730", "host button: 10726", "host button: 10728", "host button: 10726", "host button: 10726"}, rig.Log())
    End Sub

    <Fact>
    Public Sub ChooseZeroAndProbeOptions()
        Dim rig = TestHost.Started()
        rig.Press(10712)
        rig.Press(10725)
        rig.Press(10726)
        ' Pressing 10726 after 10725 must leave only 20726 checked among 20725 to 20730, while the
        ' mode button 10712 stays lit beside it.
        Assert.Equal({20726}, Enumerable.Range(20725, 6).Where(Function(c) rig.Host.Getcheckboxstate(True, c)))
        Assert.Equal({10712, 10726}, Enumerable.Range(10704, 27).Where(Function(b) rig.Host.Getbuttonstate(b)))
        Assert.Equal("Probe Boss, Set Zero at Center Left Edge", rig.Field(20368))

        rig.Press(10704)
        rig.Press(10731)
        ' Pressing 10731 with mode 10704 chosen must check 20731, light LED 826 and pass host
        ' button 10730 on.
        Assert.True(rig.Host.Getcheckboxstate(True, 20731) AndAlso rig.Host.GetLED(826))
        Assert.Equal("host button: 10730", rig.Log().Last())
    End Sub

    <Fact>
    Public Sub ProbeAnEdge()
        ' mode, axis, surface, result field, edge
        For Each edge As Double() In {({10704, X, 10, 20360, 11}), ({10705, X, -10, 20360, -11}), ({10706, Y, 10, 20361, 11}), ({10707, Y, -10, 20361, -11})}
            Dim rig = TestHost.Started()
            rig.ProbeData()
            rig.Check(20726, 20727, 20728, 20729)
            rig.Probe(CInt(edge(0)), edge(1), edge(2))
            ' Each edge is expected 1 beyond its surface along the probe's travel (10 gives 11,
            ' -10 gives -11), written with six decimals, and the same value becomes that axis's
            ' zero.
            Assert.Equal(edge(4).ToString("0.000000"), rig.Field(CInt(edge(3))))
            Assert.Equal(edge(4), rig.Zero(CInt(edge(1))))
        Next

        Dim skew = TestHost.Started()
        skew.ProbeData()
        skew.Fields(20348, 20)
        skew.Check(20731, 20732)
        ' A surface at X10 that leans back 0.05 per unit of Y: at Y-20 it stands at X11, 1 further
        ' over the edge distance of 20, atan(1 / 20) = 2.862405°.
        skew.Host.AddSurface(X, 10, -0.05)
        skew.Probe(10704)
        Assert.Equal({"2.8624°", "1.000000"}, {skew.Field(20366), skew.Field(20367)})
        ' The angle is shown with four decimals in 20366 but sent in G68 with six, after a Y move
        ' of the 20 edge distance set in 20348.
        Assert.Equal({"G0 Y-20", "G68 A0 B0 R2.862405"}, skew.Gcode().Where(Function(l) l.StartsWith("G0 Y") OrElse l.StartsWith("G68")))
        ' The same turn seen from the X- and Y- sides: the left edge leans back alike, the lower
        ' edge rises 0.05 per unit of X.
        For Each side As Double() In {({10705, X, -10, -0.05}), ({10707, Y, -10, 0.05})}
            skew = TestHost.Started()
            skew.ProbeData()
            skew.Fields(20348, 20)
            skew.Check(20731, 20732)
            skew.Host.AddSurface(CInt(side(1)), side(2), side(3))
            skew.Probe(CInt(side(0)))
            Assert.Equal("2.8624°", skew.Field(20366))
        Next
    End Sub

    <Fact>
    Public Sub ProbeAnOutsideCorner()
        ' mode, X surface, Y surface, X edge, Y edge
        For Each corner As Double() In {({10708.0, -5, 10, -4, 11}), ({10709.0, 10, 5, 11, 4}), ({10710.0, 5, -10, 4, -11}), ({10711.0, -10, -5, -11, -4})}
            Dim rig = TestHost.Started()
            rig.ProbeData()
            rig.Check(20725)
            rig.Probe(CInt(corner(0)), X, corner(1), Y, corner(2))
            ' Each expected corner coordinate lies 1 from its surface (-5 and 10 give -4 and 11; 5
            ' and -10 give 4 and -11), written with six decimals, and it also becomes the X and Y
            ' zero.
            Assert.Equal({corner(3).ToString("0.000000"), corner(4).ToString("0.000000")}, {rig.Field(20360), rig.Field(20361)})
            Assert.Equal({corner(3), corner(4)}, {rig.Zero(X), rig.Zero(Y)})
        Next

        ' The Z touch option ticked after start-up: with the tool setter calibrated the run asks
        ' first, Cancel stops it before any motion, OK runs it.
        Dim triple = TestHost.Started()
        triple.ProbeData()
        triple.Check(20725, 20734)
        triple.Host.SetLED(True, 700)
        triple.Press(10708)
        ' Cancel must end the run with no G-code at all; the surfaces are added only afterwards,
        ' so the OK run is the first to probe anything.
        Assert.Equal({"Material Offset < 0"}, triple.Press(10719, "Cancel"))
        Assert.Empty(triple.Gcode())
        triple.Host.AddSurface(X, -5)
        triple.Host.AddSurface(Y, 10)
        triple.Host.AddSurface(Z, -5)
        triple.Press(10719)
        ' The expected Z zero equals the Z surface at -5.
        Assert.Equal(-5.0, triple.Zero(Z))
        ' A second run lifts Z by 10 from where the first left it, 1 above the new zero.
        triple.Host.Log.Clear()
        triple.Host.AddSurface(Y, 15)
        triple.Press(10719)
        Assert.Contains("G0 Z11", triple.Gcode())
    End Sub

    <Fact>
    Public Sub ProbeABossOrPocket()
        ' mode, X surfaces, Y surfaces, width, height, centre X, centre Y
        For Each shape As Double() In {({10712.0, -10, -30, 15, -10, 18, 23, -20, 2.5}), ({10713.0, -10, 10, -5, 5, 22, 12, 0, 0})}
            ' Boss 10712: X surfaces -10 and -30 are 20 apart, giving width 18 and centre -20, and
            ' Y 15 and -10 give 23 and 2.5. Pocket 10713: -10 and 10 give 22 and centre 0, and -5
            ' and 5 give 12. Each width is the surface gap less 2 for the boss and plus 2 for the
            ' pocket, and the midpoint becomes the zero.
            Dim rig = TestHost.Started()
            rig.ProbeData()
            rig.Check(20725)
            rig.Probe(CInt(shape(0)), X, shape(1), X, shape(2), Y, shape(3), Y, shape(4))
            Assert.Equal(shape.Skip(5).Select(Function(v) v.ToString("0.000000")), {20362, 20363, 20364, 20365}.Select(Function(f) rig.Field(f)))
            Assert.Equal({shape(7), shape(8)}, {rig.Zero(X), rig.Zero(Y)})
        Next
    End Sub

    <Fact>
    Public Sub ProbeABossOrPocketInOneAxis()
        ' mode, axis, surfaces, width field, width, centre field, centre
        For Each shape As Double() In {({10715, X, -10, -30, 20362, 18, 20364, -20}), ({10714, X, -10, 10, 20362, 22, 20364, 0}),
                           ({10717, Y, -10, -30, 20363, 18, 20365, -20}), ({10716, Y, -5, 5, 20363, 12, 20365, 0})}
            Dim rig = TestHost.Started()
            rig.ProbeData()
            rig.Check(20725)
            rig.Probe(CInt(shape(0)), shape(1), shape(2), shape(1), shape(3))
            ' The same rule applies per axis: -10 and -30 give width 18 and centre -20 for 10715
            ' and 10717; -10 and 10 give 22, and -5 and 5 give 12, both centred on 0.
            Assert.Equal({shape(5).ToString("0.000000"), shape(7).ToString("0.000000")}, {rig.Field(CInt(shape(4))), rig.Field(CInt(shape(6)))})
            Assert.Equal(shape(7), rig.Zero(CInt(shape(1))))
        Next
    End Sub

    <Fact>
    Public Sub LaserCentre()
        Dim rig = TestHost.Started()
        rig.Fields(20370, 3, 20371, 4)
        rig.Probe(10718)
        ' Without any surface, 10718 must leave the work position at the values typed in 20370 and
        ' 20371.
        Assert.Equal({3.0, 4.0}, {rig.Host.GetXpos(), rig.Host.GetYpos()})
    End Sub

    <Fact>
    Public Sub RunWithNoModeSelected()
        Dim rig = TestHost.Started()
        Assert.Equal({"No Selection"}, rig.Press(10719))
        ' Without a chosen mode, the run only answers No Selection and logs nothing.
        Assert.Empty(rig.Log())
    End Sub

    <Fact>
    Public Sub RemoveG68Rotation()
        Dim rig = TestHost.Started()
        rig.Press(10720)
        rig.Host.SetLED(True, 254)
        ' The first press, with LED 254 dark, must send nothing; only with the LED lit is the
        ' rotation cleared by a G68 with R0.
        rig.Press(10720)
        Assert.Equal({"G68 A0 B0 R0"}, rig.Gcode())
    End Sub

    <Fact>
    Public Sub ClearProbeResults()
        Dim rig = TestHost.Started()
        Dim results As Integer() = {20360, 20361, 20362, 20363, 20364, 20365, 20366, 20367, 20372, 20373}
        For Each f As Integer In results.Concat({20368})
            rig.Fields(f, 1.5)
        Next
        rig.Press(10723)
        Assert.All(results, Sub(f) Assert.Equal("", rig.Field(f)))
        ' 20368 is not among the cleared results and must keep its 1.5.
        Assert.Equal("1.5", rig.Field(20368))
    End Sub

    <Fact>
    Public Sub ButtonsThePluginIgnores()
        Dim rig = TestHost.Started()
        For Each button As Integer In {10357, 10358, 10359, 10360, 10361, 10449, 10673, 10674, 10675, 10724}
            ' Each listed button must return nothing and stay off, and across all of them the log
            ' must stay empty.
            Assert.Empty(rig.Press(button))
            Assert.False(rig.Host.Getbuttonstate(button))
        Next
        Assert.Empty(rig.Log())
    End Sub
End Class
