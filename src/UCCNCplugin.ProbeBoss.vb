' Runs a complete external-boss probing cycle in one pass. It touches off the part in the negative
' X, positive X, negative Y and positive Y directions with G31 moves. Each edge can be touched a
' second time at SlowFeed, and the later result replaces the first. Each move is built in the
' shared gcodestr field and handed to MyProcThread, and Stopflag is checked after each one. The
' edge positions feed the P1/P2 fields, the X/Y deltas and the boss centre, and can optionally set
' an axis zero. Scale, feed and G90/G91 mode are switched for the cycle and put back at the end.
Imports System.Math
Imports System.Windows.Forms

Partial Public Class UCCNCplugin

    ''' <summary>
    ''' The order is fixed: read and validate settings, run the safety checks, set up the machine,
    ''' probe X low then X high, then Y low then Y high, and finally write the results. X1Pos,
    ''' X2Pos, Y1Pos and Y2Pos must all be set before the centre and delta maths near the end, so
    ''' any probe failure or stop exits the whole method instead of skipping a single edge.
    ''' </summary>
    Public Sub Probe_Boss()

        '  Retrieve the probe data from the fields prior to running the individual probe routines within the Boss probe

        Probe_Data()

        '  Clear the ProbeDataFlag prior to checking of the fields

        ClearProbeData()
        ' The flag is cleared before the check so that a value left over from an earlier run
        ' cannot block this one. Probe_Data_Check is then the only call here that can set it
        ' before the test below.
        ProbeDataFlag = False
        Probe_Data_Check()

        ' If the data check set the flag, nothing has moved yet, so returning here needs no
        ' clean-up.
        If ProbeDataFlag Then Exit Sub

        ' Stopflag is reset so that a stop raised before this cycle does not abort the first move.
        ' From here on, each abort path clears it again before returning.
        Stopflag = False

        ' StatusCheck reports through Statusflag. The flag is cleared before returning so the next
        ' call starts clean.
        StatusCheck()

        If Statusflag Then
            Statusflag = False
            Exit Sub
        End If

        ' LED 37 is read as the probe input state. If the input is already active, a G31 move
        ' would have nothing left to detect, so the cycle stops before any motion.
        ProbeActive = Controller.GetLED(37)

        If ProbeActive = True Then

            MessageBox.Show("Probe Input is currently active" + Environment.NewLine + "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Controller.AddStatusmessage("Probing aborted - Probe input active")
            Exit Sub
        End If

        ' Both feeds are scaled in place. For example, a ProbeFeed of 100 with a feedfactor of 0.5
        ' gives 50, and a SlowFeed of 20 gives 10. ProbeFeed is also reused below for the G1 moves
        ' back onto the touch points.
        If feedfactor <> 1 Then
            ProbeFeed = ProbeFeed * feedfactor
            SlowFeed = SlowFeed * feedfactor
        End If

        ' Scaling is reset if any axis scale differs from 1, so the commanded targets are not
        ' scaled. Every abort caused by the stop flag, and the normal end of the method, calls
        ' RestoreScale afterwards.
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
            ResetScale()
        End If

        ' ProbeDelay is multiplied by 1000 before Wait, which treats it as seconds and Wait's
        ' argument as milliseconds. For example, 0.5 becomes Wait(500). A value of zero or less
        ' skips the pause.
        If ProbeDelay > 0 Then
            Controller.Wait(CInt(Round(ProbeDelay * 1000)))
        End If

        ' Every target below is an absolute coordinate built from a field reading, so incremental
        ' mode (91) is switched to G90 for the cycle. G91 is restored near the end of the method.
        If OrigDistMode = 91 Then
            gcodestr = "G90"
            MyProcThread()
        End If

        ' Probe Left Edge

        AirBlast()

        ' The target is ProbeDist below the value in field 226, which is the field later written
        ' to set X zero. For example, with X at 50 and ProbeDist 20, the move is G31 X30.
        XNew = Controller.Getfielddouble(True, 226) - ProbeDist
        gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        ' There is a 150 ms pause between the G31 move and reading the probe variables. The same
        ' pause follows every G31 in this method.
        Controller.Wait(150)

        ' Variable 5060 is read as an integer. A value of 1 is treated as a failed probe, and any
        ' other value lets the touch position be read from 5061.
        ProbeFinished = CInt(Controller.Getvar(5060))

        AirBlastOff()

        ' The stop check comes first, so a pressed stop button is reported as a stop and not as a
        ' probe failure.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        Else
            If ProbeFinished = 1 Then
                ProbeFail()
                Exit Sub
            Else
                ' Variable 5061 gives the X touch position. On this negative-direction pass the
                ' tip radius is added back, for example a touch at 10.0 with TipRadius 0.1 gives
                ' 10.1. A radius of zero or less leaves the raw value.
                XNew = Controller.Getvar(5061)
                If TipRadius > 0 Then
                    XNew = XNew + TipRadius
                End If
                ' The probe first moves back onto the corrected touch point at ProbeFeed. The edge
                ' is then computed from that point, and the retract is measured from it.
                gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
                MyProcThread()
                If Stopflag Then
                    Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                    RestoreScale()
                    Stopflag = False
                    Exit Sub
                Else
                    'save edge coordinates X1 , this position is used later to automatically set X/Y Axis Zero

                    X1Pos = XNew - (ProbeD / 2)

                    ' X1Pos is the corrected point minus half of ProbeD, for example 10.1 − 4/2 =
                    ' 8.1. The retract then moves in the positive direction, away from the
                    ' direction of travel, for example 10.1 + 1 = 11.1.
                    XNew = XNew + ProbeRetract

                    ' Checkbox 20735 chooses between a G1 move at ProbeXYFeed and a G0 rapid for
                    ' every X/Y positioning move in this method. Checkbox 20736 plays the same
                    ' role for the Z moves.
                    If Controller.Getcheckboxstate(True, 20735) = True Then
                        gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
                    Else
                        gcodestr = "G0 X" + CStr(XNew)
                    End If
                    MyProcThread()

                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Sub
                    Else
                        '  Secondary slow move

                        If SlowFeed > 0 Then
                            ' The second, slower pass runs only when SlowFeed is positive. It
                            ' starts from the retracted position, and its result overwrites X1Pos,
                            ' so the first, faster touch only serves to locate the edge.
                            AirBlast()

                            ' The target is measured again from the current X reading, which now
                            ' sits ProbeRetract back from the edge. The slow move therefore
                            ' travels up to ProbeDist from there.
                            XNew = Controller.Getfielddouble(True, 226) - ProbeDist
                            gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(SlowFeed)
                            MyProcThread()
                            Controller.Wait(150)

                            ProbeFinished = CInt(Controller.Getvar(5060))

                            AirBlastOff()

                            If Stopflag Then
                                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                                RestoreScale()
                                Stopflag = False
                                Exit Sub
                            Else
                                If ProbeFinished = 1 Then
                                    ProbeFail()
                                    Exit Sub
                                Else
                                    XNew = Controller.Getvar(5061)
                                    If TipRadius > 0 Then
                                        XNew = XNew + TipRadius
                                    End If
                                    gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
                                    MyProcThread()
                                    If Stopflag Then
                                        Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                                        RestoreScale()
                                        Stopflag = False
                                        Exit Sub
                                    Else
                                        'save edge coordinates X1 , this position is used later to automatically set X/Y Axis Zero

                                        X1Pos = XNew - (ProbeD / 2)

                                        ' The slow-pass retract mirrors the fast pass, so both
                                        ' paths leave X at the same offset from the edge before Z
                                        ' is raised.
                                        XNew = XNew + ProbeRetract

                                        If Controller.Getcheckboxstate(True, 20735) = True Then
                                            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
                                        Else
                                            gcodestr = "G0 X" + CStr(XNew)
                                        End If
                                        MyProcThread()

                                        If Stopflag Then
                                            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                                            RestoreScale()
                                            Stopflag = False
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If


        ' P1 X stores X1Pos minus XOffset with six decimals, for example 8.1 − 0 is written as
        ' "8.100000". Validatefield follows each written field.
        Controller.Setfieldtext(True, (X1Pos - XOffset).ToString("0.000000"), 20360) 'P1 X

        Controller.Validatefield(True, 20360)


        ' raise Z
        ZNew = Controller.Getfielddouble(True, 228) + ZLift

        ' Z is raised by ZLift above the value in field 228. The matching lower move, after the X
        ' shift, subtracts the same ZLift, so Z returns to its probing height.
        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If


        ' move X back to centre
        XNew = Controller.Getfielddouble(True, 226) - XYClear

        ' With Z raised, X is shifted by XYClear in the negative direction from its current
        ' reading before the probe drops back down.
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" + CStr(XNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'lower Z
        ZNew = Controller.Getfielddouble(True, 228) - ZLift

        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        '------------------------------- Probe Right Edge ---------------------------------------

        AirBlast()

        ' probe right for edge
        XNew = Controller.Getfielddouble(True, 226) + ProbeDist
        ' The second edge is probed in the positive direction, ProbeDist beyond the current X
        ' reading. Otherwise it uses the same 5060/5061 handling as the first edge.
        gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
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

        ' Unlike the first edge, the stop check and the failure check are two separate tests here.
        ' They are still tested in the same order.
        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        'move XNew by offset

        XNew = Controller.Getvar(5061)

        ' Because this pass travels positive, the tip radius is subtracted instead of added. For
        ' example, a touch at 30.0 with TipRadius 0.1 gives 29.9.
        If TipRadius > 0 Then
            XNew = XNew - TipRadius
        End If

        gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'save edge coordinates X2 , this position is used later to automatically set X/Y Axis Zero

        X2Pos = XNew + (ProbeD / 2)

        ' X2Pos adds half of ProbeD, for example 29.9 + 2 = 31.9, which mirrors the subtraction
        ' used for X1Pos. The retract goes in the negative direction.
        XNew = XNew - ProbeRetract

        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" + CStr(XNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' The optional slow pass for the second edge follows the same pattern and overwrites
        ' X2Pos.
        If SlowFeed > 0 Then

            AirBlast()

            XNew = Controller.Getfielddouble(True, 226) + ProbeDist
            gcodestr = "G31 X" + CStr(XNew) + " F" + CStr(SlowFeed)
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

            If TipRadius > 0 Then
                XNew = XNew - TipRadius
            End If

            gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeFeed)
            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'save edge coordinates X2 , this position is used later to automatically set X/Y Axis Zero

            X2Pos = XNew + (ProbeD / 2)

            XNew = XNew - ProbeRetract

            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 X" + CStr(XNew) + " F" + CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 X" + CStr(XNew)
            End If
            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

        End If


        ' P2 X is written only after any slow pass, so it always reflects the final X2Pos.
        Controller.Setfieldtext(True, (X2Pos - XOffset).ToString("0.000000"), 20372) 'P2 X
        Controller.Validatefield(True, 20372)


        ' raise Z
        ZNew = Controller.Getfielddouble(True, 228) + ZLift

        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' move back to centre
        XNew = X1Pos - ((X1Pos - X2Pos) / 2)
        ' XNew above is the X midpoint: X1Pos − (X1Pos − X2Pos)/2 equals (X1Pos + X2Pos)/2. With
        ' 8.1 and 31.9 this gives 8.1 − (−23.8)/2 = 20.0. Y is offset by XYClear in the positive
        ' direction in the same move, so the next Y probe starts with clearance.
        YNew = Controller.Getfielddouble(True, 227) + XYClear

        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 X" + CStr(XNew) + " Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 X" + CStr(XNew) + " Y" + CStr(YNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' lower Z

        ZNew = Controller.Getfielddouble(True, 228) - ZLift

        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' now start probing Y axis
        ' probe down for edge

        AirBlast()

        ' The Y probing starts in the negative direction, ProbeDist below the value in field 227.
        YNew = Controller.Getfielddouble(True, 227) - ProbeDist
        gcodestr = "G31 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)

        MyProcThread()
        ' In the Y passes, AirBlastOff and the stop check come before variable 5060 is read. The X
        ' passes read 5060 before turning the air off.
        Controller.Wait(150)

        AirBlastOff()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' On the Y passes the failure test reads variable 5060, just as on the X passes, but the
        ' touch position comes from variable 5062.
        ProbeFinished = CInt(Controller.Getvar(5060))

        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If

        'move YNew by offset
        YNew = Controller.Getvar(5062)

        ' As on the negative X pass, the radius is added back after a negative-direction touch.
        If TipRadius > 0 Then
            YNew = YNew + TipRadius
        End If

        gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'save edge coordinates Y1 , this position is used later to automatically set X/Y Axis Zero

        Y1Pos = YNew - (ProbeD / 2)

        ' Y1Pos uses the same "minus half of ProbeD" rule as X1Pos, and the retract again moves
        ' positive.
        YNew = YNew + ProbeRetract

        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" + CStr(YNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' The slow pass repeats the negative Y touch at SlowFeed and overwrites Y1Pos.
        If SlowFeed > 0 Then

            AirBlast()

            YNew = Controller.Getfielddouble(True, 227) - ProbeDist
            gcodestr = "G31 Y" + CStr(YNew) + " F" + CStr(SlowFeed)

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

            If TipRadius > 0 Then
                YNew = YNew + TipRadius
            End If

            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)

            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If

            'save edge coordinates Y1 , this position is used later to automatically set X/Y Axis Zero

            Y1Pos = YNew - (ProbeD / 2)

            YNew = YNew + ProbeRetract

            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 Y" + CStr(YNew)
            End If
            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If

        ' P1 Y is Y1Pos minus YOffset, in the same six-decimal format as the X fields.
        Controller.Setfieldtext(True, (Y1Pos - YOffset).ToString("0.000000"), 20361) 'P1 Y
        Controller.Validatefield(True, 20361)

        ' raise Z
        ZNew = Controller.Getfielddouble(True, 228) + ZLift

        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If


        ' move Y back to centre
        YNew = Controller.Getfielddouble(True, 227) - XYClear

        ' After Z is raised, Y is shifted by XYClear in the negative direction from its current
        ' reading, ready to come down on the far side.
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" + CStr(YNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' lower Z
        ZNew = Controller.Getfielddouble(True, 228) - ZLift

        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        '-------------------------------Probe up ---------------------------------------

        AirBlast()

        ' The last edge is probed in the positive Y direction, ProbeDist beyond the current Y
        ' reading.
        YNew = Controller.Getfielddouble(True, 227) + ProbeDist
        gcodestr = "G31 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
        MyProcThread()
        Controller.Wait(150)

        AirBlastOff()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' A result of 1 here ends the cycle through ProbeFail before Y2Pos is updated.
        ProbeFinished = CInt(Controller.Getvar(5060))

        If ProbeFinished = 1 Then
            ProbeFail()
            Exit Sub
        End If


        'move YNew by offset
        YNew = Controller.Getvar(5062)

        ' The radius is subtracted on this positive-direction pass, matching the handling of the
        ' positive X edge.
        If TipRadius > 0 Then
            YNew = YNew - TipRadius
        End If

        gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If


        'save edge coordinates Y2 , this position is used later to automatically set X/Y Axis Zero

        Y2Pos = YNew + (ProbeD / 2)

        ' Y2Pos uses the "plus half of ProbeD" rule, and the retract moves in the negative Y
        ' direction.
        YNew = YNew - ProbeRetract

        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" + CStr(YNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        ' The optional slow pass overwrites Y2Pos with the slower touch.
        If SlowFeed > 0 Then

            AirBlast()

            YNew = Controller.Getfielddouble(True, 227) + ProbeDist
            gcodestr = "G31 Y" + CStr(YNew) + " F" + CStr(SlowFeed)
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


            'move YNew by offset
            YNew = Controller.Getvar(5062)

            If TipRadius > 0 Then
                YNew = YNew - TipRadius
            End If

            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeFeed)
            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If


            'save edge coordinates Y2 , this position is used later to automatically set X/Y Axis Zero

            Y2Pos = YNew + (ProbeD / 2)

            YNew = YNew - ProbeRetract

            If Controller.Getcheckboxstate(True, 20735) = True Then
                gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
            Else
                gcodestr = "G0 Y" + CStr(YNew)
            End If
            MyProcThread()

            If Stopflag Then
                Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
                RestoreScale()
                Stopflag = False
                Exit Sub
            End If
        End If

        ' P2 Y is written from the final Y2Pos, minus YOffset.
        Controller.Setfieldtext(True, (Y2Pos - YOffset).ToString("0.000000"), 20373) 'P2 Y
        Controller.Validatefield(True, 20373)

        ' raise Z
        ZNew = Controller.Getfielddouble(True, 228) + ZLift

        If Controller.Getcheckboxstate(True, 20736) = True Then
            gcodestr = "G1 Z" + CStr(ZNew) + " F" + CStr(ProbeZFeed)
        Else
            gcodestr = "G0 Z" + CStr(ZNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If


        ' move Y back to centre
        YNew = Y1Pos - ((Y1Pos - Y2Pos) / 2)

        ' YNew above is the Y midpoint, (Y1Pos + Y2Pos)/2. After this move both X and Y sit at the
        ' computed centre. Z stays at the raised height, because no lower move follows.
        If Controller.Getcheckboxstate(True, 20735) = True Then
            gcodestr = "G1 Y" + CStr(YNew) + " F" + CStr(ProbeXYFeed)
        Else
            gcodestr = "G0 Y" + CStr(YNew)
        End If
        MyProcThread()

        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing Aborted.")
            RestoreScale()
            Stopflag = False
            Exit Sub
        End If

        'set x and y delta and boss hole center

        Controller.Setfieldtext(True, (X1Pos - X2Pos).ToString("0.000000"), 20362) 'Set X Delta Boss Hole
        ' The deltas are stored as X1Pos − X2Pos and Y1Pos − Y2Pos without any offset applied.
        ' With the sample values above, the X delta is 8.1 − 31.9 = −23.8, so the number is
        ' negative whenever the first edge lies at the lower coordinate.
        Controller.Validatefield(True, 20362)
        Controller.Setfieldtext(True, (Y1Pos - Y2Pos).ToString("0.000000"), 20363) 'Set Y Delta Boss Hole
        Controller.Validatefield(True, 20363)

        ' The centre fields use the same midpoint formula as the moves above, minus XOffset or
        ' YOffset. With the samples, X centre = 20.0 − XOffset.
        Controller.Setfieldtext(True, (X1Pos - ((X1Pos - X2Pos) / 2) - XOffset).ToString("0.000000"), 20364) 'Set X Boss Hole Center
        Controller.Validatefield(True, 20364)
        Controller.Setfieldtext(True, (Y1Pos - ((Y1Pos - Y2Pos) / 2) - YOffset).ToString("0.000000"), 20365) 'Set Y Boss Hole Center
        Controller.Validatefield(True, 20365)

        ' Only the first true flag in this ElseIf chain takes effect, and if none is true no axis
        ' is zeroed. Writing 0 − XOffset into field 226 for a centre zero relies on the machine
        ' sitting at the X and Y midpoint after the earlier moves.
        If ZeroCenter = True Then
            Controller.Setfield(True, 0 - XOffset, 226) 'set X axis zero
            Controller.Validatefield(True, 226)
            Controller.Setfield(True, 0 - YOffset, 227) ' set Y axis zero
            Controller.Validatefield(True, 227)

        ElseIf ZeroRight = True Then

            ' Half of (X1Pos − X2Pos) is negative when the first edge is the lower one. For
            ' example, (8.1 − 31.9)/2 = −11.9, so the centre reads 11.9 − XOffset, which places
            ' zero at X1Pos.
            Controller.Setfield(True, 0 - XOffset - ((X1Pos - X2Pos) / 2), 226)
            Controller.Validatefield(True, 226)

        ElseIf ZeroLeft = True Then

            ' With the same sample, this gives −11.9 − XOffset at the centre, which places zero at
            ' X2Pos.
            Controller.Setfield(True, ((X1Pos - X2Pos) / 2) - XOffset, 226) 'set X axis zero by left edge
            Controller.Validatefield(True, 226)

        ElseIf ZeroTop = True Then

            ' The same arithmetic applied to Y, with YOffset, places zero at Y1Pos.
            Controller.Setfield(True, 0 - YOffset - ((Y1Pos - Y2Pos) / 2), 227) 'set Y axis zero by top edge
            Controller.Validatefield(True, 227)

        ElseIf ZeroBot = True Then

            ' This mirror of the branch above places Y zero at Y2Pos.
            Controller.Setfield(True, ((Y1Pos - Y2Pos) / 2) - YOffset, 227) 'set Y axis zero by bottom edge
            Controller.Validatefield(True, 227)

        End If

        ' On the completed path, scale is restored here after all field writes. Each abort path
        ' caused by the stop flag restores it itself before returning.
        RestoreScale()

        ' A bare F word puts back CurrentFeed, so later moves do not keep the last probing or
        ' positioning feed.
        gcodestr = "F" + CStr(CurrentFeed)
        MyProcThread()

        ' Incremental mode is restored only when it was the original mode. Paths that returned
        ' earlier do not reach this step.
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If


        ' The flag is cleared once more, so a stop that arrived during the final writes does not
        ' carry into the next cycle.
        Stopflag = False

    End Sub

End Class
