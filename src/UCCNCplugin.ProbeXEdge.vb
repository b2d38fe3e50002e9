' Probes a single X edge in either direction by building G-code strings in gcodestr, sending them
' through MyProcThread and reading the controller's result variables. Each routine first checks
' the probe data and machine status and refuses to start while the probe input is already active.
' It then switches to absolute mode, suspends axis scaling, and runs a fast touch and an optional
' slow retouch. When EdgeProbe is set, it repeats both touches at a second point offset along Y.
' The touches fill X1Pos and X2Pos, and the routine writes either a single edge position or an
' edge angle and width to screen fields. The shared fields gcodestr, XNew, Stopflag and
' ProbeFinished are rewritten at every step, so each move must be sent and checked before the next
' one is built.
Imports System.Windows.Forms

Partial Public Class UCCNCplugin

    ''' <summary>
    ''' Touches an edge moving toward +X. The first contact fills X1Pos; with EdgeProbe set, a
    ''' second contact EdgeLength further toward -Y fills X2Pos.
    ''' </summary>
    Sub Probe_X_Plus()
        Probe_Data()
        ClearProbeData()
        ' ProbeDataFlag is forced False before Probe_Data_Check, so only that check, not a value
        ' left from an earlier call, can cancel the routine.
        ProbeDataFlag = False
        Probe_Data_Check()
        If ProbeDataFlag = True Then
            Exit Sub
        End If
        ' Stopflag is cleared before any motion and tested after every MyProcThread call below.
        ' When it is set, the routine reports the stop, calls RestoreScale and returns without
        ' writing any result fields.
        Stopflag = False
        StatusCheck()
        If Statusflag = True Then
            ' Statusflag is reset before returning so the next call starts with it False.
            Statusflag = False
            Exit Sub
        End If
        ProbeActive = Controller.GetLED(37) 'Check if a probe input is connected
        If ProbeActive = True Then
            MessageBox.Show("Probe Input is currently active" + Environment.NewLine + "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If
        ' ProbeFeed and SlowFeed are scaled in place; e.g. a feedfactor of 0.5 turns 200 and 50
        ' into 100 and 25. ProbeXYFeed and CurrentFeed are left unscaled.
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If
        ' Scaling is suspended when any original axis scale differs from 1. Every exit below that
        ' does not go through ProbeFail calls RestoreScale here.
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
            ResetScale()
        End If
        ' ProbeDelay is multiplied by 1000 and rounded to an integer; e.g. 0.25 gives Wait(250).
        If ProbeDelay > 0 Then
            Controller.Wait(CInt(Math.Round(ProbeDelay * 1000)))
        End If
        ' All targets below are absolute coordinates, so incremental G91 is switched to G90 here
        ' and switched back at the end of a successful run.
        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If
        ' The G31 target is ProbeDist past the value of field 226, so ProbeDist bounds the search;
        ' e.g. 5 and 10 give G31 X15.
        XNew = Controller.Getfielddouble(True, 226) + ProbeDist
        ' AirBlast runs only around the G31 move and is switched off once the result is read,
        ' before any stop or failure exit.
        AirBlast()
        gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        Controller.Wait(150)
        ' Variable 5060 is read after the 150 pause. A value of 1 sends the routine to ProbeFail;
        ' any other value is taken as a contact.
        ProbeFinished = CInt(Controller.Getvar(5060))
        AirBlastOff()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' ProbeFail handles the missed touch, and the routine returns without restoring scale,
        ' feed or distance mode here.
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If
        ' Variable 5061 supplies the contact X. On this side TipRadius is subtracted, and the G1
        ' below moves to that backed-off point at ProbeFeed before it is used.
        XNew = Controller.Getvar(5061)
        If TipRadius > 0 Then
            XNew = XNew - TipRadius
        End If
        gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' X1Pos adds half of ProbeD to the backed-off point. E.g. contact 10.0, TipRadius 0.1 and
        ' ProbeD 3 give XNew 9.9 and X1Pos 11.4, and a ProbeRetract of 2 then targets 7.9.
        X1Pos = XNew + ProbeD / 2
        XNew = XNew - ProbeRetract
        ' When checkbox 20735 is set, the move is a G1 at ProbeXYFeed; otherwise it is a G0 rapid.
        ' Every retract and the Y shift make the same choice.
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
        ' A SlowFeed above zero repeats the touch from the retracted point at SlowFeed and
        ' overwrites X1Pos with the slower result. Zero or below skips it and keeps the fast
        ' result.
        If SlowFeed > 0 Then
            XNew = Controller.Getfielddouble(True, 226) + ProbeDist
            AirBlast()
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
            ' The slow contact goes through the same TipRadius and ProbeD arithmetic as the fast
            ' one, so X1Pos reflects only the final touch.
            XNew = Controller.Getvar(5061)
            If TipRadius > 0 Then
                XNew = XNew - TipRadius
            End If
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            X1Pos = XNew + ProbeD / 2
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
        ' Moves EdgeLength toward -Y from the value of field 227, then repeats the fast and
        ' optional slow touch to obtain X2Pos at the second point.
        If EdgeProbe = True Then
            YNew = Controller.Getfielddouble(True, 227) - EdgeLength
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
            AirBlast()
            ' The second search is measured again from field 226 after the Y move, so it starts
            ' from the retracted X rather than from the first contact.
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
            If TipRadius > 0 Then
                XNew = XNew - TipRadius
            End If
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            ' X2Pos uses the same half-ProbeD offset as X1Pos, so the offset cancels in the
            ' difference used for the angle and width.
            X2Pos = XNew + ProbeD / 2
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
                If TipRadius > 0 Then
                    XNew = XNew - TipRadius
                End If
                gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
                MyProcThread()
                If Stopflag = True Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                End If
                X2Pos = XNew + ProbeD / 2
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
        End If
        If EdgeProbe = True Then
            ' Arctangent of the X difference over EdgeLength, converted to degrees. E.g. X2Pos -
            ' X1Pos = 0.05 with EdgeLength 20 gives atan(0.0025) ≈ 0.1432°, shown as "0.1432°".
            G68angle = Math.Atan((X2Pos - X1Pos) / EdgeLength)
            G68angle = G68angle * (180 / Math.PI)
            Controller.Setfieldtext(True, G68angle.ToString("0.0000") + "°", 20366)
            Controller.Validatefield(True, 20366)
            ' Field 20367 receives the X difference less XOffset, to six decimals; e.g. 0.05 with
            ' XOffset 0 gives 0.050000.
            Controller.Setfieldtext(True, (X2Pos - X1Pos - XOffset).ToString("0.000000"), 20367)
            Controller.Validatefield(True, 20367)
            ' With setG68, the measured angle is commanded as a G68 rotation about A0 B0 by R
            ' degrees, using six decimals instead of the display's four.
            If setG68 = True Then
                gcodestr = "G68 A0 B0 R" + G68angle.ToString("0.000000")
                MyProcThread()
            End If
            If Onetimeedge = True Then
                Controller.Callbutton(10731)
            End If
        Else
            ' Without EdgeProbe, only X1Pos less XOffset is reported, in field 20360.
            Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20360)
            Controller.Validatefield(True, 20360)
            If ZeroLeft = True Then
                ' Writes minus the sum of half ProbeD, ProbeRetract and ProbeXYOffset, less
                ' XOffset, into field 226. E.g. ProbeD 3, ProbeRetract 2 and zero offsets write
                ' -3.5.
                Controller.Setfield(True, -ProbeD / 2 - ProbeRetract - ProbeXYOffset - XOffset, 226)
                Controller.Validatefield(True, 226)
            End If
        End If
        ' Scale, CurrentFeed and G91 are restored only on this successful path; Stopflag is
        ' cleared last.
        RestoreScale()
        ' Resending CurrentFeed as a bare F word keeps the last probing feed from staying modal
        ' for later moves.
        gcodestr = "F" + CStr(CurrentFeed)
        MyProcThread()
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If
        Stopflag = False
    End Sub
    ''' <summary>
    ''' Mirrors Probe_X_Plus toward -X. The search target, TipRadius and ProbeRetract signs flip,
    ''' the edge point subtracts half of ProbeD, and the second touch is EdgeLength toward +Y.
    ''' </summary>
    Sub Probe_X_Minus()
        Probe_Data()
        ClearProbeData()
        ProbeDataFlag = False
        Probe_Data_Check()
        If ProbeDataFlag = True Then
            Exit Sub
        End If
        Stopflag = False
        StatusCheck()
        If Statusflag = True Then
            Statusflag = False
            Exit Sub
        End If
        ProbeActive = Controller.GetLED(37) 'Check if a probe input is connected
        If ProbeActive = True Then
            MessageBox.Show("Probe Input is currently active" + Environment.NewLine + "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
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
            Controller.Wait(CInt(Math.Round(ProbeDelay * 1000)))
        End If
        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If
        AirBlast()
        ' The search target is ProbeDist below the value of field 226; e.g. 5 and 10 give G31 X-5.
        XNew = Controller.Getfielddouble(True, 226) - ProbeDist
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
        If TipRadius > 0 Then
            ' TipRadius is added on this side, moving XNew back toward +X.
            XNew = XNew + TipRadius
        End If
        gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        If Stopflag = True Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If
        ' E.g. contact -4.0, TipRadius 0.1 and ProbeD 3 give XNew -3.9 and X1Pos -5.4, and a
        ' ProbeRetract of 2 then targets -1.9.
        X1Pos = XNew - ProbeD / 2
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
        ' The slow retouch overwrites X1Pos when SlowFeed is above zero, as on the +X side.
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
            If TipRadius > 0 Then
                XNew = XNew + TipRadius
            End If
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            X1Pos = XNew - ProbeD / 2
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
        If EdgeProbe = True Then
            ' The second point is EdgeLength toward +Y, the opposite direction from Probe_X_Plus.
            YNew = Controller.Getfielddouble(True, 227) + EdgeLength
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
            AirBlast()
            XNew = Controller.Getfielddouble(True, 226) - ProbeDist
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
            If TipRadius > 0 Then
                XNew = XNew + TipRadius
            End If
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
            MyProcThread()
            If Stopflag = True Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
            ' X2Pos is offset the same way as X1Pos on this side, so both edge points differ only
            ' by where the edge lies at each Y.
            X2Pos = XNew - ProbeD / 2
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
                If TipRadius > 0 Then
                    XNew = XNew + TipRadius
                End If
                gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
                MyProcThread()
                If Stopflag = True Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                End If
                X2Pos = XNew - ProbeD / 2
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
        End If
        If EdgeProbe = True Then
            ' The angle here takes X1Pos - X2Pos, while field 20367 below receives X2Pos - X1Pos
            ' less XOffset. E.g. X1Pos -5.4, X2Pos -5.35 and EdgeLength 20 give about 0.1432° in
            ' magnitude and a width of 0.050000.
            G68angle = Math.Atan((X1Pos - X2Pos) / EdgeLength)
            G68angle = G68angle * (180 / Math.PI)
            Controller.Setfieldtext(True, G68angle.ToString("0.0000") + "°", 20366)
            Controller.Validatefield(True, 20366)
            Controller.Setfieldtext(True, (X2Pos - X1Pos - XOffset).ToString("0.000000"), 20367)
            Controller.Validatefield(True, 20367)
            If setG68 = True Then
                gcodestr = "G68 A0 B0 R" + G68angle.ToString("0.000000")
                MyProcThread()
            End If
            If Onetimeedge = True Then
                Controller.Callbutton(10731)
            End If
        Else
            Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20360)
            Controller.Validatefield(True, 20360)
            If ZeroRight = True Then
                ' Writes half ProbeD plus ProbeRetract plus ProbeXYOffset, less XOffset. E.g. 3, 2
                ' and zero offsets write 3.5, the mirror of the ZeroLeft value.
                Controller.Setfield(True, ProbeD / 2 + ProbeRetract + ProbeXYOffset - XOffset, 226)
                Controller.Validatefield(True, 226)
            End If
        End If
        RestoreScale()
        gcodestr = "F" + CStr(CurrentFeed)
        MyProcThread()
        ' G91 is reinstated only when the caller started in incremental mode, matching the switch
        ' made before the first move.
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If
        Stopflag = False
    End Sub
End Class
