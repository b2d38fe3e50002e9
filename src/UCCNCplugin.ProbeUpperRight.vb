' Probes a corner with touch moves in Y, then X, then optionally Z, and writes the measured edges
' into controller fields. Every move is built into the shared gcodestr and run by MyProcThread, so
' gcodestr must be set right before each call. After each move Stopflag is checked, and on a stop
' the scale is restored before leaving. Each axis follows the same path: a G31 probe at ProbeFeed,
' a check of variable 5060, a G1 back to the reported contact, a retract, then an optional repeat
' at SlowFeed. Setup scales feeds, resets axis scale and forces G90; teardown undoes these in
' reverse.
Imports System.Windows.Forms

Partial Public Class UCCNCplugin
    ''' <summary>
    ''' Runs to completion only if every pre-check passes and no G31 reports failure; each abort
    ''' path returns at once without running the later steps.
    ''' </summary>
    Sub Probe_Upper_Right()
        Probe_Data()
        ' In triple-edge mode, when LED 700 is lit the user must confirm. On OK the routine clears
        ' that LED, unchecks checkbox 20700 and zeroes field 20327, which the message calls
        ' resetting the tool setter calibration.
        If TripleEdge Then
            If Controller.GetLED(700) Then
                Dim result As DialogResult = MessageBox.Show("Tool Setter is currently calibrated to Z zero." + Environment.NewLine + "Running Auto Zero routine will require re-calibration. " + Environment.NewLine +"Press OK to continue, or Cancel to abort Auto Zero.", "Material Offset < 0", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                If result <> DialogResult.OK Then
                    Controller.AddStatusmessage("Auto Zero canceled by user")
                    Exit Sub
                Else
                    Controller.SetLED(False,700)
                    Controller.Setcheckboxstate(True,False,20700)
                    Controller.Setfield(True,0.0,20327)
                    Controller.AddStatusmessage("Tool Setter Calibration reset")
                End If
            End If 
        End If
        ' Probe_Data_Check sets ProbeDataFlag to abort, so the flag is cleared first to keep a
        ' stale True from a previous run from stopping this one.
        ClearProbeData()
        ProbeDataFlag = False
        Probe_Data_Check()
        If ProbeDataFlag Then
            Exit Sub
        End If
        ' Stopflag is cleared before any motion so that only a stop raised during this routine
        ' triggers the aborts below.
        Stopflag = False
        StatusCheck()
        If Statusflag Then
            Statusflag = False
            Exit Sub
        End If
        ' LED 37 lit before any move means the probe already reads as touching, so a G31 could not
        ' detect a real contact.
        ProbeActive = Controller.GetLED(37)
        If ProbeActive Then
            MessageBox.Show("Probe Input is currently active" + Environment.NewLine + "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If
        ' The shared feed fields themselves are multiplied. For example, with ProbeFeed 100 and
        ' feedfactor 0.5, every fast probe below runs at F50.
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If
        ' Scaling is undone for the whole sequence, and RestoreScale puts it back at every exit
        ' taken after this point.
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
            ResetScale()
        End If
        If ProbeDelay > 0.0 Then
            Controller.Wait(CInt(Math.Round(ProbeDelay * 1000)))
        End If
        ' All targets below are absolute coordinates, so incremental mode 91 is switched to G90
        ' here and switched back at the end.
        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If
        AirBlast()
        ' Targets one ProbeDist below the Y in field 227; with 227 at 5 and ProbeDist 20, the G31
        ' aims at Y-15 and stops early on contact.
        YNew = Controller.Getfielddouble(True,227) - ProbeDist
        gcodestr = "G31 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        ' Waits 150 ms after the G31 before the result variable 5060 is read.
        Controller.Wait(150)
        AirBlastOff()
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' A value of 1 in variable 5060 is treated as a failed probe; ProbeFail handles it, and
        ' this routine exits without restoring scale or distance mode itself.
        ProbeFinished = CInt(Controller.Getvar(5060))
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        ' Variable 5062 supplies the Y contact. TipRadius is added so that the G1 below returns to
        ' the contact point offset by the tip radius rather than to the raw reported value.
        YNew = Controller.Getvar(5062)
        If TipRadius > 0.0 Then
            YNew = YNew + TipRadius
        End If
        gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
        MyProcThread()
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The edge is taken half a probe diameter below the return point. For example, with YNew
        ' 10.0 and ProbeD 2.0, Y1Pos is 9.0; with ProbeRetract 1.0 the retract target is 11.0.
        Y1Pos = YNew - ProbeD / 2
        YNew = YNew + ProbeRetract
        ' Checkbox 20735 chooses fed G1 moves at ProbeXYFeed instead of rapid G0 for
        ' repositioning; the same choice repeats for every later retract and travel move.
        If Controller.Getcheckboxstate(True,20735) Then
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
        ' The slow pass starts from the retracted position and overwrites Y1Pos. Its G31 uses
        ' SlowFeed, but the return G1 still uses ProbeFeed.
        If SlowFeed > 0.0 Then
            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) - ProbeDist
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
            If TipRadius > 0.0 Then
                YNew = YNew + TipRadius
            End If
            gcodestr = "G1 Y" & YNew & " F" & ProbeFeed
            MyProcThread()
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            Y1Pos = YNew - ProbeD / 2
            YNew = YNew + ProbeRetract
            If Controller.Getcheckboxstate(True,20735) Then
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
        ' The Y edge, minus YOffset, is written as six-decimal text to field 20361 and then
        ' validated so the controller accepts it.
        Controller.Setfieldtext(True,(Y1Pos - YOffset).ToString("0.000000"), 20361)
        Controller.Validatefield(True, 20361)
        ' With ZeroCenter, field 227 is set to the probe position relative to the edge. For
        ' example, ProbeD 2, ProbeRetract 1, ProbeXYOffset 0.5 and YOffset 0 give 1 + 1 + 0.5 =
        ' 2.5.
        If ZeroCenter Then
            YNew = ProbeD / 2 + ProbeRetract + ProbeXYOffset - YOffset
            Controller.Setfield(True, YNew, 227)
            Controller.Validatefield(True, 227)
        End If
        ' Steps past the corner: X first moves CornerDist in plus from the X in field 226. Then Y
        ' drops CornerDist plus ProbeRetract below field 227, so the X probe meets the other face.
        XNew = Controller.Getfielddouble(True,226) + CornerDist
        If Controller.Getcheckboxstate(True,20735) Then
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
        YNew = Controller.Getfielddouble(True,227) - CornerDist - ProbeRetract
        If Controller.Getcheckboxstate(True,20735) Then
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
        ' The X pass mirrors the Y pass, reading variable 5061 and producing X1Pos with the same
        ' half-diameter and retract arithmetic.
        XNew = Controller.Getfielddouble(True,226) - ProbeDist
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
        If TipRadius > 0.0 Then
            XNew = XNew + TipRadius
        End If
        gcodestr = "G1 X" & XNew & " F" & ProbeFeed
        MyProcThread()
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        X1Pos = XNew - ProbeD / 2
        XNew = XNew + ProbeRetract
        If Controller.Getcheckboxstate(True,20735) Then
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
        ' Same optional slow repeat as for Y; X1Pos comes from whichever pass ran last.
        If SlowFeed > 0.0 Then
            AirBlast()
            XNew = Controller.Getfielddouble(True, 226) - ProbeDist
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
            If TipRadius > 0.0 Then
                XNew = XNew + TipRadius
            End If
            gcodestr = "G1 X" & XNew & " F" & ProbeFeed
            MyProcThread()
            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            X1Pos = XNew - ProbeD / 2
            XNew = XNew + ProbeRetract
            If Controller.Getcheckboxstate(True,20735) Then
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
        ' Written the same way as the Y edge, into field 20360 with XOffset removed.
        Controller.Setfieldtext(True,(X1Pos - XOffset).ToString("0.000000"), 20360)
        Controller.Validatefield(True, 20360)
        If ZeroCenter Then
            Controller.Setfield(True,ProbeD / 2 + ProbeRetract + ProbeXYOffset - XOffset, 226)
            Controller.Validatefield(True, 226)
        End If
        ' The Z step lifts by ZLift above field 228 before moving sideways, so the tip can travel
        ' over the top face.
        If TripleEdge Then
            ZNew = Controller.Getfielddouble(True, 228) + ZLift
            If Controller.Getcheckboxstate(True,20735) Then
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
            ' Both targets are absolute at minus TripleEdgeXY in the current coordinates, so where
            ' this lands depends on whether ZeroCenter moved the X and Y zero above.
            XNew = 0 - TripleEdgeXY
            YNew = 0 - TripleEdgeXY
            If Controller.Getcheckboxstate(True,20735) Then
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
            ' The Z probe reads variable 5063 and adds no TipRadius. Z1Pos is set only in the slow
            ' pass and is not written to any field here.
            ZNew = Controller.Getfielddouble(True,228) - ProbeDist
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
            ZNew = ZNew + ProbeRetract
            If Controller.Getcheckboxstate(True,20735) Then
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
            If SlowFeed > 0.0 Then
                AirBlast()
                ZNew = Controller.Getfielddouble(True,228) - ProbeDist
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
                Z1Pos = ZNew
                ZNew = ZNew + ProbeRetract
                If Controller.Getcheckboxstate(True,20735) Then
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
            ' Field 228 receives ProbeRetract, because the tip now sits exactly that far above the
            ' surface it touched.
            Controller.Setfield(True, ProbeRetract, 228)
            Controller.Validatefield(True, 228)
        End If
        ' Teardown runs in the reverse order of setup: scale first, then the saved feed via a bare
        ' F word, then G91 only if incremental mode was active on entry.
        RestoreScale()
        gcodestr = "F" & CurrentFeed
        MyProcThread()
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If
        Stopflag = False
    End Sub

End Class
