' Runs a lower-left corner probing cycle on the controller. It probes the Y edge moving in +Y,
' then steps over by CornerDist and probes the X edge moving in +X. With TripleEdge it also
' touches down in Z. Each touch is a G31 move passed to MyProcThread through the shared gcodestr,
' followed by a back-off, an optional second touch at SlowFeed, and a retract. After every motion
' Stopflag is checked, and a stop restores scaling and clears the flag before leaving. Results go
' to fields 20361 and 20360 (and 228 for Z), and with ZeroCenter also into fields 227 and 226.
Imports System.Windows.Forms

Partial Public Class UCCNCplugin

    Public Sub Probe_Lower_Left()

        Probe_Data()
        ' The Z calibration prompt is only reached with TripleEdge, the one path that later writes
        ' field 228.
        If TripleEdge Then
            'Check for current Z zero on plate at LED #700
            If Controller.GetLED(700) Then
                ' Any result other than OK, including closing the dialog, ends the routine before
                ' any state or motion is touched.
                Dim result = MessageBox.Show("Tool Setter is currently calibrated to Z zero." & Environment.NewLine & "Running Auto Zero routine will require re-calibration. " & Environment.NewLine & "Press OK to continue, or Cancel to abort Auto Zero.", "Material Offset < 0", MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)
                If result <> DialogResult.OK Then
                    Controller.AddStatusmessage("Auto Zero canceled by user")
                    Exit Sub
                Else
                    ' On OK, LED 700, checkbox 20700 and field 20327 are cleared before probing
                    ' starts, so the reset stays in place even if probing later aborts.
                    Controller.SetLED(False, 700)
                    Controller.Setcheckboxstate(True, False, 20700)
                    Controller.Setfield(True, 0, 20327)
                    Controller.AddStatusmessage("Tool Setter Calibration reset")
                End If

            End If
        End If
        ClearProbeData()
        ' ProbeDataFlag is cleared first so that only Probe_Data_Check can set it; a True result
        ' stops the routine before any motion.
        ProbeDataFlag = False
        Probe_Data_Check()

        If ProbeDataFlag Then
            Exit Sub
        End If

        ' Stopflag is cleared here so a stop left over from an earlier run does not abort the
        ' first move.
        Stopflag = False
        StatusCheck()
        If Statusflag Then
            ' Statusflag is reset before leaving so the next call starts clean.
            Statusflag = False
            Exit Sub
        End If

        ' LED 37 is read before any motion, so no G31 move is started while it is already on.
        ProbeActive = Controller.GetLED(37)
        If ProbeActive Then
            System.Windows.Forms.MessageBox.Show("Probe Input is currently active" + Environment.NewLine + "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If


        ' Both probing feeds are scaled in place, e.g. 100 and 20 with feedfactor 0.5 become 50
        ' and 10; ProbeXYFeed and ProbeZFeed are not scaled.
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If

        ' Any axis scale other than 1 is reset before moving; RestoreScale undoes this on a stop
        ' and at the end.
        If (OrigXScale <> 1) Or (OrigYScale <> 1) Or (OrigZScale <> 1) Then
            ResetScale()
        End If

        ' ProbeDelay is in seconds and is rounded to whole milliseconds, e.g. 0.25 gives 250.
        If ProbeDelay > 0 Then
            Controller.Wait(CInt(Math.Round(ProbeDelay * 1000)))
        End If


        ' The targets below are built as absolute values, so distance mode 91 is switched to G90
        ' here and switched back at the end.
        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If

        AirBlast()

        ' For the first, fast Y touch, the target is field 227's value plus ProbeDist.
        YNew = Controller.Getfielddouble(True, 227) + ProbeDist
        gcodestr = "G31 Y" & YNew & " F" & ProbeFeed
        MyProcThread()

        ' The 150 ms pause sits between the probe move and reading variable 5060.
        Controller.Wait(150)

        AirBlastOff()

        ' This stop check follows every motion: it restores scaling, clears Stopflag and exits,
        ' leaving the feed and distance mode as they were set during probing.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' A value of 1 in variable 5060 is treated as a failed probe; it is handed to ProbeFail
        ' and the routine returns at once.
        ProbeFinished = CInt(Controller.Getvar(5060))
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        ' The Y result comes from variable 5062, and TipRadius is subtracted only when it is
        ' positive.
        YNew = Controller.Getvar(5062)
        If TipRadius > 0 Then YNew = YNew - TipRadius
        gcodestr = "G1 Y" & YNew & " F" & ProbeFeed 'Move back to probe input off
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Worked example: 5062 reads 10.0, TipRadius is 0.1, ProbeD is 2 and ProbeRetract is 1.
        ' These give YNew 9.9, Y1Pos 10.9 and a back-off target of 8.9.
        Y1Pos = YNew + (ProbeD / 2)
        YNew = YNew - ProbeRetract

        ' With checkbox 20735 checked, the back-off is a G1 at ProbeXYFeed; otherwise it is a G0
        ' rapid. The same choice recurs for every non-probing move.
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If

        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' The slow Y pass repeats the same steps from the backed-off spot and overwrites Y1Pos and
        ' YNew; with SlowFeed 0 the fast result stands.
        If SlowFeed > 0 Then

            AirBlast()

            YNew = Controller.Getfielddouble(True, 227) + ProbeDist
            gcodestr = "G31 Y" & YNew & " F" & SlowFeed
            MyProcThread()

            Controller.Wait(150)

            ProbeFinished = CInt(Controller.Getvar(5060))

            AirBlastOff()

            If Stopflag Then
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
            gcodestr = "G1 Y" & YNew & " F" & ProbeFeed 'Move back to probe input off
            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            Y1Pos = YNew + (ProbeD / 2)
            YNew = YNew - ProbeRetract

            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 Y" & YNew
            End If

            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If

        ' Field 20361 gets Y1Pos minus YOffset with six decimals (10.9 and YOffset 0 give
        ' 10.900000) and is then validated.
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20361)
        Controller.Validatefield(True, 20361)

        ' With ZeroCenter, field 227 and YNew get the same value, e.g. -2 for ProbeD 2,
        ' ProbeRetract 1 and zero offsets. The later Y step therefore starts from the value now in
        ' that field.
        If ZeroCenter Then
            YNew = (-1 * (ProbeD / 2)) - ProbeRetract - ProbeXYOffset - YOffset
            Controller.Setfield(True, YNew, 227)
            Controller.Validatefield(True, 227)
        End If

        ' The X step-over target is CornerDist below field 226's value; YNew is not changed by
        ' this move.
        XNew = Controller.Getfielddouble(True, 226) - CornerDist 'Move to X corner

        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If

        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' YNew advances by CornerDist plus ProbeRetract from its last value, e.g. -2 with
        ' CornerDist 5 and ProbeRetract 1 gives 4.
        YNew = YNew + CornerDist + ProbeRetract

        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If

        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        AirBlast()

        ' The X touch mirrors the Y touch: its target is field 226 plus ProbeDist, and its result
        ' comes from variable 5061.
        XNew = Controller.Getfielddouble(True, 226) + ProbeDist
        gcodestr = "G31 X" & XNew & " F" & ProbeFeed
        MyProcThread()

        Controller.Wait(150)

        ProbeFinished = CInt(Controller.Getvar(5060))

        AirBlastOff()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        XNew = Controller.Getvar(5061)
        If TipRadius > 0 Then XNew = XNew - TipRadius
        gcodestr = "G1 X" & XNew & " F" & ProbeFeed
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' X1Pos is built the same way as Y1Pos, e.g. 5061 at 3.0, TipRadius 0.1 and ProbeD 2 give
        ' 3.9.
        X1Pos = XNew + (ProbeD / 2)

        XNew = XNew - ProbeRetract

        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If

        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' The slow X pass overwrites X1Pos, and XNew ends at the backed-off position.
        If SlowFeed > 0 Then

            AirBlast()

            XNew = Controller.Getfielddouble(True, 226) + ProbeDist
            gcodestr = "G31 X" & XNew & " F" & SlowFeed
            MyProcThread()

            Controller.Wait(150)

            ProbeFinished = CInt(Controller.Getvar(5060))

            AirBlastOff()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            If ProbeFinished = 1 Then
                ProbeFail()
                Exit Sub
            End If

            XNew = Controller.Getvar(5061)
            If TipRadius > 0 Then XNew = XNew - TipRadius
            gcodestr = "G1 X" & XNew & " F" & ProbeFeed
            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            X1Pos = XNew + (ProbeD / 2)

            XNew = XNew - ProbeRetract

            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 X" & XNew
            End If

            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If

        ' Field 20360 gets X1Pos minus XOffset with six decimals and is then validated.
        Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20360)
        Controller.Validatefield(True, 20360)

        If ZeroCenter Then
            ' Unlike the Y case, the ZeroCenter X value goes only to field 226; XNew keeps its old
            ' value, since no later move is computed from it.
            Controller.Setfield(True, (-1 * (ProbeD / 2)) - ProbeRetract - ProbeXYOffset - XOffset, 226)
            Controller.Validatefield(True, 226)
        End If

        If TripleEdge Then

            ' Z is first lifted ZLift above field 228's value before the move in X and Y.
            ZNew = Controller.Getfielddouble(True, 228) + ZLift

            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 Z" & ZNew & " F" & ProbeZFeed
            Else
                gcodestr = "G0 Z" & ZNew
            End If

            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            ' The single value TripleEdgeXY is used as the target for both axes.
            XNew = TripleEdgeXY
            YNew = TripleEdgeXY

            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 X" & XNew & " Y" & YNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 X" & XNew & " Y" & YNew
            End If

            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If


            AirBlast()

            ' The Z touch moves downward to field 228 minus ProbeDist, and its result from
            ' variable 5063 is used without TipRadius.
            ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
            gcodestr = "G31 Z" & ZNew & " F" & ProbeFeed
            MyProcThread()

            Controller.Wait(150)

            ProbeFinished = CInt(Controller.Getvar(5060))

            AirBlastOff()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            If ProbeFinished = 1 Then
                ProbeFail()
                Exit Sub
            End If

            ZNew = Controller.Getvar(5063)
            gcodestr = "G1 Z" & ZNew & " F" & ProbeFeed
            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            ' After the fast Z touch, the probe rises ProbeRetract above the trip point before the
            ' slow pass.
            ZNew = ZNew + ProbeRetract

            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 Z" & ZNew & " F" & ProbeZFeed
            Else
                gcodestr = "G0 Z" & ZNew
            End If

            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            If SlowFeed > 0 Then

                AirBlast()

                ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
                gcodestr = "G31 Z" & ZNew & " F" & SlowFeed
                MyProcThread()

                Controller.Wait(150)

                ProbeFinished = CInt(Controller.Getvar(5060))

                AirBlastOff()

                If Stopflag Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                End If

                If ProbeFinished = 1 Then
                    ProbeFail()
                    Exit Sub
                End If

                ZNew = Controller.Getvar(5063)
                gcodestr = "G1 Z" & ZNew & " F" & ProbeFeed

                MyProcThread()

                If Stopflag Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                End If

                ' Z1Pos is assigned only in the slow pass.
                Z1Pos = ZNew

                ZNew = ZNew + ProbeRetract

                If Controller.Getcheckboxstate(True, 20735) Then
                    gcodestr = "G1 Z" & ZNew & " F" & ProbeZFeed
                Else
                    gcodestr = "G0 Z" & ZNew
                End If

                MyProcThread()

                If Stopflag Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                End If
            End If

            ' Both paths end ProbeRetract above the last Z trip point, so writing ProbeRetract
            ' here makes that trip point read as 0 in field 228.
            Controller.Setfield(True, ProbeRetract, 228)
            Controller.Validatefield(True, 228)
        End If

        ' On a normal finish, scaling is restored, then CurrentFeed is reissued as an F word
        ' because the probe moves changed the modal feed.
        RestoreScale()

        gcodestr = "F" & CurrentFeed  'Restore feed rate
        MyProcThread()

        If OrigDistMode = 91 Then
            gcodestr = "G91"  'Restore incremental distance mode
            MyProcThread()
        End If

        ' Stopflag is cleared so the next cycle starts without a pending stop.
        Stopflag = False

    End Sub


End Class
