' Probes one workpiece edge in minus or plus Y through the UCCNC controller and reports where it
' is. With EdgeProbe set, it touches the edge at two X positions and reports how far the edge is
' skewed. Both routines share the class's probe settings and flags. Each one loads and checks
' settings, checks machine status and the probe input, and sets up feed, scale and distance mode.
' Every move is sent by putting G-code in gcodestr and calling MyProcThread. Each touch is a G31
' aimed ProbeDist past the current Y, read back through controller variables 5060 and 5062, then a
' move to the touch point and a retract, and at the end scale, feed and G91 are restored.
Imports System
Imports System.Math
Imports Microsoft.VisualBasic
Partial Public Class UCCNCplugin
    
'-------------------------------
   
    '-------------------------------
    
'-----------------------------------------------------
Public Sub Probe_Y_Minus()

    ' Probe_Data runs first so that ClearProbeData and Probe_Data_Check work on freshly loaded
    ' settings.
    Probe_Data()
    ClearProbeData()
    ' Cleared right before Probe_Data_Check so a flag left by an earlier run cannot stop this one;
    ' only the check can raise it and abort here.
    ProbeDataFlag = False
    Probe_Data_Check()
    If ProbeDataFlag = True Then Exit Sub
    ' Reset before any motion. After every later MyProcThread call the flag is tested, so a stop
    ' raised during a move ends the routine before more G-code is sent.
    Stopflag = False

    StatusCheck()
    ' Statusflag is cleared on the way out so the next call does not start already flagged.
    If Statusflag = True Then
        Statusflag = False
        Exit Sub
    End If
    ' LED 37 is read as the probe input. If it is already active, a G31 could not register a new
    ' touch, so the routine refuses to start.
    ProbeActive = Controller.GetLED(37)
    If ProbeActive = True Then
        System.Windows.Forms.MessageBox.Show("Probe Input is currently active" & Environment.NewLine & "Check connections or and try again.", "Active Probe Input", System.Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        Controller.AddStatusmessage("Probing aborted - Probe input active")
        Exit Sub
    End If
    ' Scales both probing feeds together, so ProbeFeed 100 with feedfactor 0.5 sends F50.
    If feedfactor <> 1.0 Then
        ProbeFeed = ProbeFeed * feedfactor
        SlowFeed = SlowFeed * feedfactor
    End If

    ' Scales go to 1 whenever any axis scale differs, so commanded probe distances are not scaled;
    ' from here on, every stop exit calls RestoreScale.
    If (OrigXScale <> 1.0) Or (OrigYScale <> 1.0) Or (OrigZScale <> 1.0) Then
        ResetScale()
    End If

    If ProbeDelay > 0 Then
        ' ProbeDelay is in seconds and Wait takes milliseconds, so 1.5 becomes Wait(1500).
        Controller.Wait(CInt(Round(ProbeDelay * 1000)))
    End If

    ' All targets below are absolute coordinates built from the current position. Incremental mode
    ' 91 is switched to G90 for the probe and switched back at the end.
    If OrigDistMode = 91 Then
        gcodestr = "G90"
        MyProcThread()
    End If

    ' The air blast runs only during each G31 and is turned off right after the result is read.
    AirBlast()

    ' Field 227 is read as the current Y, and the target lies ProbeDist below it: Y 10 with
    ' ProbeDist 20 sends G31 Y-10.
    YNew = Controller.Getfielddouble(True, 227) - ProbeDist
    gcodestr = "G31 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
    MyProcThread()
    ' Waits 150 ms between the G31 returning and reading its result variables.
    Controller.Wait(150)
    ProbeFinished = Controller.Getvar(5060)
    AirBlastOff()

    If Stopflag = True Then
        Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
        RestoreScale()
        Stopflag = False
        Exit Sub
    End If
    ' A value of 1 in variable 5060 is treated as a failed probe; ProbeFail handles that exit, and
    ' no further moves are sent.
    If ProbeFinished = 1 Then
        ProbeFail()
        Exit Sub
    End If

    ' Variable 5062 holds the captured touch Y. TipRadius shifts it in plus Y, and G1 then moves
    ' the machine there at ProbeFeed.
    YNew = Controller.Getvar(5062)
    If TipRadius > 0 Then YNew = YNew + TipRadius
    gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
    MyProcThread()
    If Stopflag = True Then
        Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
        RestoreScale()
        Stopflag = False
        Exit Sub
    End If

    ' Edge position: 5062 = 50.000 and TipRadius 0.02 give 50.02, and ProbeD 6 then gives Y1Pos =
    ' 47.02.
    Y1Pos = YNew - (ProbeD / 2)

    ' Retracts in plus Y, for example from 50.02 to 52.02 with ProbeRetract 2. Checkbox 20735
    ' chooses a G1 at ProbeXYFeed instead of a rapid G0.
    YNew = YNew + ProbeRetract
    If Controller.Getcheckboxstate(True, 20735) = True Then
        gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeXYFeed)
    Else
        gcodestr = "G0 Y" & CStr(YNew)
    End If
    MyProcThread()
    If Stopflag = True Then
        Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
        RestoreScale()
        Stopflag = False
        Exit Sub
    End If

    'Slow Feed
    If SlowFeed > 0 Then

        ' The second, slower touch starts from the retracted position and overwrites Y1Pos, so
        ' when SlowFeed > 0 the reported edge comes from this pass. The G1 back to the touch point
        ' still uses ProbeFeed.
        AirBlast()
        YNew = Controller.Getfielddouble(True, 227) - ProbeDist
        gcodestr = "G31 Y" & CStr(YNew) & " F" & CStr(SlowFeed)
        MyProcThread()
        Controller.Wait(150)
        ProbeFinished = Controller.Getvar(5060)
        AirBlastOff()

        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        YNew = Controller.Getvar(5062)
        If TipRadius > 0 Then YNew = YNew + TipRadius
        gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        Y1Pos = YNew - (ProbeD / 2)

        YNew = YNew + ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" & CStr(YNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

    End If

    ' Edge mode steps EdgeLength along X from the current X (read from field 226). It repeats the
    ' fast and optional slow touch there to get Y2Pos for the second point.
    If EdgeProbe = True Then
        XNew = Controller.Getfielddouble(True, 226) - EdgeLength
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" & CStr(XNew) & " F" & CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" & CStr(XNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        AirBlast()
        YNew = Controller.Getfielddouble(True, 227) - ProbeDist
        gcodestr = "G31 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
        MyProcThread()
        Controller.Wait(150)
        ProbeFinished = Controller.Getvar(5060)
        AirBlastOff()

        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        YNew = Controller.Getvar(5062)
        If TipRadius > 0 Then YNew = YNew + TipRadius
        gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' Uses the same formula as Y1Pos, so the two points differ only by where the edge lies.
        Y2Pos = YNew - (ProbeD / 2)

        YNew = YNew + ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" & CStr(YNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'Slow Feed
        If SlowFeed > 0 Then

            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) - ProbeDist
            gcodestr = "G31 Y" & CStr(YNew) & " F" & CStr(SlowFeed)
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = Controller.Getvar(5060)
            AirBlastOff()

            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            If ProbeFinished = 1 Then
                ProbeFail()
                Exit Sub
            End If

            YNew = Controller.Getvar(5062)

            If TipRadius > 0 Then YNew = YNew + TipRadius
            gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            Y2Pos = YNew - (ProbeD / 2)

            YNew = YNew + ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 Y" & CStr(YNew)
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

        End If
    End If

    If EdgeProbe = True Then
        ' Angle of the edge from the two touches spaced EdgeLength apart along X, converted from
        ' radians to degrees. The second point lies in minus X, so Y1Pos - Y2Pos = 0.1 over
        ' EdgeLength = 50 gives atan(0.002) ≈ 0.1146°. An EdgeLength of 0 makes the quotient
        ' infinite, giving ±90°, or NaN when both points match.
        G68angle = Atan((Y1Pos - Y2Pos) / EdgeLength)
        G68angle = G68angle * (180 / Math.PI)
        ' The angle is shown in field 20366 with four decimals and the Y difference minus YOffset
        ' in field 20367. Each field is validated right after it is set.
        Controller.Setfieldtext(True, G68angle.ToString("0.0000") & "°", 20366)
        Controller.Validatefield(True, 20366)
        Controller.Setfieldtext(True, (Y2Pos - Y1Pos - YOffset).ToString("0.000000"), 20367)
        Controller.Validatefield(True, 20367)
        ' The measured angle in degrees, with six decimals, becomes a G68 rotation about A0 B0.
        If setG68 = True Then
            gcodestr = "G68 A0 B0 R" & G68angle.ToString("0.000000")
            MyProcThread()
        End If
        ' When Onetimeedge is set, button 10731 is pressed after the results are written.
        If Onetimeedge = True Then Controller.Callbutton(10731)
    Else
        ' Without edge mode only one edge is reported: Y1Pos minus YOffset in field 20361.
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20361)
        Controller.Validatefield(True, 20361)
        If ZeroTop = True Then
            ' After the retract the machine sits ProbeD/2 + ProbeRetract above the edge. With
            ' ProbeD 6, ProbeRetract 2 and both offsets 0, field 227 is set to 5, which makes the
            ' edge Y0.
            Controller.Setfield(True, (0 + (ProbeD / 2) + ProbeRetract + ProbeXYOffset - YOffset), 227)
            Controller.Validatefield(True, 227)

        End If
    End If

    'restore original scales
    RestoreScale()

    ' The probe moves left ProbeFeed or SlowFeed as the modal feed, so CurrentFeed is sent again.
    gcodestr = "F" & CurrentFeed
    MyProcThread()
    ' G91 comes back only when it was switched off at the start.
    If OrigDistMode = 91 Then
        gcodestr = "G91"
        MyProcThread()
    End If

    ' Leaves the flag cleared for the next probing call.
    Stopflag = False
