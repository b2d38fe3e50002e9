Partial Public Class UCCNCplugin


    ''' <summary>
    ''' Runs one block per mode flag that is True, in the order declared. If several flags are True,
    ''' each block runs in turn, and the last one's pass over the mode buttons turns off any button
    ''' an earlier block turned on.
    ''' </summary>
    Sub Probe_Buttons()

        ' Pressing an active mode's button again turns it off and calls CboxEnable. That path
        ' leaves the LEDs and checkboxes exactly as the last selection set them.
        If proberight = True Then
            ' Button 10704 is read before this block writes anything, so the test sees the state
            ' left by an earlier call or by an earlier block in this same call. The method only
            ' reads proberight and the other mode flags and never resets them.
            If Controller.Getbuttonstate(10704) = True Then
                ' Only this block's own button is written on this path, so any other mode button
                ' that happens to be on stays on.
                Controller.Switchbutton(True, False, 10704)
                ' CboxEnable is called after 10704 has been switched off, so it runs with this
                ' mode's button already off.
                CboxEnable()
            Else
                ' The selection path switches its own button on first and then switches each of
                ' the other fourteen buttons from 10705 to 10718 off. Within the range 10704 to
                ' 10718, only this block's button is left on.
                Controller.Switchbutton(True, True, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' LED 830 starts off in all four side modes. Only the 20731 branch below decides
                ' whether the 830/20730 pair takes part.
                If Controller.GetLED(826) = True Then Controller.SetLED(False, 826)
                ' Each LED is read before it is written, so an LED that is already off gets no
                ' SetLED call. The end state is off in both cases.
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' Checkbox 20731 chooses which pair stays active for this side. When it is clear,
                ' box 20726 is checked and LED 826 stays off. When it is set, box 20730 is checked
                ' and LED 826 is lit like the other unused pairs.
                If Controller.Getcheckboxstate(True, 20731) = False Then
                    ' Each Callbutton on 107NN is preceded by a read of box 207NN and is made only
                    ' when that box has the opposite of the wanted state. For example, if 20726 is
                    ' already checked, no call is made here and it stays checked.
                    If Controller.Getcheckboxstate(True, 20726) = False Then Controller.Callbutton(10726)
                Else
                    ' With 20731 set, this side ends with box 20730 checked, LED 826 lit and box
                    ' 20726 clear, while LED 830 stays off from the step above. With 20731 clear,
                    ' box 20730 is neither read nor written here and keeps whatever state it had.
                    If Controller.Getcheckboxstate(True, 20730) = False Then Controller.Callbutton(10730)
                    Controller.SetLED(True, 826)
                    If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                End If
                ' The pairs this side mode does not use get their LED lit and their box cleared.
                ' Pair 826 is not in this list because the 20731 branch above handles it.
                Controller.SetLED(True, 825)
                ' The remaining pairs match by their last two digits: button 107NN, box 207NN and
                ' LED 8NN. With 20731 clear and 20730 unchecked, this side ends with only box
                ' 20726 checked, LEDs 825 and 827 to 829 lit, and LEDs 826 and 830 off.
                If Controller.Getcheckboxstate(True, 20725) = True Then Controller.Callbutton(10725)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
            End If
        End If

        ' Same steps as the block above, except the pair that follows 20731 is 827/20727.
        If probeleft = True Then
            ' This test reads what an earlier block in the same call just wrote. For example, take
            ' proberight and probeleft both True with 10704 and 10705 off at the start. The right
            ' block turns 10704 on and 10705 off, then this block finds 10705 off, turns it on and
            ' turns 10704 off.
            If Controller.Getbuttonstate(10705) = True Then
                ' This is the toggle-off path for button 10705. As in the right block, only this
                ' button is switched before CboxEnable runs.
                Controller.Switchbutton(True, False, 10705)
                CboxEnable()
            Else
                ' The off list is the fifteen-button range without 10705, so it includes 10704,
                ' and selecting this side switches the right side's button off.
                Controller.Switchbutton(True, True, 10705)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' Here LED 827 is this side's own LED and is cleared. LED 826 moves to the list of
                ' unused pairs that are lit further down.
                If Controller.GetLED(827) = True Then Controller.SetLED(False, 827)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' With 20731 set, 20730 is checked if it was clear, LED 827 is lit, and 20727 is
                ' cleared if it was checked. With 20731 clear, 20727 ends up checked and 20730 is
                ' left untouched.
                If Controller.Getcheckboxstate(True, 20731) = False Then
                    If Controller.Getcheckboxstate(True, 20727) = False Then Controller.Callbutton(10727)
                Else
                    If Controller.Getcheckboxstate(True, 20730) = False Then Controller.Callbutton(10730)
                    Controller.SetLED(True, 827)
                    If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
                End If
                ' The unused pairs for this side are 825, 826, 828 and 829. Each LED is lit and
                ' each box is cleared if checked.
                Controller.SetLED(True, 825)
                If Controller.Getcheckboxstate(True, 20725) = True Then Controller.Callbutton(10725)
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
            End If
        End If

        ' Same steps as the side blocks above, except the pair that follows 20731 is 828/20728.
        If probeup = True Then
            ' This is the toggle-off path for button 10706. Its state is read before any write in
            ' this block.
            If Controller.Getbuttonstate(10706) = True Then
                Controller.Switchbutton(True, False, 10706)
                CboxEnable()
            Else
                ' Every mode button from 10704 to 10718 except 10706 is switched off, so both side
                ' buttons 10704 and 10705 go off here.
                Controller.Switchbutton(True, True, 10706)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' LED 828 is this mode's own LED and is cleared first. LEDs 826 and 827 are lit
                ' later with the unused pairs.
                If Controller.GetLED(828) = True Then Controller.SetLED(False, 828)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' Example: with 20731 clear and 20728 clear at the start, one Callbutton(10728)
                ' checks 20728. With 20731 set instead, box 20730 is checked, LED 828 is lit and
                ' 20728 is cleared.
                If Controller.Getcheckboxstate(True, 20731) = False Then
                    If Controller.Getcheckboxstate(True, 20728) = False Then Controller.Callbutton(10728)
                Else
                    If Controller.Getcheckboxstate(True, 20730) = False Then Controller.Callbutton(10730)
                    Controller.SetLED(True, 828)
                    If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                End If
                ' The unused pairs here are 825, 826, 827 and 829. Box 20730 is not in this list,
                ' so with 20731 clear its state carries over from before.
                Controller.SetLED(True, 825)
                If Controller.Getcheckboxstate(True, 20725) = True Then Controller.Callbutton(10725)
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
            End If
        End If

        ' Same steps as the side blocks above, except the pair that follows 20731 is 829/20729.
        If probedown = True Then
            ' This is the toggle-off path for button 10707, handled the same way as in the other
            ' side blocks.
            If Controller.Getbuttonstate(10707) = True Then
                Controller.Switchbutton(True, False, 10707)
                CboxEnable()
            Else
                ' Every mode button from 10704 to 10718 except 10707 is switched off, including
                ' the three other side buttons.
                Controller.Switchbutton(True, True, 10707)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' LED 829 is this mode's own LED. LEDs 826, 827 and 828 are lit with the unused
                ' pairs below.
                If Controller.GetLED(829) = True Then Controller.SetLED(False, 829)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' With 20731 clear, this ends with 20729 checked and LED 829 off. With 20731 set,
                ' it ends with 20730 checked, LED 829 lit and 20729 clear.
                If Controller.Getcheckboxstate(True, 20731) = False Then
                    If Controller.Getcheckboxstate(True, 20729) = False Then Controller.Callbutton(10729)
                Else
                    If Controller.Getcheckboxstate(True, 20730) = False Then Controller.Callbutton(10730)
                    Controller.SetLED(True, 829)
                    If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
                End If
                ' The unused pairs here are 825 to 828. Each of the four side blocks lights LED
                ' 825 and clears box 20725, so no side selection leaves 20725 checked.
                Controller.SetLED(True, 825)
                If Controller.Getcheckboxstate(True, 20725) = True Then Controller.Callbutton(10725)
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
            End If
        End If

        ' The four corner blocks differ only in their own button number. Each one forces 20725
        ' checked with LED 825 off, lights 826 to 829 with their boxes cleared, and leaves 830 to
        ' checkbox 20734.
        If probell = True Then
            ' This is the toggle-off path for 10708. Each corner block reads only its own button
            ' here.
            If Controller.Getbuttonstate(10708) = True Then
                Controller.Switchbutton(True, False, 10708)
                CboxEnable()
            Else
                ' The off list is 10704 to 10718 without 10708, so selecting a corner switches off
                ' every other mode button in the range, the side ones included.
                Controller.Switchbutton(True, True, 10708)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' LED 830 is cleared here, so if 20734 is clear it stays off and box 20730 is left
                ' as it was.
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' Box 20725 gets a call only while it is clear. Corner blocks never clear it, so
                ' it ends up checked after each corner selection.
                If Controller.Getcheckboxstate(True, 20725) = False Then Controller.Callbutton(10725)
                ' Worked result with 20734 clear and 20730 unchecked: box 20725 alone is checked,
                ' LEDs 826 to 829 are lit, and LEDs 825 and 830 are off.
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
                ' When 20734 is set, pair 830 joins the unused pairs: the LED is lit and 20730 is
                ' cleared. The corner block does not read 20731 at all.
                If Controller.Getcheckboxstate(True, 20734) = True Then
                    ' With 20734 set, this ends with LEDs 826 to 830 lit, LED 825 off, and box
                    ' 20725 the only one of 20725 to 20730 checked.
                    Controller.SetLED(True, 830)
                    If Controller.Getcheckboxstate(True, 20730) = True Then Controller.Callbutton(10730)
                End If
            End If
        End If

        ' Same steps as the first corner block; only the button number differs.
        If probeul = True Then
            ' This is the toggle-off path for 10709, the same as in the first corner block.
            If Controller.Getbuttonstate(10709) = True Then
                Controller.Switchbutton(True, False, 10709)
                CboxEnable()
            Else
                ' Button 10709 is switched on and the rest of the range off, including the first
                ' corner's 10708.
                Controller.Switchbutton(True, True, 10709)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' As in the first corner block, 20725 is pressed only when it is clear, and
                ' nothing in this block clears it.
                If Controller.Getcheckboxstate(True, 20725) = False Then Controller.Callbutton(10725)
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
                ' Pair 830 is handled last. If 20734 is clear, neither LED 830 nor box 20730 is
                ' written again after the LED was cleared above.
                If Controller.Getcheckboxstate(True, 20734) = True Then
                    Controller.SetLED(True, 830)
                    If Controller.Getcheckboxstate(True, 20730) = True Then Controller.Callbutton(10730)
                End If
            End If
        End If

        ' Same steps as the first corner block; only the button number differs.
        If probeur = True Then
            ' This is the toggle-off path for 10710. On this path CboxEnable runs after the button
            ' is off.
            If Controller.Getbuttonstate(10710) = True Then
                Controller.Switchbutton(True, False, 10710)
                CboxEnable()
            Else
                ' Selection switches 10710 on and the other fourteen buttons in the range off.
                Controller.Switchbutton(True, True, 10710)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' The same 20725 rule applies: a call is made only when the box is clear, so this
                ' block never unchecks it.
                If Controller.Getcheckboxstate(True, 20725) = False Then Controller.Callbutton(10725)
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
                ' If 20734 is set and 20730 is checked, one Callbutton(10730) clears the box and
                ' LED 830 is lit. If 20730 is already clear, only the LED changes.
                If Controller.Getcheckboxstate(True, 20734) = True Then
                    Controller.SetLED(True, 830)
                    If Controller.Getcheckboxstate(True, 20730) = True Then Controller.Callbutton(10730)
                End If
            End If
        End If

        ' Same steps as the first corner block; only the button number differs.
        If probelr = True Then
            ' This is the toggle-off path for 10711, the last of the four corner buttons.
            If Controller.Getbuttonstate(10711) = True Then
                Controller.Switchbutton(True, False, 10711)
                CboxEnable()
            Else
                ' Button 10711 is switched on and every other button from 10704 to 10718 off.
                Controller.Switchbutton(True, True, 10711)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                If Controller.Getcheckboxstate(True, 20725) = False Then Controller.Callbutton(10725)
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
                ' Example with 20734 set and 20730 checked: box 20730 is cleared, LED 830 is lit,
                ' and 20725 is left the only box checked.
                If Controller.Getcheckboxstate(True, 20734) = True Then
                    Controller.SetLED(True, 830)
                    If Controller.Getcheckboxstate(True, 20730) = True Then Controller.Callbutton(10730)
                End If
            End If
        End If

        ' In this block, CboxEnable runs before the button test, so it is called when the mode is
        ' switched on as well as off.
        If probeboss = True Then
            ' Because CboxEnable comes before the read of button 10712, on toggle-off it runs
            ' while 10712 is still on. In the side and corner blocks it runs after the switch-off
            ' instead.
            CboxEnable()
            If Controller.Getbuttonstate(10712) = True Then
                ' Nothing follows the switch-off on this path, since CboxEnable has already been
                ' called above.
                Controller.Switchbutton(True, False, 10712)
            Else
                ' Selection switches 10712 on and the other fourteen buttons in the range off.
                Controller.Switchbutton(True, True, 10712)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' Only LEDs 825 and 830 are cleared. LEDs 826 to 829 keep whatever an earlier mode
                ' set.
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                ' LED 830 is cleared but box 20730 is not. A checked 20730 therefore stays checked
                ' with its LED off and counts in the test below.
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' The user's existing choice of boxes is kept. Box 20725 is checked only when all
                ' six boxes are clear, so at least one box is always checked when this mode is
                ' turned on. For example, if 20727 alone is checked, nothing is pressed.
                If Controller.Getcheckboxstate(True, 20725) =  _
                False And Controller.Getcheckboxstate(True, 20726) =  _
                False And Controller.Getcheckboxstate(True, 20727) =  _
                False And Controller.Getcheckboxstate(True, 20728) =  _
                False And Controller.Getcheckboxstate(True, 20729) =  _
                False And Controller.Getcheckboxstate(True, 20730) = False Then
                    ' The And operator evaluates both sides, so all six boxes are read even when
                    ' the first is checked. Example: if all six are clear, one Callbutton(10725)
                    ' checks 20725. If 20730 alone is checked, no call is made.
                    Controller.Callbutton(10725)
                End If
            End If
        End If

        ' Same steps as the boss block above, including the call to CboxEnable before the button
        ' test.
        If probepocket = True Then
            ' CboxEnable is called before button 10713 is read, so it runs on both the selection
            ' path and the toggle-off path.
            CboxEnable()
            ' Toggle-off writes only button 10713, and nothing else follows.
            If Controller.Getbuttonstate(10713) = True Then
                Controller.Switchbutton(True, False, 10713)
            Else
                ' Selection switches 10713 on and every other button from 10704 to 10718 off,
                ' including 10712.
                Controller.Switchbutton(True, True, 10713)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' Only LEDs 825 and 830 are cleared. LEDs 826 to 829 are left as they were, and
                ' the only box this block can change is the fallback press of 20725.
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' Same rule as the boss block: 20725 is pressed only when none of the six boxes is
                ' checked.
                If Controller.Getcheckboxstate(True, 20725) =  _
                False And Controller.Getcheckboxstate(True, 20726) =  _
                False And Controller.Getcheckboxstate(True, 20727) =  _
                False And Controller.Getcheckboxstate(True, 20728) =  _
                False And Controller.Getcheckboxstate(True, 20729) =  _
                False And Controller.Getcheckboxstate(True, 20730) = False Then
                    ' Example: if 20728 and 20729 are both checked, no call is made, and both stay
                    ' checked with this mode on.
                    Controller.Callbutton(10725)
                End If
            End If
        End If

        ' The X-only modes clear LEDs 825, 826, 827 and 830, then light 828 and 829 and clear
        ' their boxes. That leaves only the 20725, 20726, 20727 and 20730 boxes able to stay
        ' checked.
        If probepocketX = True Then
            ' This is the toggle-off path for 10714. As in the side and corner blocks, CboxEnable
            ' comes after the switch-off.
            If Controller.Getbuttonstate(10714) = True Then
                Controller.Switchbutton(True, False, 10714)
                CboxEnable()
            Else
                ' Selection switches 10714 on and the other buttons in the range off.
                Controller.Switchbutton(True, True, 10714)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' Four LEDs are cleared here: 825, 826, 827 and 830. LEDs 828 and 829 are lit
                ' further down, after the box test.
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(826) = True Then Controller.SetLED(False, 826)
                If Controller.GetLED(827) = True Then Controller.SetLED(False, 827)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' The test runs before 20728 and 20729 are cleared and ignores them. For example,
                ' if only 20728 was checked, 20725 is pressed here, 20728 is cleared below, and
                ' 20725 is the single box left checked. If 20726 was already checked, nothing is
                ' pressed.
                If Controller.Getcheckboxstate(True, 20725) =  _
                False And Controller.Getcheckboxstate(True, 20726) =  _
                False And Controller.Getcheckboxstate(True, 20727) =  _
                False And Controller.Getcheckboxstate(True, 20730) = False Then
                    ' Like the boss test, this uses And, so all four boxes are read whatever their
                    ' values. At most one call is made.
                    Controller.Callbutton(10725)
                End If
                ' LED 828 is lit and box 20728 cleared after the fallback test, so a checked 20728
                ' never keeps 20725 from being pressed.
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                Controller.SetLED(True, 829)

                ' Worked result when only 20726 and 20729 are checked at the start: there is no
                ' fallback press, 20729 is cleared, 20726 stays checked, and LEDs 828 and 829 are
                ' lit.
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
            End If
        End If

        ' Same steps as the X pocket block above; only the button number differs.
        If probebossX = True Then
            ' This is the toggle-off path for 10715. Only that button is switched before
            ' CboxEnable runs.
            If Controller.Getbuttonstate(10715) = True Then
                Controller.Switchbutton(True, False, 10715)
                CboxEnable()
            Else
                ' Selection switches 10715 on and every other button from 10704 to 10718 off,
                ' including 10714.
                Controller.Switchbutton(True, True, 10715)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' LEDs 825, 826, 827 and 830 are cleared, each only if it is currently lit.
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(826) = True Then Controller.SetLED(False, 826)
                If Controller.GetLED(827) = True Then Controller.SetLED(False, 827)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' Same rule as the X pocket block: 20725 is pressed only when none of 20725,
                ' 20726, 20727 or 20730 is checked.
                If Controller.Getcheckboxstate(True, 20725) =  _
                False And Controller.Getcheckboxstate(True, 20726) =  _
                False And Controller.Getcheckboxstate(True, 20727) =  _
                False And Controller.Getcheckboxstate(True, 20730) = False Then
                    ' Example: if all four tested boxes are clear, one Callbutton(10725) checks
                    ' 20725. It stays checked, since pairs 828 and 829 are the only ones cleared
                    ' after this.
                    Controller.Callbutton(10725)
                End If
                ' Boxes 20728 and 20729 are cleared after the test, each only if checked, and
                ' their LEDs are lit.
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then Controller.Callbutton(10728)
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then Controller.Callbutton(10729)
            End If
        End If

        ' The Y-only modes are the mirror of the X-only ones. LEDs 825, 828, 829 and 830 are
        ' cleared, then 826 and 827 are lit and their boxes cleared, so only the 20725, 20728,
        ' 20729 and 20730 boxes can stay checked.
        If probepocketY = True Then
            ' This is the toggle-off path for 10716. The state read comes before any write in this
            ' block.
            If Controller.Getbuttonstate(10716) = True Then
                Controller.Switchbutton(True, False, 10716)
                CboxEnable()
            Else
                ' Selection switches 10716 on and the rest of the 10704 to 10718 range off.
                Controller.Switchbutton(True, True, 10716)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10717)
                Controller.Switchbutton(True, False, 10718)
                ' LEDs 825, 828, 829 and 830 are cleared here, the counterpart of the X blocks
                ' clearing 826 and 827.
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(828) = True Then Controller.SetLED(False, 828)
                If Controller.GetLED(829) = True Then Controller.SetLED(False, 829)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' Boxes 20726 and 20727 are not tested because they are cleared just below. For
                ' example, if only 20726 was checked, 20725 is pressed here, 20726 is then
                ' cleared, and 20725 ends up the only box checked.
                If Controller.Getcheckboxstate(True, 20725) =  _
                False And Controller.Getcheckboxstate(True, 20728) =  _
                False And Controller.Getcheckboxstate(True, 20729) =  _
                False And Controller.Getcheckboxstate(True, 20730) = False Then
                    ' Example: if 20728 is checked at the start, no press is made and 20728 stays
                    ' checked. Boxes 20726 and 20727 are cleared below, and LEDs 826 and 827 are
                    ' lit.
                    Controller.Callbutton(10725)
                End If
                ' LEDs 826 and 827 are lit unconditionally, and then their boxes are cleared only
                ' if checked.
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
            End If
        End If

        ' Same steps as the Y pocket block above; only the button number differs.
        If probebossY = True Then
            ' This is the toggle-off path for 10717, matching the Y pocket block.
            If Controller.Getbuttonstate(10717) = True Then
                Controller.Switchbutton(True, False, 10717)
                CboxEnable()
            Else
                ' Selection switches 10717 on and every other mode button from 10704 to 10718 off,
                ' 10716 included.
                Controller.Switchbutton(True, True, 10717)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10718)
                ' The same four LEDs as in the Y pocket block are cleared: 825, 828, 829 and 830.
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                If Controller.GetLED(828) = True Then Controller.SetLED(False, 828)
                If Controller.GetLED(829) = True Then Controller.SetLED(False, 829)
                If Controller.GetLED(830) = True Then Controller.SetLED(False, 830)
                ' Same rule as the Y pocket block: 20725 is pressed unless 20725, 20728, 20729 or
                ' 20730 is already checked.
                If Controller.Getcheckboxstate(True, 20725) =  _
                False And Controller.Getcheckboxstate(True, 20728) =  _
                False And Controller.Getcheckboxstate(True, 20729) =  _
                False And Controller.Getcheckboxstate(True, 20730) = False Then
                    ' And evaluates every operand, so all four boxes are read, and at most one
                    ' call is made here.
                    Controller.Callbutton(10725)
                End If
                ' After this, boxes 20726 and 20727 are clear whatever they held before, and their
                ' LEDs are lit.
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then Controller.Callbutton(10726)
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then Controller.Callbutton(10727)
            End If
        End If

        ' Laser centering always ends with only box 20725 checked and LED 825 off. The other five
        ' pairs are lit and cleared, whatever 20731 and 20734 hold.
        If lasercenter = True Then
            ' This is the toggle-off path for 10718, the last button in the range, followed by
            ' CboxEnable.
            If Controller.Getbuttonstate(10718) = True Then
                Controller.Switchbutton(True, False, 10718)
                CboxEnable()
            Else
                ' Selection switches 10718 on and each of 10704 to 10717 off.
                Controller.Switchbutton(True, True, 10718)
                Controller.Switchbutton(True, False, 10704)
                Controller.Switchbutton(True, False, 10705)
                Controller.Switchbutton(True, False, 10706)
                Controller.Switchbutton(True, False, 10707)
                Controller.Switchbutton(True, False, 10708)
                Controller.Switchbutton(True, False, 10709)
                Controller.Switchbutton(True, False, 10710)
                Controller.Switchbutton(True, False, 10711)
                Controller.Switchbutton(True, False, 10712)
                Controller.Switchbutton(True, False, 10713)
                Controller.Switchbutton(True, False, 10714)
                Controller.Switchbutton(True, False, 10715)
                Controller.Switchbutton(True, False, 10716)
                Controller.Switchbutton(True, False, 10717)
                ' LED 830 is not cleared first here because it is set on unconditionally below.
                If Controller.GetLED(825) = True Then Controller.SetLED(False, 825)
                ' Box 20725 is checked only if it is clear, so a repeated selection makes no call
                ' for it.
                If Controller.Getcheckboxstate(True, 20725) = False Then
                    Controller.Callbutton(10725)
                End If
                ' The five other pairs, 826 to 830, are each lit and cleared in turn, with no read
                ' of 20731 or 20734.
                Controller.SetLED(True, 826)
                If Controller.Getcheckboxstate(True, 20726) = True Then
                    Controller.Callbutton(10726)
                End If
                Controller.SetLED(True, 827)
                If Controller.Getcheckboxstate(True, 20727) = True Then
                    Controller.Callbutton(10727)
                End If
                Controller.SetLED(True, 828)
                If Controller.Getcheckboxstate(True, 20728) = True Then
                    Controller.Callbutton(10728)
                End If
                Controller.SetLED(True, 829)
                If Controller.Getcheckboxstate(True, 20729) = True Then
                    Controller.Callbutton(10729)
                End If
                Controller.SetLED(True, 830)
                ' Example: if only 20725 and 20730 are checked at the start, no call is made for
                ' 20725, and one Callbutton(10730) clears 20730, leaving 20725 as the only box
                ' checked.
                If Controller.Getcheckboxstate(True, 20730) = True Then
                    Controller.Callbutton(10730)
                End If
            End If
        End If

    End Sub

End Class
