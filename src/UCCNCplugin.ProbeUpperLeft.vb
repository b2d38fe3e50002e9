Imports System.Windows.Forms

Partial Public Class UCCNCplugin

#Region "2022_Probing_Checkboxes"

    '//  PROBE routine for outside upper left corner of material.
    Public Sub Probe_Upper_Left()
        'Purpose:  Probe upper left corner of material with optional triple edge probe.
        'If the Tool Setter is calibrated to Z zero, running the triple edge probe
        'resets that calibration, so give the user a chance to abort.

        'Get probing data from the display screen and validate.
        Probe_Data()
        If TripleEdge Then
            If Controller.GetLED(700) Then
                Dim result As DialogResult = MessageBox.Show("Tool Setter is currently calibrated to Z zero." _
                    & Environment.NewLine _
                    & "Running Auto Zero routine will require re-calibration. " _
                    & Environment.NewLine _
                    & "Press OK to continue, or Cancel to abort Auto Zero.", _
                    "Material Offset < 0", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)

                ' OK clears LED 700, unchecks checkbox 20700 and sets field 20327 to 0 before
                ' probing starts. Cancel returns before any motion is made.
                If result = DialogResult.OK Then
                    'Reset Tool Setter Calibration LED and uncheck Tool Setter checkbox.
                    Controller.SetLED(False, 700)
                    Controller.Setcheckboxstate(True, False, 20700)
                    Controller.Setfield(True, 0, 20327)
                    Controller.AddStatusmessage("Tool Setter Calibration reset")

                Else
                    Controller.AddStatusmessage("Auto Zero canceled by user")
                    Exit Sub
                End If
            End If
        End If

        ClearProbeData()

        ' The flag is cleared first because Probe_Data_Check only sets it on error, so a result
        ' from an earlier run cannot block this one.
        ProbeDataFlag = False
        Probe_Data_Check()
        'If there was an error, the flag was set in Probe_Data_Check
        If ProbeDataFlag Then
            Exit Sub
        End If

        'Clear external stop flag.
        Stopflag = False

        'Check E-Stop, etc.
        StatusCheck()

        If Statusflag = True Then
            ' Statusflag is cleared before leaving so that a later call starts from False.
            Statusflag = False
            Exit Sub
        End If

        'Check if the Probe Input is already triggered.
        ProbeActive = Controller.GetLED(37)

        ' This check runs before any motion, scale or feed change, so nothing needs restoring when
        ' it aborts.
        If ProbeActive Then
            MessageBox.Show("Probe Input is currently active" _
                & Environment.NewLine _
                & "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If

        'Adjust the feed rates if required
        If feedfactor <> 1 Then
            ' The scaled rates are stored back into ProbeFeed and SlowFeed, so this must run once
            ' per call after they are loaded. For example, 100 x 0.5 gives 50. A SlowFeed of 0
            ' stays 0, so the slow passes stay off.
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If

        'Clear external scale settings if Active
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
            ' Nothing above this line changes the scale, which is why the earlier exits do not
            ' call RestoreScale. Every stop exit after this point does call it.
            ResetScale()
        End If

        'This pause is available to allow any material oils to settle when probing in very close tolerance.
        If ProbeDelay > 0 Then
            ' ProbeDelay is in seconds and Wait takes milliseconds, so 0.5 gives a 500 ms wait.
            Controller.Wait(CInt(Math.Round(ProbeDelay * 1000)))
        End If

        ' The G31 and move targets below are absolute positions, so incremental mode is switched
        ' off for the routine and restored at the end.
        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If

        'Probing in X only.
        AirBlast()
        XNew = Controller.Getfielddouble(True, 226) + ProbeDist
        gcodestr = "G31 X" + XNew.ToString + " F" + ProbeFeed.ToString()
        MyProcThread()
        Controller.Wait(150)

        'Read if the probe was successful.
        ProbeFinished = CInt(Controller.Getvar(5060))

        ' Air is turned off before the stop check, so it is off on every path out of the probe
        ' move.
        AirBlastOff()

        'If stop button was pressed during the probe, stop.
        If Stopflag Then
            ' Each stop exit restores the scale and clears Stopflag, so the next run is not
            ' aborted at once.
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'If the probe was unsuccessful, stop.
        If ProbeFinished = 1 Then
            ' A value of 1 in variable 5060 is treated as a failed probe. The stop check comes
            ' first, so an operator abort is reported as an abort and not as a failure.
            ProbeFail()
            Exit Sub
        End If

        'Account for probe tip radius if nonzero
        XNew = Controller.Getvar(5061)
        If TipRadius > 0 Then
            XNew = XNew - TipRadius
        End If

        'If the probe worked, then the new tool position was captured.  Move back onto the material.
        gcodestr = "G1 X" + XNew.ToString + " F" + ProbeFeed.ToString
        MyProcThread()

        'If stop button was pressed during the probe, stop.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'Record measured X position to variable.
        X1Pos = XNew + ProbeD / 2

        'Retract position.
        XNew = XNew - ProbeRetract

        'Move back off the material to retract position
        If Controller.Getcheckboxstate(True, 20735) = True Then
            ' Checkbox 20735 selects a fed G1 move at ProbeXYFeed instead of a G0 rapid. The same
            ' choice is made for every repositioning move in this routine.
            gcodestr = "G1 X" + XNew.ToString + " F" + ProbeXYFeed.ToString
        Else
            gcodestr = "G0 X" + XNew.ToString
        End If

        MyProcThread()

        'If stop button was pressed, stop.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'Repeat the X probe at the slow feed rate if set.
        If SlowFeed > 0.0 Then
            AirBlast()

            XNew = Controller.Getfielddouble(True, 226) + ProbeDist
            gcodestr = "G31 X" + XNew.ToString + " F" + SlowFeed.ToString()
            MyProcThread()
            Controller.Wait(150)

            'Read if the probe was successful.
            ProbeFinished = CInt(Controller.Getvar(5060))

            AirBlastOff()

            'If stop button was pressed during the probe, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'If the probe was unsuccessful, stop.
            If ProbeFinished = 1 Then
                ProbeFail()
                Exit Sub
            End If

            'Account for probe tip radius if nonzero
            XNew = Controller.Getvar(5061)
            If TipRadius > 0 Then
                XNew = XNew - TipRadius
            End If

            'If the probe worked, then the new tool position was captured.  Move back onto the material.
            gcodestr = "G1 X" + XNew.ToString + " F" + ProbeFeed.ToString
            MyProcThread()

            'If stop button was pressed during the probe, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'Record measured X position to variable.
            X1Pos = XNew + ProbeD / 2

            'Retract position.
            XNew = XNew - ProbeRetract

            'Move back off the material to retract position
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 X" + XNew.ToString + " F" + ProbeXYFeed.ToString
            Else
                gcodestr = "G0 X" + XNew.ToString
            End If

            MyProcThread()

            'If stop button was pressed, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        'End of slow X probe.

        'Report X position.
        Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20360)
        Controller.Validatefield(True, 20360)

        If ZeroCenter Then
            ' After the retract the probe centre sits ProbeD / 2 + ProbeRetract below the X edge,
            ' so this value makes the edge read -ProbeXYOffset - XOffset. With both offsets 0,
            ' ProbeD 4 and ProbeRetract 2, the field is set to -4 and the edge becomes X 0.
            XNew = -ProbeD / 2 - ProbeRetract - ProbeXYOffset - XOffset

            'Reset axis position.
            Controller.Setfield(True, XNew, 226)
            Controller.Validatefield(True, 226)
        End If

        'Move tool over to the Y edge starting point.
        YNew = Controller.Getfielddouble(True, 227) + CornerDist
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + YNew.ToString + " F" + ProbeXYFeed.ToString
        Else
            gcodestr = "G0 Y" + YNew.ToString
        End If
        MyProcThread()

        'If stop button was pressed, stop.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' Field 226 is read again after any ZeroCenter reset, so this move stays relative to where
        ' the tool is. Adding ProbeRetract cancels the earlier retract, leaving the probe centre
        ' CornerDist - ProbeD / 2 inside the X edge.
        XNew = Controller.Getfielddouble(True, 226) + CornerDist + ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" + XNew.ToString + " F" + ProbeXYFeed.ToString
        Else
            gcodestr = "G0 X" + XNew.ToString
        End If
        MyProcThread()

        'If stop button was pressed, stop.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'Probing in Y only.
        AirBlast()
        ' Y is probed toward -Y, opposite to X. Here the stop flag is checked before 5060 is read,
        ' but both checks still run before the position is used.
        YNew = Controller.Getfielddouble(True, 227) - ProbeDist
        gcodestr = "G31 Y" + YNew.ToString + " F" + ProbeFeed.ToString
        MyProcThread()
        Controller.Wait(150)

        AirBlastOff()
        'Check for stop button.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'Read if the probe was successful.
        ProbeFinished = CInt(Controller.Getvar(5060))
        'If there was no probe then stop.
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        'Get new probe position
        YNew = Controller.Getvar(5062)
        ' The tip radius is added here because Y probes in -Y, while X subtracts it because X
        ' probes in +X.
        If TipRadius > 0 Then
            YNew = YNew + TipRadius
        End If

        'If the probe worked, then the new tool position was captured.  Move back onto the material.
        gcodestr = "G1 Y" + YNew.ToString + " F" + ProbeFeed.ToString
        MyProcThread()

        'If stop button was pressed, stop.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'Record measured Y position to variable.
        Y1Pos = YNew - ProbeD / 2

        'Move tool away from material to retract position.
        YNew = YNew + ProbeRetract

        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + YNew.ToString + " F" + ProbeXYFeed.ToString
        Else
            gcodestr = "G0 Y" + YNew.ToString
        End If

        MyProcThread()

        'If stop button was pressed, stop.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'Repeat the Y probe at the slow feed rate if set.
        If SlowFeed > 0.0 Then
            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) - ProbeDist
            gcodestr = "G31 Y" + YNew.ToString + " F" + SlowFeed.ToString
            MyProcThread()
            Controller.Wait(150)

            'Read if the probe was successful.
            ProbeFinished = CInt(Controller.Getvar(5060))

            AirBlastOff()

            'If stop button was pressed during the probe, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'If the probe was unsuccessful, stop.
            If ProbeFinished = 1 Then
                ProbeFail()
                Exit Sub
            End If

            'Account for probe tip radius if nonzero
            YNew = Controller.Getvar(5062)
            If TipRadius > 0 Then
                YNew = YNew + TipRadius
            End If

            'If the probe worked, then the new tool position was captured.  Move back onto the material.
            gcodestr = "G1 Y" + YNew.ToString + " F" + ProbeFeed.ToString
            MyProcThread()

            'If stop button was pressed during the probe, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'Record measured Y position to variable.
            Y1Pos = YNew - ProbeD / 2

            'Move tool away from material to retract position.
            YNew = YNew + ProbeRetract

            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Y" + YNew.ToString + " F" + ProbeXYFeed.ToString
            Else
                gcodestr = "G0 Y" + YNew.ToString
            End If

            MyProcThread()

            'If stop button was pressed, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        'End of slow Y probe.
        'Report Y position.
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20361)
        Controller.Validatefield(True, 20361)

        'Reset axis position, depending on setting.
        If ZeroCenter Then
            ' The probe centre sits ProbeD / 2 + ProbeRetract above the Y edge here, so the edge
            ' reads ProbeXYOffset - YOffset. With both offsets 0, ProbeD 4 and ProbeRetract 2, the
            ' field is set to 4 and the edge becomes Y 0.
            Controller.Setfield(True, ProbeD / 2 + ProbeRetract + ProbeXYOffset - YOffset, 227)
            Controller.Validatefield(True, 227)
        End If

        'Optional triple edge probe to determine the material top.
        If TripleEdge Then
            ZNew = Controller.Getfielddouble(True, 228) + ZLift
            'Lift the probe tool.
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Z" + ZNew.ToString + " F" + ProbeZFeed.ToString
            Else
                gcodestr = "G0 Z" + ZNew.ToString
            End If

            MyProcThread()

            'If stop button was pressed, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'Move over the material to the triple edge probe position.
            XNew = TripleEdgeXY
            YNew = -TripleEdgeXY

            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 X" + XNew.ToString + " Y" + YNew.ToString + " F" + ProbeXYFeed.ToString
            Else
                gcodestr = "G0 X" + XNew.ToString + " Y" + YNew.ToString
            End If
            MyProcThread()

            'If stop button was pressed, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            AirBlast()
            'Probing in Z only.
            ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
            gcodestr = "G31 Z" + ZNew.ToString + " F" + ProbeFeed.ToString
            MyProcThread()
            Controller.Wait(150)

            'Read if the probe was successful.
            ProbeFinished = CInt(Controller.Getvar(5060))

            AirBlastOff()

            'If stop button was pressed, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'If there was no probe then stop.
            If ProbeFinished = 1 Then
                ProbeFail()
                Exit Sub
            End If

            'Get the new probe position;  This is the material top.
            ZNew = Controller.Getvar(5063)

            'If the probe worked, then the new tool position was captured.  Move back to the material.
            gcodestr = "G1 Z" + ZNew.ToString + " F" + ProbeFeed.ToString
            MyProcThread()

            'If stop button was pressed, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'Move probe tool back up to retract position.
            ZNew = ZNew + ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Z" + ZNew.ToString + " F" + ProbeZFeed.ToString
            Else
                gcodestr = "G0 Z" + ZNew.ToString
            End If

            MyProcThread()

            'If stop button was pressed, stop.
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            If SlowFeed > 0 Then
                'Repeat the Z probe at the slow feed rate.
                AirBlast()

                ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
                gcodestr = "G31 Z" + ZNew.ToString + " F" + SlowFeed.ToString
                MyProcThread()
                Controller.Wait(150)

                'Read if the probe was successful.
                ProbeFinished = CInt(Controller.Getvar(5060))

                AirBlastOff()

                'If stop button was pressed during the probe, stop.
                If Stopflag Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                End If

                'If the probe was unsuccessful, stop.
                If ProbeFinished = 1 Then
                    ProbeFail()
                    Exit Sub
                End If

                'Get the new probe position;  This is the material top.
                ZNew = Controller.Getvar(5063)

                'If the probe worked, then the new tool position was captured.  Move back to the material.
                gcodestr = "G1 Z" + ZNew.ToString + " F" + ProbeFeed.ToString
                MyProcThread()

                'If stop button was pressed, stop.
                If Stopflag Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                End If
                'Record measured Z position to variable.
                Z1Pos = ZNew

                'Move probe tool away from material to retract position.
                ZNew = ZNew + ProbeRetract

                If Controller.Getcheckboxstate(True, 20735) = True Then
                    gcodestr = "G1 Z" + ZNew.ToString + " F" + ProbeZFeed.ToString
                Else
                    gcodestr = "G0 Z" + ZNew.ToString
                End If

                MyProcThread()

                'If stop button was pressed, stop.
                If Stopflag Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                End If
            End If
            'End of slow Z probe.

            Controller.Setfield(True, ProbeRetract, 228)
            Controller.Validatefield(True, 228)
        End If
        'End of triple edge probe.

        'Restore the original scale settings.
        RestoreScale()
        ' The probe moves leave their own feed as the modal F, so the feed saved in CurrentFeed is
        ' sent again.
        gcodestr = "F" + CurrentFeed.ToString
        MyProcThread()
        ' This switches back to incremental mode only if the routine changed it at the start.
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If

        'Clear stop flag.
        Stopflag = False
    End Sub
#End Region

End Class
