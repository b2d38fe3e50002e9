' Builds the probing screen's title and description from the current button and checkbox states,
' and checks the entered probe settings before a run. It also restores the feed, motion mode, G91
' and scaling after a failed probe, blanks the result fields, and switches the air blast on and
' off. Every G-code sent here follows one pattern: the command is put in the shared gcodestr
' field, then MyProcThread is called. Probe_Data_Check reports problems only by setting the shared
' ProbeDataFlag. AirBlast and AirBlastOff read the same Air* settings, so each undoes the other
' only if those settings do not change between the two calls.
Imports System.Windows.Forms

Partial Public Class UCCNCplugin

#Region " UC required functions"

#End Region
#Region "DIY CNC shared variables and procedures"


    ''' <summary>
    ''' Picks one probe mode from an ElseIf chain over buttons 10704 to 10718, tested in that order,
    ''' so the first pressed button wins. The text it builds is then written to fields 20368 (title)
    ''' and 20369 (description).
    ''' </summary>
    Public Sub Probe_Title()
        If Controller.Getbuttonstate(10704) Then
            probedesc = "Probe in X+ Direction (Right)"
            ' Inside each single-axis and corner branch, probedesc is always set, but probetitle
            ' is set only if one of the two inner buttons is pressed. If neither is pressed,
            ' probetitle keeps whatever value it held from an earlier call.
            If Controller.Getbuttonstate(10726) Then
                probetitle = "X+ Probe, Zero Left Edge"
            ElseIf Controller.Getbuttonstate(10730) Then
                probetitle = "X+ Probe, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10705) Then
            probedesc = "Probe in X- Direction (Left)"
            If Controller.Getbuttonstate(10727) Then
                probetitle = "X- Probe, Zero Right Edge"
            ElseIf Controller.Getbuttonstate(10730) Then
                probetitle = "X- Probe, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10706) Then
            probedesc = "Probe in Y+ Direction (Up)"
            If Controller.Getbuttonstate(10728) Then
                probetitle = "Y+ Probe, Zero Bottom Edge"
            ElseIf Controller.Getbuttonstate(10730) Then
                probetitle = "Y+ Probe, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10707) Then
            probedesc = "Probe in Y- Direction (Down)"
            If Controller.Getbuttonstate(10729) Then
                probetitle = "Y- Probe, Zero Top Edge"
            ElseIf Controller.Getbuttonstate(10730) Then
                probetitle = "Y- Probe, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10708) Then
            probedesc = "Probe up in Y+, Move Left and Up around Corner, Probe Right in X+"
            If Controller.Getbuttonstate(10725) Then
                ' With the zero button and checkbox 20734 both on, the corner modes replace the
                ' description already set above with a version ending in "Zero Z axis". The title
                ' then names all three axes.
                If Controller.Getcheckboxstate(True, 20734) Then
                    probetitle = "Y+X+ Corner Probe (Lower Left Corner) Zero X, Y, and Z axis"
                    probedesc = "Probe up in Y+, Move Left and Up around Corner, Probe Right in X+, Zero Z axis"
                Else
                    probetitle = "Y+X+ Corner Probe (Lower Left Corner), Zero at Corner"
                End If
            ElseIf Controller.Getbuttonstate(10730) Then
                probetitle = "Y+X+ Corner Probe (Lower Left Corner), Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10709) Then
            probedesc = "Probe Right in X+, Move Up and Right around Corner, Probe Down in Y-"
            If Controller.Getbuttonstate(10725) Then
                If Controller.Getcheckboxstate(True, 20734) Then
                    probetitle = "X+Y- Corner Probe (Upper Left Corner) Zero X, Y, and Z axis"
                    probedesc = "Probe Right in X+, Move Up and Right around Corner, Probe Down in Y-, Zero Z axis"
                Else
                    probetitle = "X+Y- Corner Probe (Upper Left Corner), Zero at Corner"
                End If
            ElseIf Controller.Getbuttonstate(10730) Then
                probetitle = "X+Y- Corner Probe (Upper Left Corner), Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10710) Then
            probedesc = "Probe Down in Y-, Move Right and Down around Corner, Probe Left in X-"
            If Controller.Getbuttonstate(10725) Then
                If Controller.Getcheckboxstate(True, 20734) Then
                    probetitle = "Y-X- Corner Probe (Upper Right Corner) Zero X, Y, and Z axis"
                    probedesc = "Probe Down in Y-, Move Right and Down around Corner, Probe Left in X-, Zero Z axis"
                Else
                    probetitle = "Y-X- Corner Probe (Upper Right Corner), Zero at Corner"
                End If
            ElseIf Controller.Getbuttonstate(10730) Then
                probetitle = "Y-X- Corner Probe (Upper Right Corner), Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10711) Then
            probedesc = "Probe Left in X-, Move Down and Left around Corner, Probe Up in Y+"
            If Controller.Getbuttonstate(10725) Then
                If Controller.Getcheckboxstate(True, 20734) Then
                    probetitle = "X-Y+ Corner Probe (Lower Right Corner) Zero X, Y, and Z axis"
                    probedesc = "Probe Left in X-, Move Down and Left around Corner, Probe Up in Y+, Zero Z axis"
                Else
                    probetitle = "X-Y+ Corner Probe (Lower Right Corner), Zero at Corner"
                End If
            ElseIf Controller.Getbuttonstate(10730) Then
                probetitle = "X-Y+ Corner Probe (Lower Right Corner), Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10712) Then
            probedesc = "Probe X-, X+, Y-, Y+ (Left, Right, Down, Up)"
            ' These are separate If blocks, not ElseIf, so if several checkboxes are on, the last
            ' true one sets the title. For example, with 20725 and 20730 both checked, the title
            ' ends up as "Probe Boss, Find Center, Do Not Zero". With none checked, the title is
            ' left unchanged.
            If Controller.Getcheckboxstate(True, 20725) Then
                probetitle = "Probe Boss, Set Zero at Center"
            End If
            If Controller.Getcheckboxstate(True, 20726) Then
                probetitle = "Probe Boss, Set Zero at Center Left Edge"
            End If
            If Controller.Getcheckboxstate(True, 20727) Then
                probetitle = "Probe Boss, Set Zero at Center Right Edge"
            End If
            If Controller.Getcheckboxstate(True, 20728) Then
                probetitle = "Probe Boss, Set Zero at Center Bottom Edge"
            End If
            If Controller.Getcheckboxstate(True, 20729) Then
                probetitle = "Probe Boss, Set Zero at Center Top Edge"
            End If
            If Controller.Getcheckboxstate(True, 20730) Then
                probetitle = "Probe Boss, Find Center, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10713) Then
            probedesc = "Probe X-, X+, Y-, Y+ (Left, Right, Down, Up)"
            If Controller.Getcheckboxstate(True, 20725) Then
                probetitle = "Probe Pocket, Set Zero at Center"
            End If
            If Controller.Getcheckboxstate(True, 20726) Then
                probetitle = "Probe Pocket, Set Zero at Center Left Edge"
            End If
            If Controller.Getcheckboxstate(True, 20727) Then
                probetitle = "Probe Pocket, Set Zero at Center Right Edge"
            End If
            If Controller.Getcheckboxstate(True, 20728) Then
                probetitle = "Probe Pocket, Set Zero at Center Bottom Edge"
            End If
            If Controller.Getcheckboxstate(True, 20729) Then
                probetitle = "Probe Pocket, Set Zero at Center Top Edge"
            End If
            If Controller.Getcheckboxstate(True, 20730) Then
                probetitle = "Probe Pocket, Find Center, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10714) Then
            ' The X-only modes test 20725, 20726, 20727 and 20730. If only 20728 or 20729 is
            ' checked, the previous title stays.
            probedesc = "Probe X-, X+ (Left, Right)"
            If Controller.Getcheckboxstate(True, 20725) Then
                probetitle = "Probe Pocket in X, Set Zero at Center"
            End If
            If Controller.Getcheckboxstate(True, 20726) Then
                probetitle = "Probe Pocket in X, Set Zero at Left Edge"
            End If
            If Controller.Getcheckboxstate(True, 20727) Then
                probetitle = "Probe Pocket in X, Set Zero at Right Edge"
            End If
            If Controller.Getcheckboxstate(True, 20730) Then
                probetitle = "Probe Pocket in X, Find Center, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10715) Then
            probedesc = "Probe X+, X- (Right, Left)"
            If Controller.Getcheckboxstate(True, 20725) Then
                probetitle = "Probe Boss in X, Set Zero at Center"
            End If
            If Controller.Getcheckboxstate(True, 20726) Then
                probetitle = "Probe Boss in X, Set Zero at Left Edge"
            End If
            If Controller.Getcheckboxstate(True, 20727) Then
                probetitle = "Probe Boss in X, Set Zero at Right Edge"
            End If
            If Controller.Getcheckboxstate(True, 20730) Then
                probetitle = "Probe Boss in X, Find Center, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10716) Then
            ' The Y-only modes test 20728 and 20729 in place of the left and right edge
            ' checkboxes. If only 20726 or 20727 is checked, the previous title stays.
            probedesc = "Probe Y-, Y+ (Down, Up)"
            If Controller.Getcheckboxstate(True, 20725) Then
                probetitle = "Probe Pocket in Y, Set Zero at Center"
            End If
            If Controller.Getcheckboxstate(True, 20728) Then
                probetitle = "Probe Pocket in Y, Set Zero at Bottom Edge"
            End If
            If Controller.Getcheckboxstate(True, 20729) Then
                probetitle = "Probe Pocket in Y, Set Zero at Top Edge"
            End If
            If Controller.Getcheckboxstate(True, 20730) Then
                probetitle = "Probe Pocket in Y, Find Center, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10717) Then
            probedesc = "Probe Y+, Y- (Up, Down)"
            If Controller.Getcheckboxstate(True, 20725) Then
                probetitle = "Probe Boss in Y, Set Zero at Center"
            End If
            If Controller.Getcheckboxstate(True, 20728) Then
                probetitle = "Probe Boss in Y, Set Zero at Bottom Edge"
            End If
            If Controller.Getcheckboxstate(True, 20729) Then
                probetitle = "Probe Boss in Y, Set Zero at Top Edge"
            End If
            If Controller.Getcheckboxstate(True, 20730) Then
                probetitle = "Probe Boss in Y, Find Center, Do Not Zero"
            End If
        ElseIf Controller.Getbuttonstate(10718) Then
            ' This is the only mode that sets both strings to fixed text, with no inner choice.
            probetitle = "Laser Center Finder"
            probedesc = "Position Laser, press Start Probing to set as Origin"
        Else
            ' When no mode button is pressed, both strings are emptied, so the two fields are
            ' cleared rather than left showing an old mode.
            probetitle = ""
            probedesc = ""
        End If
        ' Each Setfieldtext is followed by Validatefield on the same field number, the same
        ' pairing used in ClearProbeData.
        Controller.Setfieldtext(True, probetitle, 20368)
        Controller.Validatefield(True, 20368)
        Controller.Setfieldtext(True, probedesc, 20369)
        Controller.Validatefield(True, 20369)
    End Sub
    ''' <summary>
    ''' Runs every check independently, so several bad values each raise their own message box and
    ''' status line. It only ever sets ProbeDataFlag to True and never sets it to False, so a False
    ''' value must come from outside this method before the checks mean anything.
    ''' </summary>
    Public Sub Probe_Data_Check()
        ' Edge distance, XY feed and Z feed are tested only when their checkboxes (20731, 20735,
        ' 20736) are ticked. When a box is unticked, a zero value passes.
        If Controller.Getcheckboxstate(True, 20731) AndAlso EdgeLength = 0 Then
            MessageBox.Show("Edge Distance = 0." + Environment.NewLine + "Enter a valid distance value and try again.", "User Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Error - Edge Distance = 0.")
            ProbeDataFlag = True
        End If

        If Controller.Getcheckboxstate(True, 20735) AndAlso ProbeXYFeed = 0 Then
            MessageBox.Show("XY Feedrate = 0." + Environment.NewLine + "Enter a valid feedrate and try again.", "User Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Error - XY Feedrate = 0.")
            ProbeDataFlag = True
        End If
        If Controller.Getcheckboxstate(True, 20736) AndAlso ProbeZFeed = 0 Then
            MessageBox.Show("Z Feedrate = 0." + Environment.NewLine + "Enter a valid feedrate and try again.", "User Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Error - Z Feedrate = 0.")
            ProbeDataFlag = True
        End If
        ' ProbeFeed and ProbeDist are tested with = 0, so a negative value such as ProbeDist = -5
        ' passes this check.
        If ProbeFeed = 0 Then
            MessageBox.Show("Probing Feedrate = 0." + Environment.NewLine + "Enter a valid feedrate and try again.", "User Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Error - Probing Feedrate = 0.")
            ProbeDataFlag = True
        End If
        If ProbeDist = 0 Then
            MessageBox.Show("Probing Distance = 0." + Environment.NewLine + "Enter a valid probing distance and try again.", "User Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Error - Probing Distance = 0.")
            ProbeDataFlag = True
        End If
        ' ProbeD and ProbeRetract are tested with <= 0, so a negative value such as ProbeD = -0.1
        ' is rejected too, under the same "= 0" message.
        If ProbeD <= 0 Then
            MessageBox.Show("Probe Diameter = 0." + Environment.NewLine + "Enter a valid probe diameter and try again.", "User Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Error - Probing Diameter = 0.")
            ProbeDataFlag = True
        End If
        If ProbeRetract <= 0 Then
            MessageBox.Show("Retract Distance = 0." + Environment.NewLine + "Enter a valid retract distance and try again.", "User Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Controller.AddStatusmessage("Error - Retract Distance = 0.")
            ProbeDataFlag = True
        End If
    End Sub

    ''' <summary>
    ''' Reports a probe move that ended without triggering the input. It then puts back the feed,
    ''' motion mode, G91 and scaling saved before probing. Each command is placed in gcodestr before
    ''' MyProcThread is called.
    ''' </summary>
    Public Sub ProbeFail()
        MessageBox.Show("Probing move completed without triggering input." + Environment.NewLine +
                               "If no contact was made, increase Probe Distance and try again." + Environment.NewLine +
                               "If contact was made, verify that probe input is functioning properly.",
                               "Probing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Controller.AddStatusmessage("Probing Failed")
        ' The saved feed is sent first, as "F" followed by CurrentFeed.
        gcodestr = "F" & CurrentFeed
        MyProcThread()
        ' Stopflag is tested after the first command has run, and it is reset here so a later
        ' probe starts with it cleared.
        If Stopflag Then
            Controller.AddStatusmessage("Stop Button Pressed - Probing stopped.")
            Stopflag = False
        End If
        ' The motion mode is re-sent only when it was 1, so the command can only be "G1". Any
        ' other saved mode sends nothing.
        If OrigMotionMode = 1 Then
            gcodestr = "G" & OrigMotionMode
            MyProcThread()
        End If
        ' G91 is re-issued only when incremental mode was active before probing. Otherwise nothing
        ' is sent here.
        If OrigDistMode = 91 Then
            gcodestr = "G91"
            MyProcThread()
        End If
        ' RestoreScale runs if any one axis scale differs from 1. For example, OrigXScale = 1,
        ' OrigYScale = 2 and OrigZScale = 1 still triggers it.
        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
            RestoreScale()
        End If
        ' Pauses through Controller.Wait(250) after all restore commands before returning.
        Controller.Wait(250)
    End Sub

    ''' <summary>
    ''' Blanks ten result fields: 20360 to 20367, 20372 and 20373. The title and description fields
    ''' 20368 and 20369, which Probe_Title writes, are left alone. Each blank is followed by
    ''' Validatefield.
    ''' </summary>
    Public Sub ClearProbeData()
        Controller.Setfieldtext(True, "", 20360)
        Controller.Validatefield(True, 20360)
        Controller.Setfieldtext(True, "", 20361)
        Controller.Validatefield(True, 20361)
        Controller.Setfieldtext(True, "", 20362)
        Controller.Validatefield(True, 20362)
        Controller.Setfieldtext(True, "", 20363)
        Controller.Validatefield(True, 20363)
        Controller.Setfieldtext(True, "", 20364)
        Controller.Validatefield(True, 20364)
        Controller.Setfieldtext(True, "", 20365)
        Controller.Validatefield(True, 20365)
        Controller.Setfieldtext(True, "", 20366)
        Controller.Validatefield(True, 20366)
        Controller.Setfieldtext(True, "", 20367)
        Controller.Validatefield(True, 20367)
        Controller.Setfieldtext(True, "", 20372)
        Controller.Validatefield(True, 20372)
        Controller.Setfieldtext(True, "", 20373)
        Controller.Validatefield(True, 20373)
    End Sub
    ''' <summary>
    ''' Sets LEDs 825 to 830 to False. Nothing in this method sets any of them to True.
    ''' </summary>
    Public Sub CboxEnable()
        Controller.SetLED(False, 825)
        Controller.SetLED(False, 826)
        Controller.SetLED(False, 827)
        Controller.SetLED(False, 828)
        Controller.SetLED(False, 829)
        Controller.SetLED(False, 830)
    End Sub

    ''' <summary>
    ''' Does nothing unless AirYN is set. After that, the first true setting in the order AirM7,
    ''' AirM8, AirOut decides the method, so with both AirM7 and AirM8 true, only M7 is sent.
    ''' </summary>
    Public Sub AirBlast()
        If AirYN Then
            If AirM7 Then
                gcodestr = "M7"
                MyProcThread()
            ElseIf AirM8 Then
                gcodestr = "M8"
                MyProcThread()
            ElseIf AirOut Then
                ' When AirActLow is set, the output pin is switched on by clearing it rather than
                ' setting it. AirBlastOff applies the reverse.
                If AirActLow Then
                    Controller.Clroutpin(AirPort, AirPin)
                Else
                    Controller.Setoutpin(AirPort, AirPin)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors AirBlast. Either coolant code is ended with a single M9, and the direct output pin
    ''' is driven to its inactive level, which depends on AirActLow.
    ''' </summary>
    Public Sub AirBlastOff()
        If AirYN Then
            If AirM7 Or AirM8 Then
                gcodestr = "M9"
                MyProcThread()
            ElseIf AirOut Then
                If AirActLow Then
                    Controller.Setoutpin(AirPort, AirPin)
                Else
                    Controller.Clroutpin(AirPort, AirPin)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The If body runs only for label 1000 on the main screen. Every other label, and any call
    ''' from outside the main screen, passes straight through.
    ''' </summary>
    Public Sub Textfieldclick_event(ByVal labelnumber As Integer, ByVal Ismainscreen As Boolean)
        If Ismainscreen AndAlso labelnumber = 1000 Then 'Start custom code
        End If
    End Sub
    Public Sub Textfieldtexttyped_event(ByVal labelnumber As Integer, ByVal Ismainscreen As Boolean, ByVal text As String)
        If Ismainscreen AndAlso labelnumber = 1000 Then 'Start custom code
        End If
    End Sub

    Public Sub Cyclethreadstart_event() 'This is called when you press cycle start button
    End Sub

    Public Sub Cyclethreadstop_event() 'This is called when the gcode has finished running
    End Sub

    Public Sub Toolpathclick_event(ByVal X As Double, ByVal Y As Double, ByVal Istopview As Boolean) 'This event is triggered if you click on the toolpath screen. The X and Y coordinate is the clicked coordinate on the screen/toolpath
    End Sub


#End Region
End Class
