' Measures a feature along one axis with a touch probe by building G-code strings in gcodestr and
' running each one through MyProcThread. Probe_X_Boss works in X and Probe_Y_Boss does the same in
' Y. Each run loads and checks the probe settings, then forces absolute mode and resets scaling.
' It probes in the negative direction, lifts by ZLift, moves XYClear further negative, lowers, and
' probes back in the positive direction, optionally repeating each touch at SlowFeed. The two
' contact positions give a size and a midpoint, which are written to result fields, and the probe
' is parked over the midpoint. Stopflag is tested after every motion, and every early exit after
' motion starts calls RestoreScale or ProbeFail.
Option Strict Off
Option Explicit On
Imports System
Imports System.Math
Imports System.Windows.Forms
Partial Public Class UCCNCplugin

    ''' <summary>
    ''' Settings are loaded and checked, and the status and probe-input tests run, before feed,
    ''' scale or distance mode are changed, so the early exits up to that point leave nothing to
    ''' undo.
    ''' </summary>
    Public Sub Probe_X_Boss()
        Probe_Data()
        ClearProbeData()
        ' ProbeDataFlag is cleared right before Probe_Data_Check so a True left from an earlier
        ' run cannot block this one; only the check itself can set it and end the method here.
        ProbeDataFlag = False
        Probe_Data_Check()
        If ProbeDataFlag = True Then Exit Sub
        ' Stopflag is cleared before any motion so an old value cannot abort the first move; from
        ' here on it is tested after each MyProcThread call.
        Stopflag = False
        StatusCheck()
        If Statusflag = True Then
            ' Statusflag is put back to False before leaving, so the next call starts with it
            ' clear.
            Statusflag = False
            Exit Sub
        End If
        ' When the LED read at index 35 + 2 is on, the run ends with a message box and a status
        ' line before any setting is changed or any axis moves.
        ProbeActive = Controller.GetLED(35 + 2)
        If ProbeActive = True Then
            MessageBox.Show("Probe Input is currently active" + Environment.NewLine + "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If
        ' Both probing feeds are multiplied in place; for example ProbeFeed 100 with feedfactor
        ' 0.5 becomes 50. A SlowFeed of 0 stays 0 after scaling and still turns off the second,
        ' slower touch.
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If
        ' Scaling is reset when any one of the three axes has a factor other than 1, so the
        ' probing moves run unscaled; RestoreScale is called on every later exit path.
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
            ResetScale()
        End If
        ' ProbeDelay is multiplied by 1000 before Controller.Wait, so a delay of 0.5 passes 500; a
        ' zero or negative delay skips the wait.
        If ProbeDelay > 0 Then
            Controller.Wait(1000 * ProbeDelay)
        End If
        ' Every target below is an absolute coordinate built from a current field value, so a
        ' saved mode of 91 is switched to G90 here and restored to G91 in the final block.
        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If
        ' Each AirBlast is matched by an AirBlastOff right after the G31 move and its wait, so the
        ' blast is on only around a probing move.
        AirBlast()
        ' The target lies ProbeDist below the value in field 226, so the first touch approaches
        ' moving in the negative X direction.
        XNew = Controller.Getfielddouble(True, 226) - ProbeDist
        gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        ' Variables 5060 and 5061 are read only after this wait that follows each G31 move.
        Controller.Wait(150)
        ProbeFinished = CInt(Controller.Getvar(5060))
        AirBlastOff()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' A value of 1 in variable 5060 is treated as a failed probe. ProbeFail then puts back the
        ' feed, modes and scaling.
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        ' The value in variable 5061 becomes the new X target, and the probe is moved there with
        ' G1 at ProbeFeed before any position is computed from it.
        XNew = Controller.Getvar(5061)
        ' TipRadius is added only when it is positive, moving the target in +X, back toward the
        ' side the probe came from on this negative-going touch; zero or a negative radius leaves
        ' the read value as is.
        If TipRadius > 0 Then XNew = XNew + TipRadius
        gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Example: variable 5061 reads 25.3, TipRadius 0.2 and ProbeD 2 give XNew 25.5 and X1Pos
        ' 24.5.
        X1Pos = XNew - (ProbeD / 2)
        ' The retract goes ProbeRetract in +X from the contact, away from the surface just
        ' touched.
        XNew = XNew + ProbeRetract
        ' Checkbox 20735 picks a G1 move at ProbeXYFeed or a G0 rapid for every non-probing X
        ' move; checkbox 20736 does the same for Z moves with ProbeZFeed.
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" + CStr(XNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' A SlowFeed above zero repeats the touch at SlowFeed from the retracted position, and its
        ' result overwrites X1Pos; with SlowFeed 0 the fast touch is the only one.
        If SlowFeed > 0 Then
            AirBlast()
            XNew = Controller.Getfielddouble(True, 226) - ProbeDist
            gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(SlowFeed)
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = CInt(Controller.Getvar(5060))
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
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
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
                gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 X" + CStr(XNew)
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' Field 20356 + 4 gets X1Pos minus XOffset with six decimals; each Setfieldtext in this
        ' method is followed by Validatefield on the same field.
        Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20356 + 4)
        Controller.Validatefield(True, 20356 + 4)
        ' Z rises ZLift above the value in field 228 before the side move; the same amount is
        ' taken off again after it, so the second touch runs at the height of the first.
        ZNew = Controller.Getfielddouble(True, 228) + ZLift
        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The side move goes XYClear negative from the retracted position, past the first contact,
        ' so the second touch can come from the opposite side.
        XNew = Controller.Getfielddouble(True, 226) - XYClear
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" + CStr(XNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ZNew = Controller.Getfielddouble(True, 228) - ZLift
        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The second touch runs in +X, ProbeDist beyond the value in field 226, back toward the
        ' feature.
        AirBlast()
        XNew = Controller.Getfielddouble(True, 226) + ProbeDist
        gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        Controller.Wait(150)
        ProbeFinished = CInt(Controller.Getvar(5060))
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
        ' On this positive-going touch TipRadius is subtracted rather than added, mirroring the
        ' first side.
        If TipRadius > 0 Then XNew = XNew - TipRadius
        gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' For a contact read as 5.2 with TipRadius 0.2 and ProbeD 2, XNew is 5.0 and X2Pos is 6.0;
        ' the retract below goes in -X, away from this side.
        X2Pos = XNew + (ProbeD / 2)
        XNew = XNew - ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" + CStr(XNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The optional slow touch works as on the first side, with the direction reversed, and
        ' overwrites X2Pos.
        If SlowFeed > 0 Then
            AirBlast()
            XNew = Controller.Getfielddouble(True, 226) + ProbeDist
            gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(SlowFeed)
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = CInt(Controller.Getvar(5060))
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
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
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
                gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 X" + CStr(XNew)
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' Field 20356 + 16 gets X2Pos minus XOffset, the counterpart of the first-side field.
        Controller.Setfieldtext(True, (X2Pos - XOffset).ToString("0.000000"), 20356 + 16)
        Controller.Validatefield(True, 20356 + 16)
        ' Z rises again before the move to the midpoint and is not lowered afterward, so the run
        ' ends with the probe lifted.
        ZNew = Controller.Getfielddouble(True, 228) + ZLift
        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' X1Pos - (X1Pos - X2Pos) / 2 is the average of the two sides; with X1Pos 24.5 and X2Pos
        ' 6.0 the target is 15.25.
        XNew = X1Pos - ((X1Pos - X2Pos) / 2)
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" + CStr(XNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The width, 18.5 in that example, is written without XOffset because it is a difference;
        ' the midpoint written to field 20356 + 8 has XOffset taken off like the side values.
        Controller.Setfieldtext(True, (X1Pos - X2Pos).ToString("0.000000"), 20356 + 6)
        Controller.Validatefield(True, 20356 + 6)
        Controller.Setfieldtext(True, (X1Pos - ((X1Pos - X2Pos) / 2) - XOffset).ToString("0.000000"), 20356 + 8)
        Controller.Validatefield(True, 20356 + 8)
        ' Only the first set flag among ZeroCenter, ZeroRight and ZeroLeft is applied; if none is
        ' set, field 226 is left alone. With X1Pos 24.5, X2Pos 6.0 and XOffset 0, they write 0,
        ' -9.25 and 9.25.
        If ZeroCenter = True Then
            Controller.Setfield(True, -XOffset, 226)
            Controller.Validatefield(True, 226)
        ElseIf ZeroRight = True Then
            Controller.Setfield(True, -((X1Pos - X2Pos) / 2) - XOffset, 226)
            Controller.Validatefield(True, 226)
        ElseIf ZeroLeft = True Then
            Controller.Setfield(True, ((X1Pos - X2Pos) / 2) - XOffset, 226)
            Controller.Validatefield(True, 226)
        End If
        ' On a completed run scaling is restored, a bare F word puts back CurrentFeed, and G91 is
        ' sent again if the run had switched away from it.
        RestoreScale()
        gcodestr = "F" + CStr(CurrentFeed)
        MyProcThread()
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If
        ' Stopflag is cleared at the end so a stop that arrives after the last test cannot abort
        ' the next run.
        Stopflag = False
    End Sub

    ''' <summary>
    ''' Mirrors Probe_X_Boss in Y. It uses field 227 for 226, variable 5062 for 5061, result fields
    ''' 20356 + 5, + 17, + 7 and + 9, YOffset for XOffset, and ZeroTop and ZeroBot for ZeroRight and
    ''' ZeroLeft. Z moves and the checkboxes are the same.
    ''' </summary>
    Public Sub Probe_Y_Boss()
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
        ProbeActive = Controller.GetLED(35 + 2)
        If ProbeActive = True Then
            MessageBox.Show("Probe Input is currently active" + Environment.NewLine + "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
            ResetScale()
        End If
        If ProbeDelay > 0 Then
            Controller.Wait(1000 * ProbeDelay)
        End If
        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If
        AirBlast()
        ' As in X, the first touch approaches in the negative direction, ProbeDist below the value
        ' in field 227.
        YNew = Controller.Getfielddouble(True, 227) - ProbeDist
        gcodestr = "G31 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        Controller.Wait(150)
        AirBlastOff()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' On both fast touches in Y, variable 5060 is read after the Stopflag test, while the slow
        ' touches read it before; in every case a stop is handled before a failed touch.
        ProbeFinished = CInt(Controller.Getvar(5060))
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        ' Variable 5062 holds the Y value used as the target here, just as 5061 does for X.
        YNew = Controller.Getvar(5062)
        If TipRadius > 0 Then YNew = YNew + TipRadius
        gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Y1Pos follows the X rule: with 5062 reading 12.0, TipRadius 0 and ProbeD 2, YNew stays
        ' 12.0 and Y1Pos is 11.0.
        Y1Pos = YNew - (ProbeD / 2)
        YNew = YNew + ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" + CStr(YNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' With SlowFeed above zero the first Y side is touched again at SlowFeed, and Y1Pos is
        ' replaced.
        If SlowFeed > 0 Then
            AirBlast()
            YNew = Controller.Getfielddouble(True, 227) - ProbeDist
            gcodestr = "G31 Y" + CStr(YNew) + " F" + CStr(SlowFeed)
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = CInt(Controller.Getvar(5060))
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
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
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
                gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 Y" + CStr(YNew)
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' Field 20356 + 5 gets Y1Pos minus YOffset.
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20356 + 5)
        Controller.Validatefield(True, 20356 + 5)
        ZNew = Controller.Getfielddouble(True, 228) + ZLift
        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The side move goes XYClear in -Y, past the first contact, between the ZLift rise and the
        ' matching descent.
        YNew = Controller.Getfielddouble(True, 227) - XYClear
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" + CStr(YNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ZNew = Controller.Getfielddouble(True, 228) - ZLift
        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        AirBlast()
        ' The second Y touch runs in +Y, ProbeDist beyond the value in field 227.
        YNew = Controller.Getfielddouble(True, 227) + ProbeDist
        gcodestr = "G31 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        Controller.Wait(150)
        AirBlastOff()
        If Stopflag = True Then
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
        ' TipRadius is subtracted on this positive-going touch, as on the second X side.
        If TipRadius > 0 Then YNew = YNew - TipRadius
        gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' Y2Pos lies ProbeD/2 above the adjusted position, and the retract then goes ProbeRetract
        ' in -Y.
        Y2Pos = YNew + (ProbeD / 2)
        YNew = YNew - ProbeRetract
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" + CStr(YNew)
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
            YNew = Controller.Getfielddouble(True, 227) + ProbeDist
            gcodestr = "G31 Y" + CStr(YNew) + " F" + CStr(SlowFeed)
            MyProcThread()
            Controller.Wait(150)
            ProbeFinished = CInt(Controller.Getvar(5060))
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
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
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
                gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 Y" + CStr(YNew)
            End If
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If
        ' Field 20356 + 17 gets Y2Pos minus YOffset.
        Controller.Setfieldtext(True, (Y2Pos - YOffset).ToString("0.000000"), 20356 + 17)
        Controller.Validatefield(True, 20356 + 17)
        ZNew = Controller.Getfielddouble(True, 228) + ZLift
        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' With Y1Pos 11.0 and Y2Pos 1.0 the midpoint target is 6.0, reached after Z has risen by
        ' ZLift.
        YNew = Y1Pos - ((Y1Pos - Y2Pos) / 2)
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" + CStr(YNew)
        End If
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' The width, 10.0 in that example, is written as is, and the midpoint minus YOffset goes
        ' to field 20356 + 9.
        Controller.Setfieldtext(True, (Y1Pos - Y2Pos).ToString("0.000000"), 20356 + 7)
        Controller.Validatefield(True, 20356 + 7)
        Controller.Setfieldtext(True, (Y1Pos - ((Y1Pos - Y2Pos) / 2) - YOffset).ToString("0.000000"), 20356 + 9)
        Controller.Validatefield(True, 20356 + 9)
        ' Tested in the order ZeroCenter, ZeroTop, ZeroBot; with the example values and YOffset 0
        ' they write 0, -5.0 and 5.0 to field 227.
        If ZeroCenter = True Then
            Controller.Setfield(True, -YOffset, 227)
            Controller.Validatefield(True, 227)
        ElseIf ZeroTop = True Then
            Controller.Setfield(True, -((Y1Pos - Y2Pos) / 2) - YOffset, 227)
            Controller.Validatefield(True, 227)
        ElseIf ZeroBot = True Then
            Controller.Setfield(True, ((Y1Pos - Y2Pos) / 2) - YOffset, 227)
            Controller.Validatefield(True, 227)
        End If
        ' The ending matches the X method: scaling restored, CurrentFeed put back, and G91
        ' restored when the saved mode was 91.
        RestoreScale()
        gcodestr = "F" + CStr(CurrentFeed)
        MyProcThread()
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If
        Stopflag = False
    End Sub
End Class
