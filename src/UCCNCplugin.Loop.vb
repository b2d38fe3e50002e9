Imports System.Windows.Forms
Imports System.Math

Partial Public Class UCCNCplugin

    ''' <summary>
    ''' Runs on every plugin loop cycle. The first call re-applies button states from checked
    ''' checkboxes, restores saved checkboxes and fields through Readkey, loads probe data and may
    ''' drive the air pin. Every later call only sets and clears LoopWorking.
    ''' </summary>
    Sub Loop_event()
        ' This return comes before LoopWorking is set, so a stopped loop never shows as working.
        If LoopStop Then Exit Sub
        ' LoopWorking stays True for the whole pass, including the long first-run restore, and is
        ' cleared only at the end.
        LoopWorking = True
        ' FirstRun must be True when this test runs for any restore to happen. This method only
        ' ever sets it False, so a second restore in the same load needs code outside this method
        ' to set it True again. Everything up to the matching End If happens in one pass, before
        ' LoopWorking is cleared.
        If FirstRun Then
            ' FirstRun is cleared before any restore work, so the block runs once per load. If a
            ' call below throws partway, the remaining steps are not retried on later cycles.
            FirstRun = False

            ' Each line copies one checkbox state onto one button. Unchecked boxes are skipped, so
            ' this pass never acts on their buttons. No single offset links checkbox and button
            ' across the whole list: 86 pairs with 10301, but 214 pairs with 10304. A new pair
            ' therefore needs both numbers written out.
            If Controller.Getcheckboxstate(True, 86) Then Controller.Switchbutton(True, True, 10301)
            ' Checkboxes 86, 87 and 88 form a short run onto 10301 to 10303 with one offset,
            ' checkbox + 10215: 87 + 10215 = 10302. The offset holds for these three lines only.
            If Controller.Getcheckboxstate(True, 87) Then Controller.Switchbutton(True, True, 10302)
            ' 88 + 10215 = 10303, the last of the three. Codes 10301 to 10303 are the lowest
            ' button codes this method switches.
            If Controller.Getcheckboxstate(True, 88) Then Controller.Switchbutton(True, True, 10303)
            ' 214 and 215 share offset 10090 (214 + 10090 = 10304, 215 + 10090 = 10305). That
            ' differs from the 86 to 88 offset, though the button codes continue without a gap.
            If Controller.Getcheckboxstate(True, 214) Then Controller.Switchbutton(True, True, 10304)
            ' 215 + 10090 = 10305. Checkbox 216, the next number, joins later at 10324, not at
            ' 10306.
            If Controller.Getcheckboxstate(True, 215) Then Controller.Switchbutton(True, True, 10305)
            ' 73 and 74 land on 10306 and 10307, offset 10233. Checkbox 75, next in number, is
            ' paired much further down with 10344.
            If Controller.Getcheckboxstate(True, 73) Then Controller.Switchbutton(True, True, 10306)
            ' 74 + 10233 = 10307. The next code, 10308, goes to 353, so the shared offset stops
            ' here.
            If Controller.Getcheckboxstate(True, 74) Then Controller.Switchbutton(True, True, 10307)
            ' From 353 down to 354, each line takes the next button code, 10308 up to 10323,
            ' sixteen codes in all. The checkbox numbers jump about, so only the written pairs say
            ' which box feeds which button.
            If Controller.Getcheckboxstate(True, 353) Then Controller.Switchbutton(True, True, 10308)
            ' Checkbox 345 here is a different control from checkbox 20345, which is restored from
            ' UserCheckboxes later. This one switches 10309 and that one switches 10345.
            If Controller.Getcheckboxstate(True, 345) Then Controller.Switchbutton(True, True, 10309)
            ' 212 takes 10310. Checkbox 211 is paired far below with 10450, and 213 has no line in
            ' this list.
            If Controller.Getcheckboxstate(True, 212) Then Controller.Switchbutton(True, True, 10310)
            ' 241 pairs with 10311, while its neighbour 242 pairs with 10314, three codes on. A
            ' change to either line does not carry over to the other.
            If Controller.Getcheckboxstate(True, 241) Then Controller.Switchbutton(True, True, 10311)
            ' 147 takes 10312. Checkbox 148 is paired with 10451 and 146 with 10415, so
            ' neighbouring numbers land far apart.
            If Controller.Getcheckboxstate(True, 147) Then Controller.Switchbutton(True, True, 10312)
            ' 227 gives 10313. Checkbox 226 gives 10425, and 228 opens the + 10120 run at 10348.
            If Controller.Getcheckboxstate(True, 227) Then Controller.Switchbutton(True, True, 10313)
            ' 242 gives 10314. Checkbox 243 starts the + 10268 run at 10511.
            If Controller.Getcheckboxstate(True, 242) Then Controller.Switchbutton(True, True, 10314)
            ' 346 takes 10315, and 345 took 10309. Checkbox 347 belongs to the six extra group
            ' checkboxes that map onto 10436 to 10441.
            If Controller.Getcheckboxstate(True, 346) Then Controller.Switchbutton(True, True, 10315)
            ' 222 gives 10316. Checkboxes 221 and 223 are paired much later, with 10458 and 10457.
            If Controller.Getcheckboxstate(True, 222) Then Controller.Switchbutton(True, True, 10316)
            ' 342 gives 10317. Checkboxes 340 and 341 map further down by + 10000, and 343 and 344
            ' come a few lines on.
            If Controller.Getcheckboxstate(True, 342) Then Controller.Switchbutton(True, True, 10317)
            ' 367 and 368 are the one adjacent pair in this stretch. Both use offset 9951 (367 +
            ' 9951 = 10318, 368 + 9951 = 10319).
            If Controller.Getcheckboxstate(True, 367) Then Controller.Switchbutton(True, True, 10318)
            If Controller.Getcheckboxstate(True, 368) Then Controller.Switchbutton(True, True, 10319)
            ' 344 and 343 run backwards: the higher checkbox, 344, takes the lower button, 10320,
            ' and 343 takes 10321.
            If Controller.Getcheckboxstate(True, 344) Then Controller.Switchbutton(True, True, 10320)
            If Controller.Getcheckboxstate(True, 343) Then Controller.Switchbutton(True, True, 10321)
            ' 372 gives 10322. Checkbox 373, next in number, belongs to the alternating 10655 to
            ' 10660 run.
            If Controller.Getcheckboxstate(True, 372) Then Controller.Switchbutton(True, True, 10322)
            ' 354 takes 10323, the end of the 10308 to 10323 stretch. Checkbox 355, one number on,
            ' comes further down with 10342.
            If Controller.Getcheckboxstate(True, 354) Then Controller.Switchbutton(True, True, 10323)
            ' Checkbox 380 pairs with 10698, outside the 10323 to 10324 run around it. The order
            ' here follows the button codes only roughly.
            If Controller.Getcheckboxstate(True, 380) Then Controller.Switchbutton(True, True, 10698)
            ' 216, 217 and 218 resume the button run at 10324 to 10326, with offset 10108 (216 +
            ' 10108 = 10324).
            If Controller.Getcheckboxstate(True, 216) Then Controller.Switchbutton(True, True, 10324)
            ' 217 + 10108 = 10325.
            If Controller.Getcheckboxstate(True, 217) Then Controller.Switchbutton(True, True, 10325)
            If Controller.Getcheckboxstate(True, 218) Then Controller.Switchbutton(True, True, 10326)
            ' 76, 77 and 78 give 10327 to 10329, offset 10251 (76 + 10251 = 10327). After 10329
            ' the list jumps to 10335. Codes 10330 to 10334 are switched only by the
            ' UserCheckboxes restore for keys 20330 to 20334 further down.
            If Controller.Getcheckboxstate(True, 76) Then Controller.Switchbutton(True, True, 10327)
            ' 77 + 10251 = 10328.
            If Controller.Getcheckboxstate(True, 77) Then Controller.Switchbutton(True, True, 10328)
            If Controller.Getcheckboxstate(True, 78) Then Controller.Switchbutton(True, True, 10329)
            ' 90, 80 and 89 map to 10335, 10336 and 10337 in that order. Neither checkbox order
            ' nor a shared offset predicts these three.
            If Controller.Getcheckboxstate(True, 90) Then Controller.Switchbutton(True, True, 10335)
            If Controller.Getcheckboxstate(True, 80) Then Controller.Switchbutton(True, True, 10336)
            If Controller.Getcheckboxstate(True, 89) Then Controller.Switchbutton(True, True, 10337)
            ' 219 and 220 use offset 10119 (219 + 10119 = 10338).
            If Controller.Getcheckboxstate(True, 219) Then Controller.Switchbutton(True, True, 10338)
            ' 220 + 10119 = 10339, just before 340 takes 10340.
            If Controller.Getcheckboxstate(True, 220) Then Controller.Switchbutton(True, True, 10339)
            ' 340 and 341 are the only pairs in this list whose offset is exactly 10000: 340 gives
            ' 10340.
            If Controller.Getcheckboxstate(True, 340) Then Controller.Switchbutton(True, True, 10340)
            ' 341 + 10000 = 10341.
            If Controller.Getcheckboxstate(True, 341) Then Controller.Switchbutton(True, True, 10341)
            ' 355 takes 10342. The list then leaves the 1034x codes for 10662 to 10664, and comes
            ' back to 10343 and 10344 with checkboxes 79 and 75.
            If Controller.Getcheckboxstate(True, 355) Then Controller.Switchbutton(True, True, 10342)
            ' Checkboxes 377 to 379 map to 10662 to 10664, i.e. checkbox + 10285 (377 + 10285 =
            ' 10662).
            If Controller.Getcheckboxstate(True, 377) Then Controller.Switchbutton(True, True, 10662)
            ' 378 + 10285 = 10663, the middle of the three. 377 and 379 fill the codes on either
            ' side with the same offset.
            If Controller.Getcheckboxstate(True, 378) Then Controller.Switchbutton(True, True, 10663)
            ' 379 + 10285 = 10664. Checkbox 380 sits elsewhere, at 10698.
            If Controller.Getcheckboxstate(True, 379) Then Controller.Switchbutton(True, True, 10664)
            ' 79 and 75 fill 10343 and 10344, picking up the run that 355 left at 10342. The next
            ' three codes, 10345 to 10347, are switched only by the restores of keys 20345 to
            ' 20347 below.
            If Controller.Getcheckboxstate(True, 79) Then Controller.Switchbutton(True, True, 10343)
            ' 75 gives 10344, the last code of the 10301 to 10344 stretch that this list switches.
            If Controller.Getcheckboxstate(True, 75) Then Controller.Switchbutton(True, True, 10344)
            ' 376 maps to 10442. That code lies between the 10436 to 10441 run taken by checkboxes
            ' 347 to 352 and the 10443 to 10448 run taken by 55 onward, and the three together
            ' form an unbroken run from 10436 to 10448.
            If Controller.Getcheckboxstate(True, 376) Then Controller.Switchbutton(True, True, 10442)

            ' Checkboxes 228 to 236 map to 10348 to 10356, i.e. checkbox + 10120 (228 + 10120 =
            ' 10348).
            If Controller.Getcheckboxstate(True, 228) Then Controller.Switchbutton(True, True, 10348)
            ' 229 + 10120 = 10349. The run ends at 236 and 10356, and codes 10357 to 10361 have no
            ' line in this list.
            If Controller.Getcheckboxstate(True, 229) Then Controller.Switchbutton(True, True, 10349)
            ' 230 + 10120 = 10350.
            If Controller.Getcheckboxstate(True, 230) Then Controller.Switchbutton(True, True, 10350)
            If Controller.Getcheckboxstate(True, 231) Then Controller.Switchbutton(True, True, 10351)
            If Controller.Getcheckboxstate(True, 232) Then Controller.Switchbutton(True, True, 10352)
            If Controller.Getcheckboxstate(True, 233) Then Controller.Switchbutton(True, True, 10353)
            If Controller.Getcheckboxstate(True, 234) Then Controller.Switchbutton(True, True, 10354)
            If Controller.Getcheckboxstate(True, 235) Then Controller.Switchbutton(True, True, 10355)
            ' 236 closes the + 10120 run at 10356. Checkbox 237, next in number, is paired far
            ' below with 10447, not with 10357.
            If Controller.Getcheckboxstate(True, 236) Then Controller.Switchbutton(True, True, 10356)
            ' Checkboxes 357 to 366 map to 10688 to 10697, i.e. checkbox + 10331 (357 + 10331 =
            ' 10688, 366 + 10331 = 10697).
            If Controller.Getcheckboxstate(True, 357) Then Controller.Switchbutton(True, True, 10688)
            ' 358 + 10331 = 10689. This run plus checkbox 380 at 10698 covers 10688 to 10698
            ' without a gap.
            If Controller.Getcheckboxstate(True, 358) Then Controller.Switchbutton(True, True, 10689)
            If Controller.Getcheckboxstate(True, 359) Then Controller.Switchbutton(True, True, 10690)
            If Controller.Getcheckboxstate(True, 360) Then Controller.Switchbutton(True, True, 10691)
            If Controller.Getcheckboxstate(True, 361) Then Controller.Switchbutton(True, True, 10692)
            If Controller.Getcheckboxstate(True, 362) Then Controller.Switchbutton(True, True, 10693)
            If Controller.Getcheckboxstate(True, 363) Then Controller.Switchbutton(True, True, 10694)
            If Controller.Getcheckboxstate(True, 364) Then Controller.Switchbutton(True, True, 10695)
            If Controller.Getcheckboxstate(True, 365) Then Controller.Switchbutton(True, True, 10696)
            ' 366 gives 10697. Checkbox 367, next in number, was paired near the top with 10318.
            If Controller.Getcheckboxstate(True, 366) Then Controller.Switchbutton(True, True, 10697)

            ' Buttons here come in groups of ten consecutive codes. Checkbox 141 (then 142, 143
            ' and so on) takes the fourth slot: 1, 2, 3, 141, 4 give 10362 to 10366. Each group
            ' then adds a 347 to 352 checkbox, which maps to the separate run 10436 to 10441.
            If Controller.Getcheckboxstate(True, 1) Then Controller.Switchbutton(True, True, 10362)
            ' Group one: checkboxes 1 to 3 give 10362 to 10364 (checkbox + 10361), 141 takes
            ' 10365, and 4 to 9 give 10366 to 10371 (checkbox + 10362). The inserted slot shifts
            ' the offset by one for the rest of the group.
            If Controller.Getcheckboxstate(True, 2) Then Controller.Switchbutton(True, True, 10363)
            ' 3 + 10361 = 10364. Checkbox 141 comes next because it owns 10365.
            If Controller.Getcheckboxstate(True, 3) Then Controller.Switchbutton(True, True, 10364)
            If Controller.Getcheckboxstate(True, 141) Then Controller.Switchbutton(True, True, 10365)
            ' Checkbox 4 is where the offset moves from + 10361 to + 10362: 4 + 10362 = 10366, not
            ' 10365, because 141 already holds 10365.
            If Controller.Getcheckboxstate(True, 4) Then Controller.Switchbutton(True, True, 10366)
            ' 5 + 10362 = 10367.
            If Controller.Getcheckboxstate(True, 5) Then Controller.Switchbutton(True, True, 10367)
            If Controller.Getcheckboxstate(True, 6) Then Controller.Switchbutton(True, True, 10368)
            If Controller.Getcheckboxstate(True, 7) Then Controller.Switchbutton(True, True, 10369)
            If Controller.Getcheckboxstate(True, 8) Then Controller.Switchbutton(True, True, 10370)
            If Controller.Getcheckboxstate(True, 9) Then Controller.Switchbutton(True, True, 10371)
            ' 347 is the first of six extra checkboxes, one per group, that map onto 10436 to
            ' 10441 with offset 10089 (347 + 10089 = 10436, 352 + 10089 = 10441).
            If Controller.Getcheckboxstate(True, 347) Then Controller.Switchbutton(True, True, 10436)
            ' Group two starts at 10372. Each group adds ten to the codes and one to the offset,
            ' so 10 + 10362 = 10372 before 142, and 13 + 10363 = 10376 after it.
            If Controller.Getcheckboxstate(True, 10) Then Controller.Switchbutton(True, True, 10372)
            If Controller.Getcheckboxstate(True, 11) Then Controller.Switchbutton(True, True, 10373)
            If Controller.Getcheckboxstate(True, 12) Then Controller.Switchbutton(True, True, 10374)
            ' 142 takes the fourth slot of group two, 10375, ten above 141's 10365. In general
            ' checkbox 141 + k takes 10365 + 10k, for k from 0 to 5.
            If Controller.Getcheckboxstate(True, 142) Then Controller.Switchbutton(True, True, 10375)
            ' 13 + 10363 = 10376: the offset rose by one after 142 took 10375.
            If Controller.Getcheckboxstate(True, 13) Then Controller.Switchbutton(True, True, 10376)
            If Controller.Getcheckboxstate(True, 14) Then Controller.Switchbutton(True, True, 10377)
            If Controller.Getcheckboxstate(True, 15) Then Controller.Switchbutton(True, True, 10378)
            If Controller.Getcheckboxstate(True, 16) Then Controller.Switchbutton(True, True, 10379)
            If Controller.Getcheckboxstate(True, 17) Then Controller.Switchbutton(True, True, 10380)
            If Controller.Getcheckboxstate(True, 18) Then Controller.Switchbutton(True, True, 10381)
            ' 348 gives 10437, one above 347. The extra checkboxes step by one while their groups
            ' step by ten.
            If Controller.Getcheckboxstate(True, 348) Then Controller.Switchbutton(True, True, 10437)
            ' Group three: 19 to 21 give 10382 to 10384 (checkbox + 10363), 143 gives 10385, and
            ' 22 to 27 give 10386 to 10391 (checkbox + 10364).
            If Controller.Getcheckboxstate(True, 19) Then Controller.Switchbutton(True, True, 10382)
            If Controller.Getcheckboxstate(True, 20) Then Controller.Switchbutton(True, True, 10383)
            If Controller.Getcheckboxstate(True, 21) Then Controller.Switchbutton(True, True, 10384)
            ' 143 gives 10385 = 10365 + 20, the fourth slot of group three.
            If Controller.Getcheckboxstate(True, 143) Then Controller.Switchbutton(True, True, 10385)
            ' 22 + 10364 = 10386.
            If Controller.Getcheckboxstate(True, 22) Then Controller.Switchbutton(True, True, 10386)
            If Controller.Getcheckboxstate(True, 23) Then Controller.Switchbutton(True, True, 10387)
            If Controller.Getcheckboxstate(True, 24) Then Controller.Switchbutton(True, True, 10388)
            If Controller.Getcheckboxstate(True, 25) Then Controller.Switchbutton(True, True, 10389)
            If Controller.Getcheckboxstate(True, 26) Then Controller.Switchbutton(True, True, 10390)
            If Controller.Getcheckboxstate(True, 27) Then Controller.Switchbutton(True, True, 10391)
            ' 349 + 10089 = 10438, the third of the six extra codes.
            If Controller.Getcheckboxstate(True, 349) Then Controller.Switchbutton(True, True, 10438)
            ' Group four: 28 + 10364 = 10392. After 144 takes 10395 the offset becomes 10365, so
            ' 31 + 10365 = 10396 and 36 + 10365 = 10401.
            If Controller.Getcheckboxstate(True, 28) Then Controller.Switchbutton(True, True, 10392)
            If Controller.Getcheckboxstate(True, 29) Then Controller.Switchbutton(True, True, 10393)
            If Controller.Getcheckboxstate(True, 30) Then Controller.Switchbutton(True, True, 10394)
            If Controller.Getcheckboxstate(True, 144) Then Controller.Switchbutton(True, True, 10395)
            If Controller.Getcheckboxstate(True, 31) Then Controller.Switchbutton(True, True, 10396)
            If Controller.Getcheckboxstate(True, 32) Then Controller.Switchbutton(True, True, 10397)
            If Controller.Getcheckboxstate(True, 33) Then Controller.Switchbutton(True, True, 10398)
            If Controller.Getcheckboxstate(True, 34) Then Controller.Switchbutton(True, True, 10399)
            If Controller.Getcheckboxstate(True, 35) Then Controller.Switchbutton(True, True, 10400)
            If Controller.Getcheckboxstate(True, 36) Then Controller.Switchbutton(True, True, 10401)
            ' 350 + 10089 = 10439. From this group on, each extra checkbox is followed by a pair
            ' from the 369 to 375 range.
            If Controller.Getcheckboxstate(True, 350) Then Controller.Switchbutton(True, True, 10439)
            ' Checkboxes 369 and 373 take 10655 and 10656. Later groups give 370 and 374 the codes
            ' 10657 and 10658, and 371 and 375 the codes 10659 and 10660. The 10655 to 10660 run
            ' therefore alternates between the two checkbox ranges.
            If Controller.Getcheckboxstate(True, 369) Then Controller.Switchbutton(True, True, 10655)
            ' 373 gives 10656, one above 369's 10655. The checkbox gap is 4 while the button gap
            ' is 1, and the same holds for 370 and 374, and for 371 and 375.
            If Controller.Getcheckboxstate(True, 373) Then Controller.Switchbutton(True, True, 10656)
            ' Group five: 37 to 39 give 10402 to 10404 and 40 to 45 give 10406 to 10411, with 145
            ' in slot four at 10405.
            If Controller.Getcheckboxstate(True, 37) Then Controller.Switchbutton(True, True, 10402)
            If Controller.Getcheckboxstate(True, 38) Then Controller.Switchbutton(True, True, 10403)
            If Controller.Getcheckboxstate(True, 39) Then Controller.Switchbutton(True, True, 10404)
            ' 145 gives 10405 = 10365 + 40.
            If Controller.Getcheckboxstate(True, 145) Then Controller.Switchbutton(True, True, 10405)
            ' 40 + 10366 = 10406.
            If Controller.Getcheckboxstate(True, 40) Then Controller.Switchbutton(True, True, 10406)
            If Controller.Getcheckboxstate(True, 41) Then Controller.Switchbutton(True, True, 10407)
            If Controller.Getcheckboxstate(True, 42) Then Controller.Switchbutton(True, True, 10408)
            If Controller.Getcheckboxstate(True, 43) Then Controller.Switchbutton(True, True, 10409)
            If Controller.Getcheckboxstate(True, 44) Then Controller.Switchbutton(True, True, 10410)
            If Controller.Getcheckboxstate(True, 45) Then Controller.Switchbutton(True, True, 10411)
            ' 351 + 10089 = 10440.
            If Controller.Getcheckboxstate(True, 351) Then Controller.Switchbutton(True, True, 10440)
            ' 370 and 374 continue the alternating run at 10657 and 10658.
            If Controller.Getcheckboxstate(True, 370) Then Controller.Switchbutton(True, True, 10657)
            If Controller.Getcheckboxstate(True, 374) Then Controller.Switchbutton(True, True, 10658)
            ' Group six: 46 + 10366 = 10412, and 46 to 54 together with 146 give 10412 to 10421.
            ' Button 10422, next in line, starts a separate run with checkbox 61.
            If Controller.Getcheckboxstate(True, 46) Then Controller.Switchbutton(True, True, 10412)
            If Controller.Getcheckboxstate(True, 47) Then Controller.Switchbutton(True, True, 10413)
            If Controller.Getcheckboxstate(True, 48) Then Controller.Switchbutton(True, True, 10414)
            ' 146 gives 10415 = 10365 + 50, the last of the fourth-slot checkboxes.
            If Controller.Getcheckboxstate(True, 146) Then Controller.Switchbutton(True, True, 10415)
            ' 49 + 10367 = 10416 and 54 + 10367 = 10421, closing the six groups.
            If Controller.Getcheckboxstate(True, 49) Then Controller.Switchbutton(True, True, 10416)
            If Controller.Getcheckboxstate(True, 50) Then Controller.Switchbutton(True, True, 10417)
            If Controller.Getcheckboxstate(True, 51) Then Controller.Switchbutton(True, True, 10418)
            If Controller.Getcheckboxstate(True, 52) Then Controller.Switchbutton(True, True, 10419)
            If Controller.Getcheckboxstate(True, 53) Then Controller.Switchbutton(True, True, 10420)
            If Controller.Getcheckboxstate(True, 54) Then Controller.Switchbutton(True, True, 10421)
            ' 352 + 10089 = 10441, the last of the six extra codes.
            If Controller.Getcheckboxstate(True, 352) Then Controller.Switchbutton(True, True, 10441)
            ' 371 and 375 end the alternating run at 10659 and 10660. Code 10661, next, is taken
            ' by 356 further down.
            If Controller.Getcheckboxstate(True, 371) Then Controller.Switchbutton(True, True, 10659)
            If Controller.Getcheckboxstate(True, 375) Then Controller.Switchbutton(True, True, 10660)
            If Controller.Getcheckboxstate(True, 352) Then Controller.Switchbutton(True, True, 10441)

            ' Button codes 10422 to 10435 run in order. The checkboxes are listed in that button
            ' order, not by their own numbers (61, 63, 64, 226, 201, 62 ...).
            If Controller.Getcheckboxstate(True, 61) Then Controller.Switchbutton(True, True, 10422)
            ' Checkboxes 61 and 62 are one apart in number but five apart in button code (10422
            ' and 10427).
            If Controller.Getcheckboxstate(True, 63) Then Controller.Switchbutton(True, True, 10423)
            If Controller.Getcheckboxstate(True, 64) Then Controller.Switchbutton(True, True, 10424)
            ' 226 and 201 take 10425 and 10426. They are the only checkboxes above 100 in the
            ' 10422 to 10435 run.
            If Controller.Getcheckboxstate(True, 226) Then Controller.Switchbutton(True, True, 10425)
            If Controller.Getcheckboxstate(True, 201) Then Controller.Switchbutton(True, True, 10426)
            If Controller.Getcheckboxstate(True, 62) Then Controller.Switchbutton(True, True, 10427)
            ' 65 to 72 give 10428 to 10435 by checkbox + 10363 (65 + 10363 = 10428, 72 + 10363 =
            ' 10435).
            If Controller.Getcheckboxstate(True, 65) Then Controller.Switchbutton(True, True, 10428)
            If Controller.Getcheckboxstate(True, 66) Then Controller.Switchbutton(True, True, 10429)
            If Controller.Getcheckboxstate(True, 67) Then Controller.Switchbutton(True, True, 10430)
            If Controller.Getcheckboxstate(True, 68) Then Controller.Switchbutton(True, True, 10431)
            If Controller.Getcheckboxstate(True, 69) Then Controller.Switchbutton(True, True, 10432)
            If Controller.Getcheckboxstate(True, 70) Then Controller.Switchbutton(True, True, 10433)
            If Controller.Getcheckboxstate(True, 71) Then Controller.Switchbutton(True, True, 10434)
            If Controller.Getcheckboxstate(True, 72) Then Controller.Switchbutton(True, True, 10435)
            ' 356 gives 10661, between 375's 10660 and 377's 10662. So 10655 to 10664 is one
            ' unbroken run, drawn from the 369 to 375 pairs, from 356 and from 377 to 379.
            If Controller.Getcheckboxstate(True, 356) Then Controller.Switchbutton(True, True, 10661)

            ' Buttons 10443 to 10448 are consecutive. Checkboxes 225 and 237 sit among 55 to 59 to
            ' keep that order.
            If Controller.Getcheckboxstate(True, 55) Then Controller.Switchbutton(True, True, 10443)
            ' 55 and 56 give 10443 and 10444 with offset 10388. Checkbox 58 has no line in this
            ' list.
            If Controller.Getcheckboxstate(True, 56) Then Controller.Switchbutton(True, True, 10444)
            If Controller.Getcheckboxstate(True, 225) Then Controller.Switchbutton(True, True, 10445)
            ' 57 + 10389 = 10446, because 225 took 10445 between 56 and 57. 59 + 10389 = 10448
            ' uses the same offset.
            If Controller.Getcheckboxstate(True, 57) Then Controller.Switchbutton(True, True, 10446)
            ' 237 takes 10447. It is one above 236 in checkbox number but 91 codes above 236's
            ' 10356.
            If Controller.Getcheckboxstate(True, 237) Then Controller.Switchbutton(True, True, 10447)
            If Controller.Getcheckboxstate(True, 59) Then Controller.Switchbutton(True, True, 10448)

            ' After 10448 the list resumes at 10450, with checkbox 211, and then 148 takes 10451.
            ' Code 10449 has no line here.
            If Controller.Getcheckboxstate(True, 211) Then Controller.Switchbutton(True, True, 10450)
            If Controller.Getcheckboxstate(True, 148) Then Controller.Switchbutton(True, True, 10451)
            ' 81 to 85 give 10452 to 10456 with offset 10371 (81 + 10371 = 10452).
            If Controller.Getcheckboxstate(True, 81) Then Controller.Switchbutton(True, True, 10452)
            ' 82 + 10371 = 10453.
            If Controller.Getcheckboxstate(True, 82) Then Controller.Switchbutton(True, True, 10453)
            If Controller.Getcheckboxstate(True, 83) Then Controller.Switchbutton(True, True, 10454)
            If Controller.Getcheckboxstate(True, 84) Then Controller.Switchbutton(True, True, 10455)
            If Controller.Getcheckboxstate(True, 85) Then Controller.Switchbutton(True, True, 10456)
            ' 223, 221 and 224 take 10457, 10458 and 10459. The middle code goes to the lowest of
            ' the three numbers.
            If Controller.Getcheckboxstate(True, 223) Then Controller.Switchbutton(True, True, 10457)
            If Controller.Getcheckboxstate(True, 221) Then Controller.Switchbutton(True, True, 10458)
            If Controller.Getcheckboxstate(True, 224) Then Controller.Switchbutton(True, True, 10459)
            ' 238 to 240 give 10460 to 10462 with offset 10222. Checkbox 241 was paired near the
            ' top with 10311.
            If Controller.Getcheckboxstate(True, 238) Then Controller.Switchbutton(True, True, 10460)
            ' 239 + 10222 = 10461.
            If Controller.Getcheckboxstate(True, 239) Then Controller.Switchbutton(True, True, 10461)
            If Controller.Getcheckboxstate(True, 240) Then Controller.Switchbutton(True, True, 10462)

            ' Checkboxes 91 to 138 map to 10463 to 10510, i.e. checkbox + 10372 (91 + 10372 =
            ' 10463, 138 + 10372 = 10510).
            If Controller.Getcheckboxstate(True, 91) Then Controller.Switchbutton(True, True, 10463)
            ' 92 + 10372 = 10464. The 48 lines from 91 to 138 need no gaps or reordering. A line
            ' dropped from the middle leaves its button unswitched while the rest stay paired.
            If Controller.Getcheckboxstate(True, 92) Then Controller.Switchbutton(True, True, 10464)
            If Controller.Getcheckboxstate(True, 93) Then Controller.Switchbutton(True, True, 10465)
            If Controller.Getcheckboxstate(True, 94) Then Controller.Switchbutton(True, True, 10466)
            If Controller.Getcheckboxstate(True, 95) Then Controller.Switchbutton(True, True, 10467)
            If Controller.Getcheckboxstate(True, 96) Then Controller.Switchbutton(True, True, 10468)
            If Controller.Getcheckboxstate(True, 97) Then Controller.Switchbutton(True, True, 10469)
            If Controller.Getcheckboxstate(True, 98) Then Controller.Switchbutton(True, True, 10470)
            If Controller.Getcheckboxstate(True, 99) Then Controller.Switchbutton(True, True, 10471)
            If Controller.Getcheckboxstate(True, 100) Then Controller.Switchbutton(True, True, 10472)
            ' 101 + 10372 = 10473.
            If Controller.Getcheckboxstate(True, 101) Then Controller.Switchbutton(True, True, 10473)
            If Controller.Getcheckboxstate(True, 102) Then Controller.Switchbutton(True, True, 10474)
            If Controller.Getcheckboxstate(True, 103) Then Controller.Switchbutton(True, True, 10475)
            If Controller.Getcheckboxstate(True, 104) Then Controller.Switchbutton(True, True, 10476)
            If Controller.Getcheckboxstate(True, 105) Then Controller.Switchbutton(True, True, 10477)
            If Controller.Getcheckboxstate(True, 106) Then Controller.Switchbutton(True, True, 10478)
            If Controller.Getcheckboxstate(True, 107) Then Controller.Switchbutton(True, True, 10479)
            If Controller.Getcheckboxstate(True, 108) Then Controller.Switchbutton(True, True, 10480)
            If Controller.Getcheckboxstate(True, 109) Then Controller.Switchbutton(True, True, 10481)
            If Controller.Getcheckboxstate(True, 110) Then Controller.Switchbutton(True, True, 10482)
            If Controller.Getcheckboxstate(True, 111) Then Controller.Switchbutton(True, True, 10483)
            If Controller.Getcheckboxstate(True, 112) Then Controller.Switchbutton(True, True, 10484)
            If Controller.Getcheckboxstate(True, 113) Then Controller.Switchbutton(True, True, 10485)
            If Controller.Getcheckboxstate(True, 114) Then Controller.Switchbutton(True, True, 10486)
            If Controller.Getcheckboxstate(True, 115) Then Controller.Switchbutton(True, True, 10487)
            If Controller.Getcheckboxstate(True, 116) Then Controller.Switchbutton(True, True, 10488)
            If Controller.Getcheckboxstate(True, 117) Then Controller.Switchbutton(True, True, 10489)
            If Controller.Getcheckboxstate(True, 118) Then Controller.Switchbutton(True, True, 10490)
            If Controller.Getcheckboxstate(True, 119) Then Controller.Switchbutton(True, True, 10491)
            If Controller.Getcheckboxstate(True, 120) Then Controller.Switchbutton(True, True, 10492)
            If Controller.Getcheckboxstate(True, 121) Then Controller.Switchbutton(True, True, 10493)
            If Controller.Getcheckboxstate(True, 122) Then Controller.Switchbutton(True, True, 10494)
            If Controller.Getcheckboxstate(True, 123) Then Controller.Switchbutton(True, True, 10495)
            If Controller.Getcheckboxstate(True, 124) Then Controller.Switchbutton(True, True, 10496)
            If Controller.Getcheckboxstate(True, 125) Then Controller.Switchbutton(True, True, 10497)
            If Controller.Getcheckboxstate(True, 126) Then Controller.Switchbutton(True, True, 10498)
            If Controller.Getcheckboxstate(True, 127) Then Controller.Switchbutton(True, True, 10499)
            ' 128 + 10372 = 10500.
            If Controller.Getcheckboxstate(True, 128) Then Controller.Switchbutton(True, True, 10500)
            If Controller.Getcheckboxstate(True, 129) Then Controller.Switchbutton(True, True, 10501)
            If Controller.Getcheckboxstate(True, 130) Then Controller.Switchbutton(True, True, 10502)
            If Controller.Getcheckboxstate(True, 131) Then Controller.Switchbutton(True, True, 10503)
            If Controller.Getcheckboxstate(True, 132) Then Controller.Switchbutton(True, True, 10504)
            If Controller.Getcheckboxstate(True, 133) Then Controller.Switchbutton(True, True, 10505)
            If Controller.Getcheckboxstate(True, 134) Then Controller.Switchbutton(True, True, 10506)
            If Controller.Getcheckboxstate(True, 135) Then Controller.Switchbutton(True, True, 10507)
            If Controller.Getcheckboxstate(True, 136) Then Controller.Switchbutton(True, True, 10508)
            If Controller.Getcheckboxstate(True, 137) Then Controller.Switchbutton(True, True, 10509)
            ' 138 gives 10510. Button 10511, next, starts the run from checkbox 243, so 10463 to
            ' 10654 continues across four checkbox ranges of 48 each (192 codes).
            If Controller.Getcheckboxstate(True, 138) Then Controller.Switchbutton(True, True, 10510)

            ' Checkboxes 243 to 290 map to 10511 to 10558, i.e. checkbox + 10268 (243 + 10268 =
            ' 10511).
            If Controller.Getcheckboxstate(True, 243) Then Controller.Switchbutton(True, True, 10511)
            ' 244 + 10268 = 10512. The run ends at 290 and 10558.
            If Controller.Getcheckboxstate(True, 244) Then Controller.Switchbutton(True, True, 10512)
            If Controller.Getcheckboxstate(True, 245) Then Controller.Switchbutton(True, True, 10513)
            If Controller.Getcheckboxstate(True, 246) Then Controller.Switchbutton(True, True, 10514)
            If Controller.Getcheckboxstate(True, 247) Then Controller.Switchbutton(True, True, 10515)
            If Controller.Getcheckboxstate(True, 248) Then Controller.Switchbutton(True, True, 10516)
            If Controller.Getcheckboxstate(True, 249) Then Controller.Switchbutton(True, True, 10517)
            If Controller.Getcheckboxstate(True, 250) Then Controller.Switchbutton(True, True, 10518)
            If Controller.Getcheckboxstate(True, 251) Then Controller.Switchbutton(True, True, 10519)
            If Controller.Getcheckboxstate(True, 252) Then Controller.Switchbutton(True, True, 10520)
            If Controller.Getcheckboxstate(True, 253) Then Controller.Switchbutton(True, True, 10521)
            If Controller.Getcheckboxstate(True, 254) Then Controller.Switchbutton(True, True, 10522)
            If Controller.Getcheckboxstate(True, 255) Then Controller.Switchbutton(True, True, 10523)
            If Controller.Getcheckboxstate(True, 256) Then Controller.Switchbutton(True, True, 10524)
            If Controller.Getcheckboxstate(True, 257) Then Controller.Switchbutton(True, True, 10525)
            If Controller.Getcheckboxstate(True, 258) Then Controller.Switchbutton(True, True, 10526)
            ' 259 + 10268 = 10527.
            If Controller.Getcheckboxstate(True, 259) Then Controller.Switchbutton(True, True, 10527)
            If Controller.Getcheckboxstate(True, 260) Then Controller.Switchbutton(True, True, 10528)
            If Controller.Getcheckboxstate(True, 261) Then Controller.Switchbutton(True, True, 10529)
            If Controller.Getcheckboxstate(True, 262) Then Controller.Switchbutton(True, True, 10530)
            If Controller.Getcheckboxstate(True, 263) Then Controller.Switchbutton(True, True, 10531)
            If Controller.Getcheckboxstate(True, 264) Then Controller.Switchbutton(True, True, 10532)
            If Controller.Getcheckboxstate(True, 265) Then Controller.Switchbutton(True, True, 10533)
            If Controller.Getcheckboxstate(True, 266) Then Controller.Switchbutton(True, True, 10534)
            If Controller.Getcheckboxstate(True, 267) Then Controller.Switchbutton(True, True, 10535)
            If Controller.Getcheckboxstate(True, 268) Then Controller.Switchbutton(True, True, 10536)
            If Controller.Getcheckboxstate(True, 269) Then Controller.Switchbutton(True, True, 10537)
            If Controller.Getcheckboxstate(True, 270) Then Controller.Switchbutton(True, True, 10538)
            If Controller.Getcheckboxstate(True, 271) Then Controller.Switchbutton(True, True, 10539)
            If Controller.Getcheckboxstate(True, 272) Then Controller.Switchbutton(True, True, 10540)
            If Controller.Getcheckboxstate(True, 273) Then Controller.Switchbutton(True, True, 10541)
            If Controller.Getcheckboxstate(True, 274) Then Controller.Switchbutton(True, True, 10542)
            If Controller.Getcheckboxstate(True, 275) Then Controller.Switchbutton(True, True, 10543)
            If Controller.Getcheckboxstate(True, 276) Then Controller.Switchbutton(True, True, 10544)
            If Controller.Getcheckboxstate(True, 277) Then Controller.Switchbutton(True, True, 10545)
            If Controller.Getcheckboxstate(True, 278) Then Controller.Switchbutton(True, True, 10546)
            ' 279 + 10268 = 10547.
            If Controller.Getcheckboxstate(True, 279) Then Controller.Switchbutton(True, True, 10547)
            If Controller.Getcheckboxstate(True, 280) Then Controller.Switchbutton(True, True, 10548)
            If Controller.Getcheckboxstate(True, 281) Then Controller.Switchbutton(True, True, 10549)
            If Controller.Getcheckboxstate(True, 282) Then Controller.Switchbutton(True, True, 10550)
            If Controller.Getcheckboxstate(True, 283) Then Controller.Switchbutton(True, True, 10551)
            If Controller.Getcheckboxstate(True, 284) Then Controller.Switchbutton(True, True, 10552)
            If Controller.Getcheckboxstate(True, 285) Then Controller.Switchbutton(True, True, 10553)
            If Controller.Getcheckboxstate(True, 286) Then Controller.Switchbutton(True, True, 10554)
            If Controller.Getcheckboxstate(True, 287) Then Controller.Switchbutton(True, True, 10555)
            If Controller.Getcheckboxstate(True, 288) Then Controller.Switchbutton(True, True, 10556)
            If Controller.Getcheckboxstate(True, 289) Then Controller.Switchbutton(True, True, 10557)
            ' 290 + 10268 = 10558. Checkbox 291 is not paired with 10559 but with 10607 in the
            ' last run below.
            If Controller.Getcheckboxstate(True, 290) Then Controller.Switchbutton(True, True, 10558)

            ' Checkboxes 150 to 197 map to 10559 to 10606, i.e. checkbox + 10409 (150 + 10409 =
            ' 10559).
            If Controller.Getcheckboxstate(True, 150) Then Controller.Switchbutton(True, True, 10559)
            ' 151 + 10409 = 10560. Checkbox 150 starts this run, and 149, one lower, has no line
            ' in this list.
            If Controller.Getcheckboxstate(True, 151) Then Controller.Switchbutton(True, True, 10560)
            If Controller.Getcheckboxstate(True, 152) Then Controller.Switchbutton(True, True, 10561)
            If Controller.Getcheckboxstate(True, 153) Then Controller.Switchbutton(True, True, 10562)
            If Controller.Getcheckboxstate(True, 154) Then Controller.Switchbutton(True, True, 10563)
            If Controller.Getcheckboxstate(True, 155) Then Controller.Switchbutton(True, True, 10564)
            If Controller.Getcheckboxstate(True, 156) Then Controller.Switchbutton(True, True, 10565)
            If Controller.Getcheckboxstate(True, 157) Then Controller.Switchbutton(True, True, 10566)
            If Controller.Getcheckboxstate(True, 158) Then Controller.Switchbutton(True, True, 10567)
            If Controller.Getcheckboxstate(True, 159) Then Controller.Switchbutton(True, True, 10568)
            If Controller.Getcheckboxstate(True, 160) Then Controller.Switchbutton(True, True, 10569)
            If Controller.Getcheckboxstate(True, 161) Then Controller.Switchbutton(True, True, 10570)
            If Controller.Getcheckboxstate(True, 162) Then Controller.Switchbutton(True, True, 10571)
            If Controller.Getcheckboxstate(True, 163) Then Controller.Switchbutton(True, True, 10572)
            If Controller.Getcheckboxstate(True, 164) Then Controller.Switchbutton(True, True, 10573)
            ' 165 + 10409 = 10574.
            If Controller.Getcheckboxstate(True, 165) Then Controller.Switchbutton(True, True, 10574)
            If Controller.Getcheckboxstate(True, 166) Then Controller.Switchbutton(True, True, 10575)
            If Controller.Getcheckboxstate(True, 167) Then Controller.Switchbutton(True, True, 10576)
            If Controller.Getcheckboxstate(True, 168) Then Controller.Switchbutton(True, True, 10577)
            If Controller.Getcheckboxstate(True, 169) Then Controller.Switchbutton(True, True, 10578)
            If Controller.Getcheckboxstate(True, 170) Then Controller.Switchbutton(True, True, 10579)
            If Controller.Getcheckboxstate(True, 171) Then Controller.Switchbutton(True, True, 10580)
            If Controller.Getcheckboxstate(True, 172) Then Controller.Switchbutton(True, True, 10581)
            If Controller.Getcheckboxstate(True, 173) Then Controller.Switchbutton(True, True, 10582)
            If Controller.Getcheckboxstate(True, 174) Then Controller.Switchbutton(True, True, 10583)
            If Controller.Getcheckboxstate(True, 175) Then Controller.Switchbutton(True, True, 10584)
            If Controller.Getcheckboxstate(True, 176) Then Controller.Switchbutton(True, True, 10585)
            If Controller.Getcheckboxstate(True, 177) Then Controller.Switchbutton(True, True, 10586)
            If Controller.Getcheckboxstate(True, 178) Then Controller.Switchbutton(True, True, 10587)
            If Controller.Getcheckboxstate(True, 179) Then Controller.Switchbutton(True, True, 10588)
            If Controller.Getcheckboxstate(True, 180) Then Controller.Switchbutton(True, True, 10589)
            ' 181 + 10409 = 10590.
            If Controller.Getcheckboxstate(True, 181) Then Controller.Switchbutton(True, True, 10590)
            If Controller.Getcheckboxstate(True, 182) Then Controller.Switchbutton(True, True, 10591)
            If Controller.Getcheckboxstate(True, 183) Then Controller.Switchbutton(True, True, 10592)
            If Controller.Getcheckboxstate(True, 184) Then Controller.Switchbutton(True, True, 10593)
            If Controller.Getcheckboxstate(True, 185) Then Controller.Switchbutton(True, True, 10594)
            If Controller.Getcheckboxstate(True, 186) Then Controller.Switchbutton(True, True, 10595)
            If Controller.Getcheckboxstate(True, 187) Then Controller.Switchbutton(True, True, 10596)
            If Controller.Getcheckboxstate(True, 188) Then Controller.Switchbutton(True, True, 10597)
            If Controller.Getcheckboxstate(True, 189) Then Controller.Switchbutton(True, True, 10598)
            If Controller.Getcheckboxstate(True, 190) Then Controller.Switchbutton(True, True, 10599)
            If Controller.Getcheckboxstate(True, 191) Then Controller.Switchbutton(True, True, 10600)
            If Controller.Getcheckboxstate(True, 192) Then Controller.Switchbutton(True, True, 10601)
            If Controller.Getcheckboxstate(True, 193) Then Controller.Switchbutton(True, True, 10602)
            If Controller.Getcheckboxstate(True, 194) Then Controller.Switchbutton(True, True, 10603)
            If Controller.Getcheckboxstate(True, 195) Then Controller.Switchbutton(True, True, 10604)
            If Controller.Getcheckboxstate(True, 196) Then Controller.Switchbutton(True, True, 10605)
            ' 197 + 10409 = 10606, the end of this run. Checkboxes 198 to 200 have no line here.
            If Controller.Getcheckboxstate(True, 197) Then Controller.Switchbutton(True, True, 10606)
            ' Checkboxes 291 to 338 map to 10607 to 10654, i.e. checkbox + 10316. Together with
            ' the two runs above, this gives one unbroken button run, 10511 to 10654, drawn from
            ' three checkbox ranges.
            If Controller.Getcheckboxstate(True, 291) Then Controller.Switchbutton(True, True, 10607)
            ' 292 + 10316 = 10608.
            If Controller.Getcheckboxstate(True, 292) Then Controller.Switchbutton(True, True, 10608)
            If Controller.Getcheckboxstate(True, 293) Then Controller.Switchbutton(True, True, 10609)
            If Controller.Getcheckboxstate(True, 294) Then Controller.Switchbutton(True, True, 10610)
            If Controller.Getcheckboxstate(True, 295) Then Controller.Switchbutton(True, True, 10611)
            If Controller.Getcheckboxstate(True, 296) Then Controller.Switchbutton(True, True, 10612)
            If Controller.Getcheckboxstate(True, 297) Then Controller.Switchbutton(True, True, 10613)
            If Controller.Getcheckboxstate(True, 298) Then Controller.Switchbutton(True, True, 10614)
            If Controller.Getcheckboxstate(True, 299) Then Controller.Switchbutton(True, True, 10615)
            If Controller.Getcheckboxstate(True, 300) Then Controller.Switchbutton(True, True, 10616)
            If Controller.Getcheckboxstate(True, 301) Then Controller.Switchbutton(True, True, 10617)
            If Controller.Getcheckboxstate(True, 302) Then Controller.Switchbutton(True, True, 10618)
            If Controller.Getcheckboxstate(True, 303) Then Controller.Switchbutton(True, True, 10619)
            If Controller.Getcheckboxstate(True, 304) Then Controller.Switchbutton(True, True, 10620)
            ' 305 + 10316 = 10621.
            If Controller.Getcheckboxstate(True, 305) Then Controller.Switchbutton(True, True, 10621)
            If Controller.Getcheckboxstate(True, 306) Then Controller.Switchbutton(True, True, 10622)
            If Controller.Getcheckboxstate(True, 307) Then Controller.Switchbutton(True, True, 10623)
            If Controller.Getcheckboxstate(True, 308) Then Controller.Switchbutton(True, True, 10624)
            If Controller.Getcheckboxstate(True, 309) Then Controller.Switchbutton(True, True, 10625)
            If Controller.Getcheckboxstate(True, 310) Then Controller.Switchbutton(True, True, 10626)
            If Controller.Getcheckboxstate(True, 311) Then Controller.Switchbutton(True, True, 10627)
            If Controller.Getcheckboxstate(True, 312) Then Controller.Switchbutton(True, True, 10628)
            If Controller.Getcheckboxstate(True, 313) Then Controller.Switchbutton(True, True, 10629)
            If Controller.Getcheckboxstate(True, 314) Then Controller.Switchbutton(True, True, 10630)
            If Controller.Getcheckboxstate(True, 315) Then Controller.Switchbutton(True, True, 10631)
            If Controller.Getcheckboxstate(True, 316) Then Controller.Switchbutton(True, True, 10632)
            If Controller.Getcheckboxstate(True, 317) Then Controller.Switchbutton(True, True, 10633)
            If Controller.Getcheckboxstate(True, 318) Then Controller.Switchbutton(True, True, 10634)
            If Controller.Getcheckboxstate(True, 319) Then Controller.Switchbutton(True, True, 10635)
            If Controller.Getcheckboxstate(True, 320) Then Controller.Switchbutton(True, True, 10636)
            If Controller.Getcheckboxstate(True, 321) Then Controller.Switchbutton(True, True, 10637)
            If Controller.Getcheckboxstate(True, 322) Then Controller.Switchbutton(True, True, 10638)
            If Controller.Getcheckboxstate(True, 323) Then Controller.Switchbutton(True, True, 10639)
            If Controller.Getcheckboxstate(True, 324) Then Controller.Switchbutton(True, True, 10640)
            ' 325 + 10316 = 10641.
            If Controller.Getcheckboxstate(True, 325) Then Controller.Switchbutton(True, True, 10641)
            If Controller.Getcheckboxstate(True, 326) Then Controller.Switchbutton(True, True, 10642)
            If Controller.Getcheckboxstate(True, 327) Then Controller.Switchbutton(True, True, 10643)
            If Controller.Getcheckboxstate(True, 328) Then Controller.Switchbutton(True, True, 10644)
            If Controller.Getcheckboxstate(True, 329) Then Controller.Switchbutton(True, True, 10645)
            If Controller.Getcheckboxstate(True, 330) Then Controller.Switchbutton(True, True, 10646)
            If Controller.Getcheckboxstate(True, 331) Then Controller.Switchbutton(True, True, 10647)
            If Controller.Getcheckboxstate(True, 332) Then Controller.Switchbutton(True, True, 10648)
            If Controller.Getcheckboxstate(True, 333) Then Controller.Switchbutton(True, True, 10649)
            If Controller.Getcheckboxstate(True, 334) Then Controller.Switchbutton(True, True, 10650)
            If Controller.Getcheckboxstate(True, 335) Then Controller.Switchbutton(True, True, 10651)
            If Controller.Getcheckboxstate(True, 336) Then Controller.Switchbutton(True, True, 10652)
            If Controller.Getcheckboxstate(True, 337) Then Controller.Switchbutton(True, True, 10653)
            ' 338 + 10316 = 10654, the last code in the unbroken run. Checkbox 339 has no line
            ' here, and 340 was paired earlier with 10340.
            If Controller.Getcheckboxstate(True, 338) Then Controller.Switchbutton(True, True, 10654)


            ' Every restore below reuses s, and each one overwrites it with a fresh Readkey result
            ' before testing it.
            Dim s As String

            'restore variables from previous session
            '-------------------------------------------Restore checkbox status-----------------------------------------------
            s = Controller.Readkey("UserCheckboxes", "20330", "False")
            ' Only the exact stored text "True" restores a box. The default "False" for a missing
            ' key, and any other text, leave it as it is, so a box saved as unchecked is not
            ' cleared here. In every pair the button code is the checkbox number minus 10000, e.g.
            ' 20330 gives 10330. The checkbox is set before its button is switched.
            If s = "True" Then
                ' For key 20330 stored as "True", box 20330 is set and button 10330 switched. No
                ' button code switched in this restore block appears in the checkbox list above,
                ' so this method switches each of these buttons at most once per load.
                Controller.Setcheckboxstate(True, True, 20330)
                Controller.Switchbutton(True, True, 10330)
            End If
            ' Keys 20330 to 20334 are read one after another, then the reads jump to 20345. Keys
            ' 20335 to 20344 are not read from UserCheckboxes in this method.
            s = Controller.Readkey("UserCheckboxes", "20331", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20331)
                Controller.Switchbutton(True, True, 10331)
            End If
            s = Controller.Readkey("UserCheckboxes", "20332", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20332)
                Controller.Switchbutton(True, True, 10332)
            End If
            s = Controller.Readkey("UserCheckboxes", "20333", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20333)
                Controller.Switchbutton(True, True, 10333)
            End If
            s = Controller.Readkey("UserCheckboxes", "20334", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20334)
                Controller.Switchbutton(True, True, 10334)
            End If
            ' 20345 and its button 10345 fill a gap that the checkbox list leaves between 10344
            ' and 10348. 20346 and 20347 fill the rest of it.
            s = Controller.Readkey("UserCheckboxes", "20345", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20345)
                Controller.Switchbutton(True, True, 10345)
            End If
            s = Controller.Readkey("UserCheckboxes", "20346", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20346)
                Controller.Switchbutton(True, True, 10346)
            End If
            ' Checkbox 20347 is the other gate for the calibration restore below. Moving or
            ' dropping this restore changes whether the saved calibration comes back.
            s = Controller.Readkey("UserCheckboxes", "20347", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20347)
                ' Button 10347 is switched right after box 20347 is set, before 20700 or any later
                ' box is read.
                Controller.Switchbutton(True, True, 10347)
            End If
            s = Controller.Readkey("UserCheckboxes", "20700", "False")
            ' Checkbox 20700 is restored without switching any button, unlike its neighbours. Its
            ' state is one of the two gates for the tool-setter calibration restore further down,
            ' so this read has to stay before that check.
            If s = "True" Then Controller.Setcheckboxstate(True, True, 20700)
            s = Controller.Readkey("UserCheckboxes", "20677", "False")
            ' Checkboxes 20677 to 20687 and 20702 pair with buttons 10677 to 10687 and 10702,
            ' following the same minus-10000 rule.
            If s = "True" Then
                ' Under Option Compare Binary, the language default, a stored "true" in lower case
                ' does not equal "True", so box 20677 would be left as it is.
                Controller.Setcheckboxstate(True, True, 20677)
                Controller.Switchbutton(True, True, 10677)
            End If
            s = Controller.Readkey("UserCheckboxes", "20678", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20678)
                Controller.Switchbutton(True, True, 10678)
            End If
            s = Controller.Readkey("UserCheckboxes", "20679", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20679)
                Controller.Switchbutton(True, True, 10679)
            End If
            s = Controller.Readkey("UserCheckboxes", "20680", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20680)
                Controller.Switchbutton(True, True, 10680)
            End If
            s = Controller.Readkey("UserCheckboxes", "20681", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20681)
                Controller.Switchbutton(True, True, 10681)
            End If
            s = Controller.Readkey("UserCheckboxes", "20682", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20682)
                Controller.Switchbutton(True, True, 10682)
            End If
            s = Controller.Readkey("UserCheckboxes", "20683", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20683)
                Controller.Switchbutton(True, True, 10683)
            End If
            s = Controller.Readkey("UserCheckboxes", "20684", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20684)
                Controller.Switchbutton(True, True, 10684)
            End If
            s = Controller.Readkey("UserCheckboxes", "20685", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20685)
                Controller.Switchbutton(True, True, 10685)
            End If
            s = Controller.Readkey("UserCheckboxes", "20686", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20686)
                Controller.Switchbutton(True, True, 10686)
            End If
            s = Controller.Readkey("UserCheckboxes", "20687", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20687)
                Controller.Switchbutton(True, True, 10687)
            End If
            ' 20702 sits apart from the 20677 to 20687 run but follows the same pairing: box
            ' first, then button 10702.
            s = Controller.Readkey("UserCheckboxes", "20702", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20702)
                Controller.Switchbutton(True, True, 10702)
            End If

            '-----------------------------------------Restored user input fields------------------------------------------------------

            s = Controller.Readkey("UserTextFields", "20300", "0")
            ' Readkey returns "0" when the key is missing, so the empty branch runs only for a
            ' value stored as empty text. Either way the field ends non-empty. UserTextFields and
            ' UserCheckboxes are separate sections, so text field 20330 and checkbox 20330 never
            ' share a stored value.
            If s = "" Then
                ' Every Setfieldtext here is followed by Validatefield on the same field number
                ' and flag. Keep the two together when adding a field, or the text is written
                ' without being validated.
                Controller.Setfieldtext(True, "0", 20300)
                ' Example: key 20300 stored as an empty string gives "0". A missing key makes
                ' Readkey return "0", and the else branch writes that same "0". A stored "3.5"
                ' gives "3.5".
                Controller.Validatefield(True, 20300)
            Else
                ' The stored text is written exactly as read. This method does no parsing or range
                ' check on it.
                Controller.Setfieldtext(True, s, 20300)
                Controller.Validatefield(True, 20300)
            End If

            ' Field 20301 follows the 20300 block line for line, and only the field number
            ' changes. Five places carry it: the Readkey key, both Setfieldtext calls and both
            ' Validatefield calls, so a copied block needs all five changed together.
            s = Controller.Readkey("UserTextFields", "20301", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20301)
                Controller.Validatefield(True, 20301)
            Else
                Controller.Setfieldtext(True, s, 20301)
                Controller.Validatefield(True, 20301)
            End If

            s = Controller.Readkey("UserTextFields", "20302", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20302)
                Controller.Validatefield(True, 20302)
            Else
                Controller.Setfieldtext(True, s, 20302)
                Controller.Validatefield(True, 20302)
            End If

            s = Controller.Readkey("UserTextFields", "20303", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20303)
                Controller.Validatefield(True, 20303)
            Else
                Controller.Setfieldtext(True, s, 20303)
                Controller.Validatefield(True, 20303)
            End If

            s = Controller.Readkey("UserTextFields", "20304", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20304)
                Controller.Validatefield(True, 20304)
            Else
                Controller.Setfieldtext(True, s, 20304)
                Controller.Validatefield(True, 20304)
            End If

            ' Fields 20300 to 20325 form one run of 26 blocks of the same shape, all under
            ' UserTextFields with default "0".
            s = Controller.Readkey("UserTextFields", "20305", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20305)
                Controller.Validatefield(True, 20305)
            Else
                Controller.Setfieldtext(True, s, 20305)
                Controller.Validatefield(True, 20305)
            End If
            s = Controller.Readkey("UserTextFields", "20306", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20306)
                Controller.Validatefield(True, 20306)
            Else
                Controller.Setfieldtext(True, s, 20306)
                Controller.Validatefield(True, 20306)
            End If
            s = Controller.Readkey("UserTextFields", "20307", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20307)
                Controller.Validatefield(True, 20307)
            Else
                Controller.Setfieldtext(True, s, 20307)
                Controller.Validatefield(True, 20307)
            End If
            s = Controller.Readkey("UserTextFields", "20308", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20308)
                Controller.Validatefield(True, 20308)
            Else
                Controller.Setfieldtext(True, s, 20308)
                Controller.Validatefield(True, 20308)
            End If
            s = Controller.Readkey("UserTextFields", "20309", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20309)
                Controller.Validatefield(True, 20309)
            Else
                Controller.Setfieldtext(True, s, 20309)
                Controller.Validatefield(True, 20309)
            End If

            ' Every Setfieldtext and Validatefield in these text-field blocks passes True as its
            ' first argument. Only 913 and 2027 further down pass False.
            s = Controller.Readkey("UserTextFields", "20310", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20310)
                Controller.Validatefield(True, 20310)
            Else
                Controller.Setfieldtext(True, s, 20310)
                Controller.Validatefield(True, 20310)
            End If
            s = Controller.Readkey("UserTextFields", "20311", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20311)
                Controller.Validatefield(True, 20311)
            Else
                Controller.Setfieldtext(True, s, 20311)
                Controller.Validatefield(True, 20311)
            End If
            s = Controller.Readkey("UserTextFields", "20312", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20312)
                Controller.Validatefield(True, 20312)
            Else
                Controller.Setfieldtext(True, s, 20312)
                Controller.Validatefield(True, 20312)
            End If

            s = Controller.Readkey("UserTextFields", "20313", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20313)
                Controller.Validatefield(True, 20313)
            Else
                Controller.Setfieldtext(True, s, 20313)
                Controller.Validatefield(True, 20313)
            End If
            s = Controller.Readkey("UserTextFields", "20314", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20314)
                Controller.Validatefield(True, 20314)
            Else
                Controller.Setfieldtext(True, s, 20314)
                Controller.Validatefield(True, 20314)
            End If

            s = Controller.Readkey("UserTextFields", "20315", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20315)
                Controller.Validatefield(True, 20315)
            Else
                Controller.Setfieldtext(True, s, 20315)
                Controller.Validatefield(True, 20315)
            End If
            s = Controller.Readkey("UserTextFields", "20316", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20316)
                Controller.Validatefield(True, 20316)
            Else
                Controller.Setfieldtext(True, s, 20316)
                Controller.Validatefield(True, 20316)
            End If
            s = Controller.Readkey("UserTextFields", "20317", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20317)
                Controller.Validatefield(True, 20317)
            Else
                Controller.Setfieldtext(True, s, 20317)
                Controller.Validatefield(True, 20317)
            End If
            s = Controller.Readkey("UserTextFields", "20318", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20318)
                Controller.Validatefield(True, 20318)
            Else
                Controller.Setfieldtext(True, s, 20318)
                Controller.Validatefield(True, 20318)
            End If
            s = Controller.Readkey("UserTextFields", "20319", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20319)
                Controller.Validatefield(True, 20319)
            Else
                Controller.Setfieldtext(True, s, 20319)
                Controller.Validatefield(True, 20319)
            End If
            s = Controller.Readkey("UserTextFields", "20320", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20320)
                Controller.Validatefield(True, 20320)
            Else
                Controller.Setfieldtext(True, s, 20320)
                Controller.Validatefield(True, 20320)
            End If
            s = Controller.Readkey("UserTextFields", "20321", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20321)
                Controller.Validatefield(True, 20321)
            Else
                Controller.Setfieldtext(True, s, 20321)
                Controller.Validatefield(True, 20321)
            End If
            s = Controller.Readkey("UserTextFields", "20322", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20322)
                Controller.Validatefield(True, 20322)
            Else
                Controller.Setfieldtext(True, s, 20322)
                Controller.Validatefield(True, 20322)
            End If
            s = Controller.Readkey("UserTextFields", "20323", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20323)
                Controller.Validatefield(True, 20323)
            Else
                Controller.Setfieldtext(True, s, 20323)
                Controller.Validatefield(True, 20323)
            End If
            s = Controller.Readkey("UserTextFields", "20324", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20324)
                Controller.Validatefield(True, 20324)
            Else
                Controller.Setfieldtext(True, s, 20324)
                Controller.Validatefield(True, 20324)
            End If
            s = Controller.Readkey("UserTextFields", "20325", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20325)
                Controller.Validatefield(True, 20325)
            Else
                Controller.Setfieldtext(True, s, 20325)
                Controller.Validatefield(True, 20325)
            End If
            'grab the preset field value
            s = Controller.Readkey("UserTextFields", "20328", "0")
            ' Fields 20326 and 20327 are left out of this run. The first is reset and the second
            ' restored under the gate further down.
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20328)
                Controller.Validatefield(True, 20328)
            Else
                Controller.Setfieldtext(True, s, 20328)
                Controller.Validatefield(True, 20328)
            End If
            ' 20329 keeps the same default and branch pair as 20328 just above.
            s = Controller.Readkey("UserTextFields", "20329", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20329)
                Controller.Validatefield(True, 20329)
            Else
                Controller.Setfieldtext(True, s, 20329)
                Controller.Validatefield(True, 20329)
            End If
            ' Text fields 20330 to 20339 use the same numbers as checkbox keys above, but they
            ' live under UserTextFields, so the values are kept apart.
            s = Controller.Readkey("UserTextFields", "20330", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20330)
                Controller.Validatefield(True, 20330)
            Else
                Controller.Setfieldtext(True, s, 20330)
                Controller.Validatefield(True, 20330)
            End If
            s = Controller.Readkey("UserTextFields", "20331", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20331)
                Controller.Validatefield(True, 20331)
            Else
                Controller.Setfieldtext(True, s, 20331)
                Controller.Validatefield(True, 20331)
            End If
            s = Controller.Readkey("UserTextFields", "20332", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20332)
                Controller.Validatefield(True, 20332)
            Else
                Controller.Setfieldtext(True, s, 20332)
                Controller.Validatefield(True, 20332)
            End If
            s = Controller.Readkey("UserTextFields", "20333", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20333)
                Controller.Validatefield(True, 20333)
            Else
                Controller.Setfieldtext(True, s, 20333)
                Controller.Validatefield(True, 20333)
            End If
            s = Controller.Readkey("UserTextFields", "20334", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20334)
                Controller.Validatefield(True, 20334)
            Else
                Controller.Setfieldtext(True, s, 20334)
                Controller.Validatefield(True, 20334)
            End If
            s = Controller.Readkey("UserTextFields", "20335", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20335)
                Controller.Validatefield(True, 20335)
            Else
                Controller.Setfieldtext(True, s, 20335)
                Controller.Validatefield(True, 20335)
            End If
            s = Controller.Readkey("UserTextFields", "20336", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20336)
                Controller.Validatefield(True, 20336)
            Else
                Controller.Setfieldtext(True, s, 20336)
                Controller.Validatefield(True, 20336)
            End If
            s = Controller.Readkey("UserTextFields", "20337", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20337)
                Controller.Validatefield(True, 20337)
            Else
                Controller.Setfieldtext(True, s, 20337)
                Controller.Validatefield(True, 20337)
            End If
            s = Controller.Readkey("UserTextFields", "20338", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20338)
                Controller.Validatefield(True, 20338)
            Else
                Controller.Setfieldtext(True, s, 20338)
                Controller.Validatefield(True, 20338)
            End If
            ' 20339 ends this run. The next UserTextFields key read is 20326, after the jog
            ' increments and speeds.
            s = Controller.Readkey("UserTextFields", "20339", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20339)
                Controller.Validatefield(True, 20339)
            Else
                Controller.Setfieldtext(True, s, 20339)
                Controller.Validatefield(True, 20339)
            End If
            '-----------------jog increments----------------
            s = Controller.Readkey("2022_Jog_Speeds", "913", "0")
            ' Jog increment 913 gets "10" only when the stored value is an empty string. A missing
            ' key comes back as the default "0", and 0 is written as is. These two increment
            ' fields pass False as the first argument, while the jog speeds below pass True, so
            ' copy each field's flag along with its number.
            If s = "" Then
                Controller.Setfieldtext(False, "10", 913)
                Controller.Validatefield(False, 913)
            Else
                ' A stored "0.5" is written to field 913 unchanged, and the "10" fallback is not
                ' used for it.
                Controller.Setfieldtext(False, s, 913)
                Controller.Validatefield(False, 913)
            End If
            ' Key 2027 sits in the same section as 913 and has the same "0" default, so with
            ' neither key stored both increment fields get 0.
            s = Controller.Readkey("2022_Jog_Speeds", "2027", "0")
            If s = "" Then
                ' Field 2027 gets "0.001" only for a stored empty value. A missing key writes 0,
                ' the same as for 913.
                Controller.Setfieldtext(False, "0.001", 2027)
                Controller.Validatefield(False, 2027)
            Else
                ' A stored "0.01" goes to field 2027 unchanged, with the False flag that 913 also
                ' uses.
                Controller.Setfieldtext(False, s, 2027)
                Controller.Validatefield(False, 2027)
            End If

            '------------jog speeds---------------------
            s = Controller.Readkey("2022_Jog_Speeds", "867", "0")  'own registry key to avoid conflict with Standard Mill
            ' Speed 867 falls back to "100" and 869 to "10000", but only for a stored empty value.
            ' A missing key yields "0" from Readkey and that is written. Increments and speeds
            ' share the "2022_Jog_Speeds" section, keyed by field number.
            If s = "" Then
                ' For field 867 a stored empty string is the only input that yields "100". A
                ' stored "250" writes "250".
                Controller.Setfieldtext(True, "100", 867)
                Controller.Validatefield(True, 867)
            Else
                Controller.Setfieldtext(True, s, 867)
                Controller.Validatefield(True, 867)
            End If
            ' Field 869 follows 867's pattern, with "10000" as its fallback for an empty string.
            s = Controller.Readkey("2022_Jog_Speeds", "869", "0")
            If s = "" Then
                Controller.Setfieldtext(True, "10000", 869)
                Controller.Validatefield(True, 869)
            Else
                Controller.Setfieldtext(True, s, 869)
                Controller.Validatefield(True, 869)
            End If

            '------reset user field 20326 to 0
            s = Controller.Readkey("UserTextFields", "20326", "0")
            ' Field 20326 is always set to 0 at start, whatever is stored under its key.
            Controller.Setfieldtext(True, "0", 20326)
            ' Validatefield still runs on the fixed "0", matching every other field write in this
            ' method.
            Controller.Validatefield(True, 20326)
            '-------------------set the constant calibration value for tool setters for final probing checks and restores the probe length offset after plugin reloads-----
            s = Controller.Readkey("UserTextFields", "20327", "0")
            ' The saved tool-setter calibration comes back only when checkboxes 20347 and 20700
            ' are both checked. Both were restored from UserCheckboxes earlier in this block, so
            ' those restores must stay ahead of this test. If either box is clear, the field
            ' starts at 0 even when a value is stored.
            If Controller.Getcheckboxstate(True, 20347) And Controller.Getcheckboxstate(True, 20700) Then
                ' Readkey returns the default "0" for a missing key, and "0" is not empty. So with
                ' both boxes checked and no saved entry, this path still lights LED 700 and posts
                ' the restored message, with a calibration of 0.
                If s <> "" Then
                    ' Reaching this line needs both Getcheckboxstate calls to return True and s to
                    ' be non-empty, and the plain And calls both even when the first is False.
                    ' Example: with both boxes checked and "1.234" stored, 20327 gets "1.234".
                    ' With box 20700 clear and the same value stored, it gets "0".
                    Controller.Setfieldtext(True, s, 20327)
                    Controller.Validatefield(True, 20327)
                    ' LED 700 and the status message are set on this path only. The two other
                    ' paths write 0 and leave the LED and the message list untouched.
                    Controller.SetLED(True, 700)
                    Controller.AddStatusmessage("Tool Setter Calibration restored from previous session")
                Else
                    ' A stored empty value is replaced by 0 here, with no LED and no message, the
                    ' same as when the gate is closed.
                    Controller.Setfieldtext(True, "0", 20327)
                    Controller.Validatefield(True, 20327)
                End If
            Else
                ' With either gate box unchecked, the field is written as 0 whatever sits under
                ' key 20327. The stored key itself is not changed in this method.
                Controller.Setfieldtext(True, "0", 20327)
                Controller.Validatefield(True, 20327)

            End If

            '---------------turret movement-------------------------
            s = Controller.Readkey("UserCheckboxes", "20725", "False")
            ' The turret boxes 20725 to 20741 follow the checkbox rule above: the box is set
            ' first, then button 10725 to 10741. Only "True" restores.
            If s = "True" Then
                ' The turret run has 17 keys, 20725 to 20741. Each is read, compared and applied
                ' on its own, so one stored "True" restores that box alone.
                Controller.Setcheckboxstate(True, True, 20725)
                Controller.Switchbutton(True, True, 10725)
            End If
            s = Controller.Readkey("UserCheckboxes", "20726", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20726)
                Controller.Switchbutton(True, True, 10726)
            End If
            s = Controller.Readkey("UserCheckboxes", "20727", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20727)
                Controller.Switchbutton(True, True, 10727)
            End If
            s = Controller.Readkey("UserCheckboxes", "20728", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20728)
                Controller.Switchbutton(True, True, 10728)
            End If
            s = Controller.Readkey("UserCheckboxes", "20729", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20729)
                Controller.Switchbutton(True, True, 10729)
            End If
            s = Controller.Readkey("UserCheckboxes", "20730", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20730)
                Controller.Switchbutton(True, True, 10730)
            End If
            s = Controller.Readkey("UserCheckboxes", "20731", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20731)
                Controller.Switchbutton(True, True, 10731)
            End If
            s = Controller.Readkey("UserCheckboxes", "20732", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20732)
                Controller.Switchbutton(True, True, 10732)
            End If
            s = Controller.Readkey("UserCheckboxes", "20733", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20733)
                Controller.Switchbutton(True, True, 10733)
            End If
            s = Controller.Readkey("UserCheckboxes", "20734", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20734)
                Controller.Switchbutton(True, True, 10734)
            End If
            s = Controller.Readkey("UserCheckboxes", "20735", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20735)
                Controller.Switchbutton(True, True, 10735)
            End If
            s = Controller.Readkey("UserCheckboxes", "20736", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20736)
                Controller.Switchbutton(True, True, 10736)
            End If
            s = Controller.Readkey("UserCheckboxes", "20737", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20737)
                Controller.Switchbutton(True, True, 10737)
            End If
            s = Controller.Readkey("UserCheckboxes", "20738", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20738)
                Controller.Switchbutton(True, True, 10738)
            End If
            s = Controller.Readkey("UserCheckboxes", "20739", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20739)
                Controller.Switchbutton(True, True, 10739)
            End If
            s = Controller.Readkey("UserCheckboxes", "20740", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20740)
                Controller.Switchbutton(True, True, 10740)
            End If
            ' 20741 is the last turret key. The global text fields follow.
            s = Controller.Readkey("UserCheckboxes", "20741", "False")
            If s = "True" Then
                Controller.Setcheckboxstate(True, True, 20741)
                Controller.Switchbutton(True, True, 10741)
            End If

            '-------------------------global user fields preserved for use in other user buttons
            s = Controller.Readkey("UserTextFields", "20340", "0")             '#20340
            ' The global fields restored are 20340 to 20356, then 20370, 20371, 20374 and 20375.
            ' This method leaves any other field number untouched.
            If s = "" Then
                ' These global fields are restored after the gated calibration and the turret
                ' boxes, so their values are in place before Probe_Data() runs at the end.
                Controller.Setfieldtext(True, "0", 20340)
                Controller.Validatefield(True, 20340)
            Else
                Controller.Setfieldtext(True, s, 20340)
                Controller.Validatefield(True, 20340)
            End If
            '-----------A
            s = Controller.Readkey("UserTextFields", "20341", "0")             '#20341
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20341)
                Controller.Validatefield(True, 20341)
            Else
                Controller.Setfieldtext(True, s, 20341)
                Controller.Validatefield(True, 20341)
            End If
            '------------B
            s = Controller.Readkey("UserTextFields", "20342", "0")             '#20342
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20342)
                Controller.Validatefield(True, 20342)
            Else
                Controller.Setfieldtext(True, s, 20342)
                Controller.Validatefield(True, 20342)
            End If
            '---------------C
            s = Controller.Readkey("UserTextFields", "20343", "0")             '#20343
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20343)
                Controller.Validatefield(True, 20343)
            Else
                Controller.Setfieldtext(True, s, 20343)
                Controller.Validatefield(True, 20343)
            End If
            '-----------------------x_clearance
            s = Controller.Readkey("UserTextFields", "20344", "0")             '#20344
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20344)
                Controller.Validatefield(True, 20344)
            Else
                Controller.Setfieldtext(True, s, 20344)
                Controller.Validatefield(True, 20344)
            End If
            '---------------------------------y_clearance
            s = Controller.Readkey("UserTextFields", "20345", "0")             '#20345
            ' Text field 20345 is distinct from checkbox 20345 restored earlier, because the two
            ' use separate sections.
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20345)
                Controller.Validatefield(True, 20345)
            Else
                Controller.Setfieldtext(True, s, 20345)
                Controller.Validatefield(True, 20345)
            End If
            '-----------------z_clearance
            s = Controller.Readkey("UserTextFields", "20346", "0")             '#20346
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20346)
                Controller.Validatefield(True, 20346)
            Else
                Controller.Setfieldtext(True, s, 20346)
                Controller.Validatefield(True, 20346)
            End If
            '---------------------------------------diameter
            s = Controller.Readkey("UserTextFields", "20347", "0")             '#20347
            ' Text field 20347 is not checkbox 20347. Only the checkbox gates the calibration
            ' restore.
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20347)
                Controller.Validatefield(True, 20347)
            Else
                Controller.Setfieldtext(True, s, 20347)
                Controller.Validatefield(True, 20347)
            End If
            ' Fields 20348 to 20356 follow the same rule as the rest: stored text as is, empty
            ' becomes 0.
            s = Controller.Readkey("UserTextFields", "20348", "0")             '#20348
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20348)
                Controller.Validatefield(True, 20348)
            Else
                Controller.Setfieldtext(True, s, 20348)
                Controller.Validatefield(True, 20348)
            End If
            s = Controller.Readkey("UserTextFields", "20349", "0")             '#20349
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20349)
                Controller.Validatefield(True, 20349)
            Else
                Controller.Setfieldtext(True, s, 20349)
                Controller.Validatefield(True, 20349)
            End If
            s = Controller.Readkey("UserTextFields", "20350", "0")             '#20350
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20350)
                Controller.Validatefield(True, 20350)
            Else
                Controller.Setfieldtext(True, s, 20350)
                Controller.Validatefield(True, 20350)
            End If
            s = Controller.Readkey("UserTextFields", "20351", "0")             '#20351
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20351)
                Controller.Validatefield(True, 20351)
            Else
                Controller.Setfieldtext(True, s, 20351)
                Controller.Validatefield(True, 20351)
            End If
            s = Controller.Readkey("UserTextFields", "20352", "0")             '#20352
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20352)
                Controller.Validatefield(True, 20352)
            Else
                Controller.Setfieldtext(True, s, 20352)
                Controller.Validatefield(True, 20352)
            End If
            s = Controller.Readkey("UserTextFields", "20353", "0")             '#20353
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20353)
                Controller.Validatefield(True, 20353)
            Else
                Controller.Setfieldtext(True, s, 20353)
                Controller.Validatefield(True, 20353)
            End If
            s = Controller.Readkey("UserTextFields", "20354", "0")             '#20354
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20354)
                Controller.Validatefield(True, 20354)
            Else
                Controller.Setfieldtext(True, s, 20354)
                Controller.Validatefield(True, 20354)
            End If
            s = Controller.Readkey("UserTextFields", "20355", "0")             '#20355
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20355)
                Controller.Validatefield(True, 20355)
            Else
                Controller.Setfieldtext(True, s, 20355)
                Controller.Validatefield(True, 20355)
            End If
            s = Controller.Readkey("UserTextFields", "20356", "0")             '#20356
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20356)
                Controller.Validatefield(True, 20356)
            Else
                Controller.Setfieldtext(True, s, 20356)
                Controller.Validatefield(True, 20356)
            End If
            ' Each global block reads one key and writes the matching field. A block can be added
            ' or removed without touching its neighbours, as long as its key, field and validate
            ' numbers stay equal.
            s = Controller.Readkey("UserTextFields", "20370", "0")             '#20370
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20370)
                Controller.Validatefield(True, 20370)
            Else
                Controller.Setfieldtext(True, s, 20370)
                Controller.Validatefield(True, 20370)
            End If
            s = Controller.Readkey("UserTextFields", "20371", "0")             '#20371
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20371)
                Controller.Validatefield(True, 20371)
            Else
                Controller.Setfieldtext(True, s, 20371)
                Controller.Validatefield(True, 20371)
            End If
            s = Controller.Readkey("UserTextFields", "20374", "0")             '#20374
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20374)
                Controller.Validatefield(True, 20374)
            Else
                Controller.Setfieldtext(True, s, 20374)
                Controller.Validatefield(True, 20374)
            End If
            ' 20375 is the last field restored before Probe_Data() runs.
            s = Controller.Readkey("UserTextFields", "20375", "0")             '#20375
            If s = "" Then
                Controller.Setfieldtext(True, "0", 20375)
                Controller.Validatefield(True, 20375)
            Else
                Controller.Setfieldtext(True, s, 20375)
                Controller.Validatefield(True, 20375)
            End If

            ' Probe_Data() runs after every checkbox and field above has been restored, so
            ' whatever it reads from the screen sees the restored values.
            Probe_Data()

            ' The pin is set only when AirYN, AirOut and AirActLow are all True. Otherwise this
            ' method leaves the output alone, and it never clears the pin. The test comes after
            ' Probe_Data(), so it sees the flags as that call leaves them.
            If AirYN = True AndAlso AirOut = True AndAlso AirActLow = True Then
                ' AndAlso stops at the first flag that fails the test, so with AirYN not True,
                ' AirOut and AirActLow are not read. Setoutpin takes its port and pin from AirPort
                ' and AirPin as they stand after Probe_Data().
                Controller.Setoutpin(AirPort, AirPin)
            End If
        End If
        Try
        Catch ex As Exception
        End Try
        ' This is the only place LoopWorking is cleared, at the end of a pass that got this far.
        LoopWorking = False
    End Sub
End Class
