Imports System.Windows.Forms

Partial Public Class UCCNCplugin

    Public Sub Probe_Lower_Right()
        Probe_Data() 'Read data fields into variables
        ' Only the Triple Edge path probes Z and rewrites the Z position, so the tool-setter
        ' warning is shown only when it is selected.
        If TripleEdge = True Then
            If Controller.GetLED(700) = True Then
                Dim result As DialogResult = MessageBox.Show("Tool Setter is currently calibrated to Z zero." & Environment.NewLine & _
                                                "Running Auto Zero routine will require re-calibration. " & Environment.NewLine & _
                                                "Press OK to continue, or Cancel to abort Auto Zero.", _
                                                "Material Offset < 0", _
                                                MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                If result <> DialogResult.OK Then
                    'Message cancelled, do nothing
                    Controller.AddStatusmessage("Auto Zero canceled by user")
                    Exit Sub
                Else
                    'Message not cancelled. Clear status LED and uncheck auto zero to force recalibration 
                    Controller.SetLED(False, 700)
                    Controller.Setcheckboxstate(True, False, 20700)
                    Controller.Setfield(True, 0, 20327)
                    Controller.AddStatusmessage("Tool Setter Calibration reset")
                End If
            End If
        End If

        ClearProbeData() 'Clears out any previous G31 probing data
        ProbeDataFlag = False 'Set data flag to false until all needed data is present

        Probe_Data_Check() 'Check data in variables, see if we have all needed data

        ' True here ends the routine before any motion, scale reset or feed change, so nothing
        ' needs undoing.
        If ProbeDataFlag = True Then
            Exit Sub    'Do not continue if data is not setup properly
        End If

        Stopflag = False    'Always clear the Stop flag at the start of new probing
        StatusCheck()  'Set watchdog watching for a change in run status
        'Exit if not Idle or if not Homed
        If Statusflag Then Statusflag = False : Exit Sub
        ProbeActive = Controller.GetLED(37)   'Check for probe active
        If ProbeActive = True Then
            MessageBox.Show("Probe Input is currently active" & Environment.NewLine & "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub    'Do not proceed with probing if probe switch is already activated
        End If
        ' Only the two G31 feeds are scaled, and the jog back uses the scaled ProbeFeed. For
        ' example, ProbeFeed 100 and feedfactor 0.5 give G31 at F50.
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If

        'Reset any machine scale factors
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
            ResetScale()
        End If

        ' ProbeDelay is in seconds and Wait takes milliseconds, so 0.5 becomes 500.
        If ProbeDelay > 0 Then Controller.Wait(CInt(Math.Round(ProbeDelay * 1000)))  'Sets a user configurable delay into the code to allow any previous 
        'moves to complete. Value is in seconds

        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If
        AirBlast()
        ' The probe travels in -X toward the right edge of the part. For example, current X 10 and
        ' ProbeDist 5 give G31 X5, so contact must occur within 5 units.
        XNew = Controller.Getfielddouble(True, 226) - ProbeDist 'Adjust so it will move to user defined distance past measured point when probing reaches it
        'Move to first X probing point
        gcodestr = "G31 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        Controller.Wait(150)    'Short delay to let data stabilize before grabbing it
        ProbeFinished = Controller.Getvar(5060) 'Probe Finished status, value will = 1 if probe is still active after move is done which indicates a probe miss
        AirBlastOff()
        ' Stop is tested before the miss check, so an aborted move is reported as a stop. Scale is
        ' restored on every stop exit.
        If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub    'Check for stop button press and exit if pressed
        If ProbeFinished = 1 Then ProbeFail() : Exit Sub

        XNew = Controller.Getvar(5061)    'Measured X location, retrieved from the UCCNC G31 probing result variable
        ' The offset points back the way the probe came: it is added here because X probing
        ' travels -X, and subtracted for Y because Y probing travels +Y.
        If TipRadius > 0 Then XNew = XNew + TipRadius   'Compensate for any ball tip radius that may be set up.
        gcodestr = "G1 X" & XNew & " F" & ProbeFeed   'Jog back to center
        MyProcThread()
        If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

        ' The edge lies half a diameter on the -X side of the probe centre. For example, contact
        ' at 12.0 with ProbeD 6 gives an edge at 9.0.
        X1Pos = XNew - ProbeD / 2       'Always update the measured locations, used to set workpiece origin 
        XNew = XNew + ProbeRetract      'Retract from measured position
        ' Checkbox 20735 selects a G1 move at ProbeXYFeed; otherwise the move is a G0 rapid.
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()

        If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

        ' A positive SlowFeed adds a second, slower pass that starts from the retracted position
        ' and overwrites X1Pos. Zero or less keeps the first result.
        If SlowFeed > 0 Then
            AirBlast()
            XNew = Controller.Getfielddouble(True, 226) - ProbeDist 'Adjust so it will move to user defined distance past measured point when probing reaches it
            'Move to first X probing point
            gcodestr = "G31 X" & XNew & " F" & SlowFeed
            MyProcThread()
            Controller.Wait(150)    'Short delay to let data stabilize before grabbing it
            ProbeFinished = Controller.Getvar(5060) 'Probe Finished status, value will = 1 if probe is still active after move is done which indicates a probe miss
            AirBlastOff()
            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub    'Check for stop button press and exit if pressed
            If ProbeFinished = 1 Then ProbeFail() : Exit Sub

            XNew = Controller.Getvar(5061)    'Measured X location, retrieved from the UCCNC G31 probing result variable
            If TipRadius > 0 Then XNew = XNew + TipRadius   'Compensate for any ball tip radius that may be set up.
            gcodestr = "G1 X" & XNew & " F" & ProbeFeed   'Jog back to center
            MyProcThread()
            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

            X1Pos = XNew - ProbeD / 2       'Always update the measured locations, used to set workpiece origin 
            XNew = XNew + ProbeRetract      'Retract from measured position
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 X" & XNew
            End If
            MyProcThread()

            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

        End If

        ' This writes the edge minus XOffset to six decimals. For example, an edge at 9.0 with
        ' XOffset 0.5 writes 8.500000. Validatefield applies the entry.
        Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20360)
        Controller.Validatefield(True, 20360)

        If ZeroCenter = True Then   'Code for tool center set to 0,0
            ' Current X is set so the edge reads zero. For example, ProbeD 6, retract 2 and both
            ' offsets 0 give X = 5, the centre's distance from the edge.
            XNew = ProbeD / 2 + ProbeRetract + ProbeXYOffset - XOffset  'Calculated X value based on probe diameter, retract and XY offset, retract is here to prevent re-triggering the probe
            Controller.Setfield(True, XNew, 226)  'Set X current to 0
            Controller.Validatefield(True, 226)   'Update the controllers internal coordinates
        End If

        ' Y must move below the part before X moves left. Moving X first would drive the probe
        ' into the right side of the part.
        YNew = Controller.Getfielddouble(True, 227) - CornerDist  'Move to Y probe point, adjusted to be at a corner distance from the edge of the part
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed   'Uses G0 or G1 move depending on GCode settings.
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

        ' Subtracting ProbeRetract cancels the earlier retract, so the probe ends up CornerDist in
        ' from its contact position.
        XNew = Controller.Getfielddouble(True, 226) - CornerDist - ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew    'Move away from corner before probing Y
        End If
        MyProcThread()
        If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

        AirBlast()
        YNew = Controller.Getfielddouble(True, 227) + ProbeDist   'This adjusts so it will move to a user defined distance past the measured point rather than just stop on the point
        gcodestr = "G31 Y" & YNew & " F" & ProbeFeed   'G31 probing move, will stop if probe input is triggered
        MyProcThread()
        Controller.Wait(150)    'Short delay to let data stabilize before grabbing it
        AirBlastOff()
        If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

        ProbeFinished = Controller.Getvar(5060) 'Probe Finished status, value will = 1 if probe is still active after move is done which indicates a probe miss, grabbed at end to ensure stability 
        If ProbeFinished = 1 Then ProbeFail() : Exit Sub    'Probe did not find part within specified distance

        YNew = Controller.Getvar(5062)
        ' Y probing travels +Y toward the lower edge, so the tip radius is subtracted.
        If TipRadius > 0 Then YNew = YNew - TipRadius   'Compensate for any ball tip radius that may be set up.
        gcodestr = "G1 Y" & YNew & " F" & ProbeFeed   'Jog back to pre-probe location
        MyProcThread()
        If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

        ' The lower edge is half a diameter above the probe centre. For example, contact at 4.0
        ' with ProbeD 6 gives an edge at 7.0.
        Y1Pos = YNew + ProbeD / 2       'Always update the measured locations, used to set workpiece origin 
        YNew = YNew - ProbeRetract      'Retract from measured position
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

        If SlowFeed > 0 Then
            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) + ProbeDist   'This adjusts so it will move to a user defined distance past the measured point rather than just stop on the point
            gcodestr = "G31 Y" & YNew & " F" & SlowFeed   'G31 probing move, will stop if probe input is triggered
            MyProcThread()
            Controller.Wait(150)    'Short delay to let data stabilize before grabbing it
            ProbeFinished = Controller.Getvar(5060) 'Probe Finished status, value will = 1 if probe is still active after move is done which indicates a probe miss
            AirBlastOff()
            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

            If ProbeFinished = 1 Then ProbeFail() : Exit Sub    'Probe did not find part within specified distance

            YNew = Controller.Getvar(5062)
            If TipRadius > 0 Then YNew = YNew - TipRadius   'Compensate for any ball tip radius that may be set up.
            gcodestr = "G1 Y" & YNew & " F" & ProbeFeed   'Jog back to pre-probe location
            MyProcThread()
            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

            Y1Pos = YNew + ProbeD / 2       'Always update the measured locations, used to set workpiece origin 
            YNew = YNew - ProbeRetract      'Retract from measured position
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 Y" & YNew
            End If
            MyProcThread()
            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed


        End If
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20361)
        Controller.Validatefield(True, 20361)

        If ZeroCenter = True Then   'Code for tool center set to 0,0
            ' This mirrors the X zeroing on the -Y side. For example, ProbeD 6, retract 2 and
            ' offsets 0 give Y = -5.
            Controller.Setfield(True, (-ProbeD / 2) - ProbeRetract - ProbeXYOffset - YOffset, 227)  'Set Y current to 0
            Controller.Validatefield(True, 227)   'Update the controllers internal coordinates
        End If

        If TripleEdge = True Then   'If Triple edge find is selected, find Z, move to corner of part, find Y, then find X
            ZNew = Controller.Getfielddouble(True, 228) + ZLift     'Lift Z before moving to next probing point
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Z" & ZNew & " F" & ProbeZFeed
            Else
                gcodestr = "G0 Z" & ZNew
            End If
            MyProcThread()

            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

            ' These are absolute targets in work coordinates. They put the probe TripleEdgeXY
            ' inside the corner, over the part, only when the corner reads 0,0, as ZeroCenter sets
            ' it when the offsets are zero.
            XNew = -TripleEdgeXY
            YNew = TripleEdgeXY

            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 X" & XNew & " Y" & YNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 X" & XNew & " Y" & YNew
            End If

            MyProcThread()

            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

            AirBlast()
            ' Z probes downward from the current Z field, at most ProbeDist below it.
            ZNew = Controller.Getfielddouble(True, 228) - ProbeDist   'This adjusts so it will move to a user defined distance past the measured point rather than just stop on the point
            gcodestr = "G31 Z" & ZNew & " F" & ProbeFeed    'G31 probing move, will stop if probe input is triggered
            MyProcThread()
            Controller.Wait(150)    'Short delay to let data stabilize before grabbing it
            ProbeFinished = Controller.Getvar(5060)    'Probe Finished status, value will = 1 if probe is still active after move is done which indicates a probe miss, grabbed at end to ensure stability
            AirBlastOff()
            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

            If ProbeFinished = 1 Then ProbeFail() : Exit Sub    'Probe did not find part within specified distance

            ' Only the slow pass stores Z1Pos; the first pass just finds the surface and retracts.
            ZNew = Controller.Getvar(5063)
            ZNew = ZNew + ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Z" & ZNew & " F" & ProbeZFeed
            Else
                gcodestr = "G0 Z" & ZNew
            End If
            MyProcThread()
            If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

            If SlowFeed > 0 Then
                AirBlast()
                ZNew = Controller.Getfielddouble(True, 228) - ProbeDist   'This adjusts so it will move to a user defined distance past the measured point rather than just stop on the point
                gcodestr = "G31 Z" & ZNew & " F" & SlowFeed     'G31 probing move, will stop if probe input is triggered
                MyProcThread()
                Controller.Wait(150)    'Short delay to let data stabilize before grabbing it
                ProbeFinished = Controller.Getvar(5060)    'Probe Finished status, value will = 1 if probe is still active after move is done which indicates a probe miss, grabbed at end to ensure stability
                AirBlastOff()
                If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

                ' A miss on the slow Z pass exits before Z is zeroed, leaving the X and Y results
                ' already written.
                If ProbeFinished = 1 Then ProbeFail() : Exit Sub    'Probe did not find part within specified distance

                ZNew = Controller.Getvar(5063)
                Z1Pos = ZNew
                ZNew = ZNew + ProbeRetract
                If Controller.Getcheckboxstate(True, 20735) = True Then
                    gcodestr = "G1 Z" & ZNew & " F" & ProbeZFeed
                Else
                    gcodestr = "G0 Z" & ZNew
                End If
                MyProcThread()
                If Stopflag Then Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.") : RestoreScale() : Stopflag = False : Exit Sub        'Check for stop button press and exit if pressed

            End If

            ' The probe sits ProbeRetract above the contact point, so setting current Z to
            ' ProbeRetract makes the surface read Z 0.
            Controller.Setfield(True, ProbeRetract, 228)
            Controller.Validatefield(True, 228)
        End If

        ' This undoes ResetScale. Every stop exit above also calls it, but a probe miss exits
        ' through ProbeFail instead.
        RestoreScale()  'Restore any changes to scale factor or offsets
        ' The G31 and G1 lines above leave F at a probing feed because feed is modal, so the feed
        ' captured before probing is sent back.
        gcodestr = "F" & CurrentFeed    'Restore original feed rate
        MyProcThread()
        If OrigDistMode = 91 Then
            gcodestr = "G91" 'Set back to relative
            MyProcThread()
        End If

        ' This is cleared again here as well as on each stop exit, so a stop seen late in the run
        ' cannot abort the next one.
        Stopflag = False    'Reset flag to allow stop during next cycle

    End Sub

End Class
