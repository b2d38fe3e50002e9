' Measures a rectangular pocket by touching its inner walls with the probe: first the -X and +X
' walls, then, after moving to the X midpoint, the -Y and +Y walls. Each touch is a G31 move
' placed in gcodestr and run through MyProcThread, after which variable 5060 is checked for
' failure and variable 5061 or 5062 gives the hit coordinate. The touch is optionally repeated at
' SlowFeed, and the probe is then backed off by ProbeRetract. The wall positions, sizes and centre
' are written to result fields, and one of the Zero* flags may re-zero the axis fields from the
' final centre position. The shared Stopflag is cleared before any motion and tested after each
' move; on a stop, RestoreScale runs before returning.
Imports System.Windows.Forms
Partial Public Class UCCNCplugin
#Region "Probe Pocket"
    ''' <summary>
    ''' Must be called with the probe inside the pocket, because both X touches start from XStart
    ''' and both Y touches start from YStart.
    ''' </summary>
    Sub Probe_Pocket()
        ' The probe settings are loaded and cleared first, then Probe_Data_Check runs; if it
        ' leaves ProbeDataFlag True, the routine stops before any motion.
        Probe_Data()
        ClearProbeData()
        ProbeDataFlag = False
        Probe_Data_Check()
        If (ProbeDataFlag = True) Then Exit Sub
        ' Stopflag is cleared here so that a stop left over from earlier work cannot abort the
        ' first move; it is cleared again on every stop exit and at the normal end.
        Stopflag = False
        ' A True Statusflag from StatusCheck aborts the routine, and the flag is reset first so
        ' the next call starts clean.
        StatusCheck()
        If Statusflag = True Then
            Statusflag = False
            Exit Sub
        End If
        ' A probe input that is already on would end any G31 at once with a false hit, so the
        ' routine refuses to start while LED 37 is lit.
        ProbeActive = Controller.GetLED(37)
        If ProbeActive = True Then
            MessageBox.Show("Probe Input is currently active" & System.Environment.NewLine & "Check connections or and try again.", "Active Probe Input", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If
        ' Both feeds are scaled in the shared fields before any probe move, so every later G31 and
        ' follow-up G1 uses the scaled values.
        If feedfactor <> 1 Then
            ProbeFeed *= feedfactor
            SlowFeed *= feedfactor
        End If
        ' Scaling is reset only when an original scale is not 1; every stop exit below calls
        ' RestoreScale to undo this.
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then ResetScale()
        ' ProbeDelay is multiplied by 1000 before it goes to Controller.Wait, e.g. 0.5 gives
        ' Wait(500).
        If ProbeDelay > 0 Then
            Controller.Wait(CInt(ProbeDelay * 1000))
        End If
        'Set Absolute Mode
        If OrigDistMode = 91 Then
            ' Every coordinate built below is absolute, so G91 is switched to G90 here and
            ' switched back at the normal end.
            gcodestr = "G90"
            MyProcThread()
        End If
        ' The starting position is saved so the routine can return to it before the opposite wall
        ' is probed.
        XStart = Controller.Getfielddouble(True, 226)
        YStart = Controller.Getfielddouble(True, 227)
        'Pocket
        'Infeed and Probe First Wall
        AirBlast()
        ' The G31 target is ProbeDist below the current value of field 226, so ProbeDist is the
        ' longest search travel toward the -X wall.
        XNew = Controller.Getfielddouble(True, 226) - ProbeDist
        gcodestr = "G31 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        ' The 150 ms pause lies between the probe move and the read of variable 5060, where a
        ' value of 1 is treated as a failed probe.
        Controller.Wait(150)
        ProbeFinished = CInt(Controller.Getvar(5060))
        AirBlastOff()
        ' The stop test comes before the failure test, so a stopped probe is reported as a stop
        ' and not as a failed probe.
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        ' Variable 5061 gives the X where the probe triggered; for the -X wall TipRadius is added,
        ' which moves the target back toward the pocket centre.
        XNew = Controller.Getvar(5061)
        If TipRadius > 0 Then XNew += TipRadius
        ' The probe is sent to the corrected hit point at ProbeFeed before the wall position is
        ' recorded.
        gcodestr = "G1 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' The wall lies half of ProbeD beyond the hit point in the probing direction, e.g. a hit
        ' at 10.0 with ProbeD 2 gives X1Pos 9.0.
        X1Pos = XNew - ProbeD / 2
        ' The probe backs off by ProbeRetract so that a second, slower touch has room to start.
        XNew += ProbeRetract

        ' Checkbox 20735 chooses between a G1 move at ProbeXYFeed and a G0 rapid; every
        ' positioning move below makes the same choice.
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' With SlowFeed above zero, the wall is touched again at SlowFeed from the retracted
        ' point, and the result overwrites X1Pos from the fast touch.
        If SlowFeed > 0 Then
            'Second Probe Wall
            AirBlast()
            ' The search distance is measured again from the current, retracted position in field
            ' 226.
            XNew = Controller.Getfielddouble(True, 226) - ProbeDist
            gcodestr = "G31 X" & XNew & " F" & SlowFeed
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = CInt(Controller.Getvar(5060))
            AirBlastOff()
            If (Stopflag = True) Then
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
            If TipRadius > 0 Then XNew += TipRadius
            gcodestr = "G1 X" & XNew & " F" & ProbeFeed
            MyProcThread()
            If (Stopflag = True) Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            X1Pos = XNew - ProbeD / 2
            XNew += ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 X" & XNew
            End If
            MyProcThread()
            If (Stopflag = True) Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' Results are stored as text with six decimals and minus XOffset; each Setfieldtext is
        ' followed by Validatefield on the same field.
        Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20360)
        Controller.Validatefield(True, 20360)

        ' The probe returns to XStart so the +X search begins from the same point as the -X
        ' search.
        XNew = XStart
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        AirBlast()
        ' For the +X wall the search runs ProbeDist in the positive direction.
        XNew = Controller.Getfielddouble(True, 226) + ProbeDist
        gcodestr = "G31 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        Controller.Wait(150)
        ProbeFinished = CInt(Controller.Getvar(5060))
        AirBlastOff()
        If (Stopflag = True) Then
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
        ' For the +X wall, TipRadius is subtracted, again moving toward the centre.
        If TipRadius > 0 Then XNew -= TipRadius
        gcodestr = "G1 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Half of ProbeD is added because this wall lies on the positive side of the hit point.
        X2Pos = XNew + ProbeD / 2
        ' The retract runs in -X, away from the +X wall.
        XNew -= ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The slow second touch overwrites X2Pos in the same way as X1Pos was overwritten.
        If SlowFeed > 0 Then
            'Probe Second Wall
            AirBlast()
            XNew = Controller.Getfielddouble(True, 226) + ProbeDist
            gcodestr = "G31 X" & XNew & " F" & SlowFeed
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = CInt(Controller.Getvar(5060))
            AirBlastOff()
            If (Stopflag = True) Then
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
            If TipRadius > 0 Then XNew -= TipRadius
            gcodestr = "G1 X" & XNew & " F" & ProbeFeed
            MyProcThread()
            If (Stopflag = True) Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            X2Pos = XNew + ProbeD / 2
            XNew -= ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 X" & XNew
            End If
            MyProcThread()
            If (Stopflag = True) Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' The +X wall result goes to field 20372, matching field 20360 for the -X wall.
        Controller.Setfieldtext(True, (X2Pos - XOffset).ToString("0.000000"), 20372)
        Controller.Validatefield(True, 20372)
        ' The midpoint is X2Pos minus half the width, e.g. X1Pos 9 and X2Pos 49 give 29, and the Y
        ' walls are probed from there.
        XNew = X2Pos - (X2Pos - X1Pos) / 2
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 X" & XNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 X" & XNew
        End If
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        'Probe First Y Wall
        AirBlast()
        ' The Y walls repeat the X pattern with field 227 and variable 5062.
        YNew = Controller.Getfielddouble(True, 227) - ProbeDist
        gcodestr = "G31 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        Controller.Wait(150)
        AirBlastOff()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Unlike the X touches, variable 5060 is read here only after the stop test and after the
        ' air blast is turned off.
        ProbeFinished = CInt(Controller.Getvar(5060))
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        YNew = Controller.Getvar(5062)
        If TipRadius > 0 Then YNew += TipRadius
        gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Y1Pos is found the same way as X1Pos: the wall lies half of ProbeD past the hit point,
        ' on the negative side.
        Y1Pos = YNew - ProbeD / 2
        YNew += ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        If SlowFeed > 0 Then
            'Probe Second Wall
            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) - ProbeDist
            gcodestr = "G31 Y" & YNew & " F" & SlowFeed
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = CInt(Controller.Getvar(5060))
            AirBlastOff()
            If (Stopflag = True) Then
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
            If TipRadius > 0 Then YNew += TipRadius
            gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
            MyProcThread()
            If (Stopflag = True) Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            Y1Pos = YNew - ProbeD / 2
            YNew += ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 Y" & YNew
            End If
            MyProcThread()
            If (Stopflag = True) Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' The -Y wall result, minus YOffset, goes to field 20361.
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20361)
        Controller.Validatefield(True, 20361)

        ' The probe returns to YStart, and X stays at the midpoint found earlier.
        YNew = YStart
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        'Probe Second Y Wall
        AirBlast()
        ' For the +Y wall the search runs ProbeDist in the positive direction from the current
        ' position in field 227.
        YNew = Controller.Getfielddouble(True, 227) + ProbeDist
        gcodestr = "G31 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        Controller.Wait(150)
        AirBlastOff()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ProbeFinished = CInt(Controller.Getvar(5060))
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        YNew = Controller.Getvar(5062)
        ' For the +Y wall, TipRadius is subtracted, moving toward the centre.
        If TipRadius > 0 Then YNew -= TipRadius
        gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Y2Pos lies half of ProbeD beyond the hit point, on the positive side.
        Y2Pos = YNew + ProbeD / 2
        YNew -= ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        If SlowFeed > 0 Then
            'Probe Second Wall
            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) + ProbeDist
            gcodestr = "G31 Y" & YNew & " F" & SlowFeed
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = CInt(Controller.Getvar(5060))
            AirBlastOff()
            If (Stopflag = True) Then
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

            If TipRadius > 0 Then YNew -= TipRadius
            gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
            MyProcThread()
            If (Stopflag = True) Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            Y2Pos = YNew + ProbeD / 2
            YNew -= ProbeRetract
            If Controller.Getcheckboxstate(True, 20735) Then
                gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
            Else
                gcodestr = "G0 Y" & YNew
            End If
            MyProcThread()
            If (Stopflag = True) Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        Controller.Setfieldtext(True, (Y2Pos - YOffset).ToString("0.000000"), 20373)
        Controller.Validatefield(True, 20373)
        ' After this move the probe sits at the pocket centre in both X and Y, which the zeroing
        ' below depends on.
        YNew = Y2Pos - (Y2Pos - Y1Pos) / 2
        If Controller.Getcheckboxstate(True, 20735) Then
            gcodestr = "G1 Y" & YNew & " F" & ProbeXYFeed
        Else
            gcodestr = "G0 Y" & YNew
        End If
        MyProcThread()
        If (Stopflag = True) Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Width and height are plain differences of wall positions, so XOffset and YOffset cancel
        ' and are not subtracted.
        Controller.Setfieldtext(True, (X2Pos - X1Pos).ToString("0.000000"), 20362)
        Controller.Validatefield(True, 20362)
        Controller.Setfieldtext(True, (Y2Pos - Y1Pos).ToString("0.000000"), 20363)
        Controller.Validatefield(True, 20363)
        ' The centre fields hold the midpoints minus the offsets, e.g. 9 and 49 with XOffset 0
        ' give 29.
        Controller.Setfieldtext(True, (X2Pos - (X2Pos - X1Pos) / 2 - XOffset).ToString("0.000000"), 20364)
        Controller.Validatefield(True, 20364)
        Controller.Setfieldtext(True, (Y2Pos - (Y2Pos - Y1Pos) / 2 - YOffset).ToString("0.000000"), 20365)
        Controller.Validatefield(True, 20365)
        ' Only the first flag that is True in this ElseIf chain is applied, and if none is set the
        ' axis fields are left unchanged.
        If ZeroCenter Then
            ' The current position is the centre, so writing -XOffset and -YOffset makes the
            ' centre read 0 once the offsets are taken into account.
            Controller.Setfield(True, 0 - XOffset, 226)
            Controller.Validatefield(True, 226)
            Controller.Setfield(True, 0 - YOffset, 227)
            Controller.Validatefield(True, 227)
        ElseIf ZeroRight Then
            ' The position stays at the centre, so writing minus half the width puts zero on the
            ' +X wall, e.g. width 40 and XOffset 0 give -20, and X2Pos then reads 0.
            Controller.Setfield(True, 0 - (X2Pos - X1Pos) / 2 - XOffset, 226)
            Controller.Validatefield(True, 226)
        ElseIf ZeroLeft Then
            ' Writing plus half the width puts zero on the -X wall, so X1Pos reads 0.
            Controller.Setfield(True, (X2Pos - X1Pos) / 2 - XOffset, 226)
            Controller.Validatefield(True, 226)
        ElseIf ZeroTop Then
            ' Writing minus half the height puts zero on the +Y wall, Y2Pos.
            Controller.Setfield(True, 0 - (Y2Pos - Y1Pos) / 2 - YOffset, 227)
            Controller.Validatefield(True, 227)
        ElseIf ZeroBot Then
            ' Writing plus half the height puts zero on the -Y wall, Y1Pos.
            Controller.Setfield(True, (Y2Pos - Y1Pos) / 2 - YOffset, 227)
            Controller.Validatefield(True, 227)
        End If
        RestoreScale()
        ' An F word alone restores CurrentFeed as the modal feed after the probe and positioning
        ' feeds used above.
        gcodestr = "F" & CurrentFeed
        MyProcThread()
        ' G91 is restored only on this normal path, matching the G90 switch at the start.
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If
        Stopflag = False
    End Sub
#End Region

End Class