End Sub


''' <summary>
''' Mirrors Probe_Y_Minus toward plus Y. Targets add ProbeDist, TipRadius and ProbeRetract are
''' subtracted, ProbeD/2 is added to find the edge, and edge mode steps in plus X.
''' </summary>
Public Sub Probe_Y_Plus()

    Probe_Data()
    ClearProbeData()
    ProbeDataFlag = False
    Probe_Data_Check()
    If ProbeDataFlag = True Then Exit Sub

    Stopflag = False

    StatusCheck()
    If Statusflag = True Then
        Statusflag = False
        Exit Sub
    End If
    ProbeActive = Controller.GetLED(37)
    If ProbeActive = True Then
        System.Windows.Forms.MessageBox.Show("Probe Input is currently active" & Environment.NewLine & "Check connections or and try again.", "Active Probe Input", System.Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        Controller.AddStatusmessage("Probing aborted - Probe input active")
        Exit Sub
    End If
    If feedfactor <> 1.0 Then
        ProbeFeed = ProbeFeed * feedfactor
        SlowFeed = SlowFeed * feedfactor
    End If
    If (OrigXScale <> 1.0) Or (OrigYScale <> 1.0) Or (OrigZScale <> 1.0) Then
        ResetScale()    'Reset scales to 1
    End If

    If ProbeDelay > 0 Then
        Controller.Wait(CInt(Round(ProbeDelay * 1000)))
    End If

    If OrigDistMode = 91 Then
        gcodestr = "G90"
        MyProcThread()

    End If

    AirBlast()

    'fast probe
    YNew = Controller.Getfielddouble(True, 227) + ProbeDist
    ' Field 227 plus ProbeDist: Y 10 with ProbeDist 20 sends G31 Y30, bounding travel if no touch
    ' happens.
    gcodestr = "G31 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
    MyProcThread()
    Controller.Wait(150)
    ProbeFinished = Controller.Getvar(5060)
    AirBlastOff()

    If Stopflag = True Then
        Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
        RestoreScale()
        Stopflag = False
        Exit Sub
    End If
    ' As in the minus routine, a value of 1 in variable 5060 hands the exit to ProbeFail.
    If ProbeFinished = 1 Then
        ProbeFail()
        Exit Sub
    End If

    YNew = Controller.Getvar(5062)
    ' TipRadius moves the touch point back toward minus Y, the side the probe came from.
    If TipRadius > 0 Then YNew = YNew - TipRadius
    gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
    MyProcThread()
    If Stopflag = True Then
        Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
        RestoreScale()
        Stopflag = False
        Exit Sub
    End If

    ' Example: 5062 = 20.000 and TipRadius 0.01 give 19.99, and ProbeD 4 then gives Y1Pos = 21.99.
    Y1Pos = YNew + (ProbeD / 2)

    ' Retracts in minus Y, for example from 19.99 to 17.99 with ProbeRetract 2.
    YNew = YNew - ProbeRetract
    If Controller.Getcheckboxstate(True, 20735) = True Then
        gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeXYFeed)
    Else
        gcodestr = "G0 Y" & CStr(YNew)
    End If
    MyProcThread()
    If Stopflag = True Then
        Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
        RestoreScale()
        Stopflag = False
        Exit Sub
    End If

    'Slow Feed
    If SlowFeed > 0 Then

        ' The slow pass repeats the touch from the retracted position and replaces Y1Pos with its
        ' own result.
        AirBlast()
        YNew = Controller.Getfielddouble(True, 227) + ProbeDist
        gcodestr = "G31 Y" & CStr(YNew) & " F" & CStr(SlowFeed)
        MyProcThread()
        Controller.Wait(150)
        ProbeFinished = Controller.Getvar(5060)
        AirBlastOff()

        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        YNew = Controller.Getvar(5062)
        If TipRadius > 0 Then YNew = YNew - TipRadius
        gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        Y1Pos = YNew + (ProbeD / 2)

        YNew = YNew - ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" & CStr(YNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

    End If

    If EdgeProbe = True Then
        ' The second touch point lies EdgeLength in plus X from the current X.
        XNew = Controller.Getfielddouble(True, 226) + EdgeLength
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" & CStr(XNew) & " F" & CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" & CStr(XNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        AirBlast()
        YNew = Controller.Getfielddouble(True, 227) + ProbeDist
        gcodestr = "G31 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
        MyProcThread()
        Controller.Wait(150)
        ProbeFinished = Controller.Getvar(5060)
        AirBlastOff()

        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        YNew = Controller.Getvar(5062)
        If TipRadius > 0 Then YNew = YNew - TipRadius
        gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' Y2Pos uses the same offset rule as Y1Pos, so the difference between them measures the
        ' edge skew.
        Y2Pos = YNew + (ProbeD / 2)

        YNew = YNew - ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" & CStr(YNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'Slow Feed
        If SlowFeed > 0 Then

            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) + ProbeDist
            gcodestr = "G31 Y" & CStr(YNew) & " F" & CStr(SlowFeed)
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = Controller.Getvar(5060)
            AirBlastOff()

            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            If ProbeFinished = 1 Then
                ProbeFail()
                Exit Sub
            End If

            YNew = Controller.Getvar(5062)
            If TipRadius > 0 Then YNew = YNew - TipRadius
            gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeFeed)
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            Y2Pos = YNew + (ProbeD / 2)

            YNew = YNew - ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Y" & CStr(YNew) & " F" & CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 Y" & CStr(YNew)
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

        End If
    End If

    If EdgeProbe = True Then
        ' Here the difference is taken as Y2Pos - Y1Pos, the reverse of the minus routine. Y2Pos -
        ' Y1Pos = -0.05 over EdgeLength 25 gives atan(-0.002) ≈ -0.1146°.
        G68angle = Atan((Y2Pos - Y1Pos) / EdgeLength)
        G68angle = G68angle * (180 / Math.PI)
        Controller.Setfieldtext(True, G68angle.ToString("0.0000") & "°", 20366)
        Controller.Validatefield(True, 20366)
        ' Field 20367 uses Y2Pos - Y1Pos in both routines, so here it has the same sign as the
        ' angle's numerator.
        Controller.Setfieldtext(True, (Y2Pos - Y1Pos - YOffset).ToString("0.000000"), 20367)
        Controller.Validatefield(True, 20367)
        If setG68 = True Then
            gcodestr = "G68 A0 B0 R" & G68angle.ToString("0.000000")
            MyProcThread()
        End If
        If Onetimeedge = True Then Controller.Callbutton(10731)
    Else
        ' Only the single edge is reported when EdgeProbe is off.
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20361)
        Controller.Validatefield(True, 20361)
        If ZeroBot = True Then
            ' The machine sits ProbeD/2 + ProbeRetract below the edge. With ProbeD 6, ProbeRetract
            ' 2 and both offsets 0, field 227 becomes -5, which puts the edge at Y0.
            Controller.Setfield(True, (0 - (ProbeD / 2) - ProbeRetract - ProbeXYOffset - YOffset), 227)
            Controller.Validatefield(True, 227)
        End If
    End If

    'restore original scales
    RestoreScale()

    ' Resends CurrentFeed because the probe moves changed the modal feed.
    gcodestr = "F" & CurrentFeed
    MyProcThread()

    ' G91 is restored only when OrigDistMode was 91 at the start.
    If OrigDistMode = 91 Then
        gcodestr = "G91"
        MyProcThread()
    End If

    Stopflag = False
End Sub


End Class
