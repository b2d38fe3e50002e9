
' Measures a pocket's width along one axis by touching its two opposite walls with a probe, then
' parks the tool at the midpoint and records the results. Each routine checks probe data,
' controller status and the probe input, switches to absolute mode, and probes the negative wall
' and then the positive wall with G31 moves, optionally repeating each touch at a slower feed. All
' motion goes through the shared gcodestr field and MyProcThread. After each move the shared
' Stopflag is checked, and RestoreScale or ProbeFail unwinds the run on abort. Wall positions,
' width and centre are written to UI fields, and the axis coordinate can be zeroed at the centre
' or at either wall.
Partial Public Class UCCNCplugin

    ''' <summary>
    ''' Starts from a point inside the pocket and touches toward -X. It then returns to the start X,
    ''' touches toward +X and ends parked at the midpoint. ProbeDist limits each G31 travel,
    ''' measured from wherever the tool is when that G31 is built.
    ''' </summary>
    Public Sub Probe_X_Pocket()
        Probe_Data()                                                          'get data from PROBE_DATA 
        ClearProbeData()
        ' The flag is reset before Probe_Data_Check so that only this check can set it and make
        ' the routine exit.
        ProbeDataFlag = False
        Probe_Data_Check()
        If ProbeDataFlag = True Then Exit Sub                                 'Exit if Probe data missing
        ' Clears any stop left from an earlier run so it cannot abort the first move.
        Stopflag = False
        StatusCheck()
        If Statusflag = True Then
            ' Statusflag is cleared before leaving so it does not stay set for the next call.
            Statusflag = False
            Exit Sub
        End If
        ' This check comes before any motion or mode change, so an early exit here has nothing to
        ' restore.
        ProbeActive = Controller.GetLED(37)
        If (ProbeActive = True) Then
            MessageBox.Show("Probe Input is currently active" & Environment.NewLine & _
                            "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If
        ' Scales both probing feeds. For example, ProbeFeed 100 and feedfactor 0.5 give G31 moves
        ' at F50.
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then ResetScale()  'Reset scales to 1 if necessary
        ' ProbeDelay is in seconds and Wait takes milliseconds; for example 1.5 gives Wait(1500).
        If ProbeDelay > 0 Then Controller.Wait(Math.Round(ProbeDelay * 1000))  'Insert Delay if set
        ' Targets are built as absolute coordinates from field 226 plus or minus ProbeDist, so G90
        ' must be active. G91 is restored at the end, or by RestoreScale or ProbeFail on an abort.
        If OrigDistMode = 91 Then                                             'Check if we are in G91 (Incremental mode)
            gcodestr = "G90"                                                  'Switch to G90 (absolute) if in G91 (incremental mode)
            MyProcThread()
        End If
        ' XStart is captured before any motion and is the return point between the two wall
        ' touches. YStart is also read here.
        XStart = Controller.Getfielddouble(True, 226)
        YStart = Controller.Getfielddouble(True, 227)
        ' AirBlast is paired with AirBlastOff after each probe result is read.
        AirBlast()
        ' The target lies ProbeDist toward -X from the current X. For example, X 50 with ProbeDist
        ' 20 gives G31 X30.
        XNew = Controller.Getfielddouble(True, 226) - ProbeDist
        gcodestr = "G31 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        Controller.Wait(150)
        ' Var 5060 is read after a 150 ms pause. A value of 1 is handed to ProbeFail as a failed
        ' touch.
        ProbeFinished = Controller.Getvar(5060)
        AirBlastOff()
        ' Stop is checked before the probe result, so a stopped move is reported as a stop rather
        ' than as a probe failure.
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
        ' Var 5061 gives the X where the probe triggered. A positive TipRadius shifts the back-off
        ' point that far toward +X, away from the -X wall, before the G1 move at ProbeFeed.
        XNew = Controller.Getvar(5061)
        If TipRadius > 0 Then XNew = XNew + TipRadius
        gcodestr = "G1 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The wall lies half the probe diameter beyond the probe centre. For example, XNew 10.000
        ' with ProbeD 3 gives X1Pos 8.5.
        X1Pos = XNew - (ProbeD / 2)
        ' Retracts ProbeRetract toward +X, away from the wall. Checkbox 20735 chooses a fed G1 at
        ' ProbeXYFeed or a rapid G0, and this choice repeats for every later retract and return
        ' move.
        XNew = XNew + ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The slow pass runs only when the scaled SlowFeed is above zero. It repeats the touch
        ' from the retracted point and overwrites X1Pos, so the slower touch gives the stored
        ' value.
        If SlowFeed > 0 Then
            AirBlast()
            ' The target is now measured from the retracted position, not from XStart.
            XNew = Controller.Getfielddouble(True, 226) - ProbeDist
            gcodestr = "G31 X" & XNew & " F" & SlowFeed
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
            XNew = Controller.Getvar(5061)
            If TipRadius > 0 Then XNew = XNew + TipRadius
            gcodestr = "G1 X" & XNew & " F" & ProbeFeed
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            X1Pos = XNew - (ProbeD / 2)
            XNew = XNew + ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 X" & XNew
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' The -X wall is stored relative to XOffset with six decimals in field 20360.
        ' Validatefield follows each Setfieldtext.
        Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20360)
        Controller.Validatefield(True, 20360)
        ' Returns to XStart so the +X touch begins from the same point as the -X touch.
        XNew = XStart
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        AirBlast()
        ' Same probing sequence mirrored: the target is ProbeDist toward +X from the current X.
        XNew = Controller.Getfielddouble(True, 226) + ProbeDist
        gcodestr = "G31 X" & XNew & " F" & ProbeFeed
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
        XNew = Controller.Getvar(5061)
        ' TipRadius is subtracted here, moving the back-off point away from the +X wall.
        If TipRadius > 0 Then XNew = XNew - TipRadius
        gcodestr = "G1 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The +X wall is the probe centre plus half the diameter. For example, XNew 60 with ProbeD
        ' 3 gives X2Pos 61.5.
        X2Pos = XNew + (ProbeD / 2)
        ' Retracts toward -X, away from the +X wall.
        XNew = XNew - ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        If SlowFeed > 0 Then
            AirBlast()
            ' The slow +X touch starts from the retracted point and overwrites X2Pos.
            XNew = Controller.Getfielddouble(True, 226) + ProbeDist
            gcodestr = "G31 X" & XNew & " F" & SlowFeed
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
            XNew = Controller.Getvar(5061)
            If TipRadius > 0 Then XNew = XNew - TipRadius
            gcodestr = "G1 X" & XNew & " F" & ProbeFeed
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            X2Pos = XNew + (ProbeD / 2)
            XNew = XNew - ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 X" & XNew
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' The +X wall is stored relative to XOffset in field 20372.
        Controller.Setfieldtext(True, (X2Pos - XOffset).ToString("0.000000"), 20372)
        Controller.Validatefield(True, 20372)
        ' Midpoint of the two walls. For example, X1Pos 8.5 and X2Pos 61.5 give 61.5 - 26.5 = 35.
        XNew = X2Pos - ((X2Pos - X1Pos) / 2)
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The width (53 in the example) goes to field 20362 without the offset. The centre minus
        ' XOffset goes to field 20364.
        Controller.Setfieldtext(True, (X2Pos - X1Pos).ToString("0.000000"), 20362)
        Controller.Validatefield(True, 20362)
        Controller.Setfieldtext(True, (X2Pos - ((X2Pos - X1Pos) / 2) - XOffset).ToString("0.000000"), 20364)
        Controller.Validatefield(True, 20364)
        ' ZeroCenter is tested first, so it wins if several flags are set; with none set, field
        ' 226 is left alone. The tool is at the centre here. With a half width of 26.5 and XOffset
        ' 0, ZeroRight writes -26.5 so the +X wall reads 0, and ZeroLeft writes 26.5 so the -X
        ' wall reads 0.
        If ZeroCenter = True Then
            Controller.Setfield(True, 0 - XOffset, 226)
            Controller.Validatefield(True, 226)
        ElseIf ZeroRight = True Then
            Controller.Setfield(True, 0 - ((X2Pos - X1Pos) / 2) - XOffset, 226)
            Controller.Validatefield(True, 226)
        ElseIf ZeroLeft = True Then
            Controller.Setfield(True, ((X2Pos - X1Pos) / 2) - XOffset, 226)
            Controller.Validatefield(True, 226)
        End If
        ' After scales are restored, CurrentFeed is re-issued as a bare F word, because the probe
        ' moves left their own feed modal.
        RestoreScale()
        gcodestr = "F" & CurrentFeed
        MyProcThread()
        ' Undoes the G90 switch made at the start.
        If OrigDistMode = 91 Then                                             'Check if we were in G91 (Incremental mode)
            gcodestr = "G91"                                                  'Switch back to G91 (incremental) if necessary
            MyProcThread()
        End If
        ' Clears Stopflag on normal completion.
        Stopflag = False
    End Sub

    ''' <summary>
    ''' Same sequence as Probe_X_Pocket on Y. It uses field 227, var 5062, result fields 20361,
    ''' 20373, 20363 and 20365, and ZeroTop and ZeroBot. In the two full-speed touches, var 5060 is
    ''' read after the stop check rather than before it.
    ''' </summary>
    Public Sub Probe_Y_Pocket()
        Probe_Data()                                                        'get data from PROBE_DATA 
        ClearProbeData()
        ProbeDataFlag = False
        Probe_Data_Check()
        If ProbeDataFlag = True Then Exit Sub                               'Exit if Probe data missing
        ' Clears any stop left from an earlier run before the first move.
        Stopflag = False
        StatusCheck()
        If Statusflag = True Then
            Statusflag = False
            Exit Sub
        End If
        ' The routine exits on an already active input before any motion or mode change, so
        ' nothing needs restoring.
        ProbeActive = Controller.GetLED(37)
        If (ProbeActive = True) Then
            MessageBox.Show("Probe Input is currently active" & Environment.NewLine & _
                            "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If
        ' Scales both probing feeds the same way as the X routine, for example 100 × 0.5 gives
        ' F50.
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then ResetScale() 'Reset Scales to 1 if necessary
        If ProbeDelay > 0 Then Controller.Wait(Math.Round(ProbeDelay * 1000)) 'Insert Delay if set
        If OrigDistMode = 91 Then                                             'Check if we are in G91 (Incremental mode)
            gcodestr = "G90"                                                  'Switch to G90 (absolute) if in G91 (incremental mode)
            MyProcThread()
        End If
        ' Only YStart is needed as the return point here.
        YStart = Controller.Getfielddouble(True, 227)
        AirBlast()
        ' The target lies ProbeDist toward -Y from the current Y.
        YNew = Controller.Getfielddouble(True, 227) - ProbeDist
        gcodestr = "G31 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        Controller.Wait(150)
        AirBlastOff()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Read after the stop check, so a stop is reported as a stop before any probe failure is
        ' considered.
        ProbeFinished = Controller.Getvar(5060)
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        ' Var 5062 gives the Y where the probe triggered. A positive TipRadius moves the back-off
        ' point toward +Y, away from the wall.
        YNew = Controller.Getvar(5062)
        If TipRadius > 0 Then YNew = YNew + TipRadius
        gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' For example, YNew 5.000 with ProbeD 3 gives Y1Pos 3.5.
        Y1Pos = YNew - (ProbeD / 2)
        ' Retracts toward +Y, away from the -Y wall. Checkbox 20735 again selects G1 at
        ' ProbeXYFeed or G0.
        YNew = YNew + ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The optional slow touch repeats from the retracted point and overwrites Y1Pos.
        If SlowFeed > 0 Then
            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) - ProbeDist
            gcodestr = "G31 Y" & YNew & " F" & SlowFeed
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
            gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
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
                gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 Y" & YNew
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' The -Y wall is stored relative to YOffset in field 20361.
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20361)
        Controller.Validatefield(True, 20361)
        ' Returns to YStart so the +Y touch starts from the original point.
        YNew = YStart
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        AirBlast()
        ' The target is now ProbeDist toward +Y.
        YNew = Controller.Getfielddouble(True, 227) + ProbeDist
        gcodestr = "G31 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        Controller.Wait(150)
        AirBlastOff()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ProbeFinished = Controller.Getvar(5060)
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        YNew = Controller.Getvar(5062)
        ' TipRadius is subtracted, moving the back-off point away from the +Y wall.
        If TipRadius > 0 Then YNew = YNew - TipRadius
        gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' For example, YNew 40 with ProbeD 3 gives Y2Pos 41.5.
        Y2Pos = YNew + (ProbeD / 2)
        ' Retracts toward -Y, away from the +Y wall.
        YNew = YNew - ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The optional slow +Y touch overwrites Y2Pos.
        If SlowFeed > 0 Then
            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) + ProbeDist
            gcodestr = "G31 Y" & YNew & " F" & SlowFeed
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
            gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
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
                gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 Y" & YNew
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' The +Y wall is stored relative to YOffset in field 20373.
        Controller.Setfieldtext(True, (Y2Pos - YOffset).ToString("0.000000"), 20373)
        Controller.Validatefield(True, 20373)
        ' Midpoint. For example, Y1Pos 3.5 and Y2Pos 41.5 give 41.5 - 19 = 22.5.
        YNew = Y2Pos - ((Y2Pos - Y1Pos) / 2)
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The width goes to field 20363 without the offset. The centre minus YOffset goes to field
        ' 20365.
        Controller.Setfieldtext(True, (Y2Pos - Y1Pos).ToString("0.000000"), 20363)
        Controller.Validatefield(True, 20363)
        Controller.Setfieldtext(True, (Y2Pos - ((Y2Pos - Y1Pos) / 2) - YOffset).ToString("0.000000"), 20365)
        Controller.Validatefield(True, 20365)
        ' ZeroCenter takes priority. ZeroTop makes the +Y wall read zero by writing minus the half
        ' width, and ZeroBot makes the -Y wall read zero. With none set, field 227 is unchanged.
        If ZeroCenter = True Then
            Controller.Setfield(True, 0 - YOffset, 227)
            Controller.Validatefield(True, 227)
        ElseIf ZeroTop = True Then
            Controller.Setfield(True, 0 - ((Y2Pos - Y1Pos) / 2) - YOffset, 227)
            Controller.Validatefield(True, 227)
        ElseIf ZeroBot = True Then
            Controller.Setfield(True, ((Y2Pos - Y1Pos) / 2) - YOffset, 227)
            Controller.Validatefield(True, 227)
        End If
        ' Restores scales and the previous feed before returning to G91 if needed.
        RestoreScale()
        gcodestr = "F" & CurrentFeed
        MyProcThread()
        If OrigDistMode = 91 Then                                             'Check if we were in G91 (Incremental mode)
            gcodestr = "G91"                                                  'Switch back to G91 (incremental) if necessary
            MyProcThread()
        End If
        ' Clears Stopflag on normal completion.
        Stopflag = False
    End Sub

End Class
