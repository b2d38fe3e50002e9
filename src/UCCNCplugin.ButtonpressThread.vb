Imports System.Windows.Forms

Partial Public Class UCCNCplugin


    Public Sub Buttonpress_event_thread(ByVal ButtonNumber As Integer, ByVal OnScreen As Boolean)
        If IsInBPE Then Exit Sub ' Ignore repeated calls generated whilst processing this event.                                                                  
        IsInBPE = True

        Dim GotoZeroSkipZ, GotoZeroUseSafeZ, TCUseSafeZ, ProbeSaved, delaylow, delayhigh, returnstart As Boolean
        Dim Offset1Active, Offset2Active, Offset3Active, Offset4Active, Offset5Active, Offset6Active As Boolean
        Dim AllOffsets, ClrPlaneAbsolute, ClrPlaneIncremental, ClrPlaneMachine, ProbeUseSafeZ, ProbeUseAbsZPos As Boolean
        Dim UseSafeZFeed, UseClrPlaneFeed, UseMaterialOffset, WarnMaterialOffset, ignoretc, pausewhendone As Boolean
        Dim ProbeSafeZPos, ProbeZPos, ZHomePos, ProbeSafeZ, ProbeDefThickness, ProbeXPosOffset, ProbeYPosOffset As Double
        Dim ProbeZClrPlane, ProbeAbsZPos, ProbeRefZPos, ProbeZClr, ProbeRetract, SafeZFeed, ClrPlaneFeed As Double
        Dim ProbeSlowFeed, ProbeFastFeed, ProbeNewZLen, ActiveZOffset, ProbeMaterialOffset As Double

        Try

            GotoZeroSkipZ = Controller.Getcheckboxstate(True, 20345)
            GotoZeroUseSafeZ = Controller.Getcheckboxstate(True, 20346)
            TCUseSafeZ = Controller.Getcheckboxstate(True, 20330) 'Determines if Safe Z Rapid move is used for the tool change position
            ProbeSaved = Controller.Getcheckboxstate(True, 20334)
            delaylow = Controller.Getcheckboxstate(True, 20331)
            delayhigh = Controller.Getcheckboxstate(True, 20332)
            returnstart = Controller.Getcheckboxstate(True, 20333)
            ProbeSafeZPos = Controller.Getfielddouble(True, 20300) 'Safe Z position in machine coordinates
            OrigDistMode = Controller.Getactualmodalcode(3)
            OrigMotionMode = Controller.Getactualmodalcode(1)

            CurrentFeed = Controller.Getfielddouble(True, 867) 'Current feed Value                                             
            feedOR = Controller.Getfield(True, 232)
            CurrentFeedOR = Convert.ToDouble(feedOR.Replace("%", String.Empty)) 'Determine feed override value
            feedfactor = 100 / CurrentFeedOR
            OrigXScale = Controller.Getfielddouble(True, 2438) 'Determine Orginal XYZ axis scale factor to restore upon finishing the routine
            OrigYScale = Controller.Getfielddouble(True, 2439)
            OrigZScale = Controller.Getfielddouble(True, 2440)

            XRef = Controller.GetLED(56) 'Determine if Axis are Homed or Unhomed
            YRef = Controller.GetLED(57)
            ZRef = Controller.GetLED(58)

            currenttool = Controller.Getfieldint(True, 897) 'Get current tool number
            nexttool = Controller.Getfieldint(True, 20326) 'Get next tool number


            Offset1Active = Controller.Getbuttonstate(118)
            Offset2Active = Controller.Getbuttonstate(119)
            Offset3Active = Controller.Getbuttonstate(120)
            Offset4Active = Controller.Getbuttonstate(121)
            Offset5Active = Controller.Getbuttonstate(122)
            Offset6Active = Controller.Getbuttonstate(123)
            AllOffsets = Controller.Getcheckboxstate(True, 20678)
            ProbeZPos = Controller.Getfielddouble(True, 873)
            ZHomePos = Controller.Getfielddouble(True, 37)
            ProbeSafeZ = 0 'stores Relative distance current Z to current safe Z
            ProbeDefThickness = Controller.Getfielddouble(True, 20301) 'Plate thickness
            ProbeXPosOffset = Controller.Getfielddouble(True, 20302) 'Probe Position X offset
            ProbeYPosOffset = Controller.Getfielddouble(True, 20303) 'Probe Position Y offset
            ProbeZClrPlane = Controller.Getfielddouble(True, 20304) 'Clearance Plane
            ClrPlaneAbsolute = Controller.Getcheckboxstate(True, 20679)
            ClrPlaneIncremental = Controller.Getcheckboxstate(True, 20680)
            ClrPlaneMachine = Controller.Getcheckboxstate(True, 20681)
            ProbeUseSafeZ = Controller.Getcheckboxstate(True, 20702) 'Determines if Safe Z is used instead of the Clearance Plane
            ProbeUseAbsZPos = Controller.Getcheckboxstate(True, 20684)
            ProbeAbsZPos = Controller.Getfielddouble(True, 20312)
            ProbeRefZPos = 0
            ProbeZClr = Controller.Getfielddouble(True, 20311)
            ProbeDist = Controller.Getfielddouble(True, 20305)
            ProbeRetract = Controller.Getfielddouble(True, 20306)
            SafeZFeed = Controller.Getfielddouble(True, 20307)
            UseSafeZFeed = Controller.Getcheckboxstate(True, 20682)
            UseClrPlaneFeed = Controller.Getcheckboxstate(True, 20683)
            ClrPlaneFeed = Controller.Getfielddouble(True, 20308)
            ProbeSlowFeed = Controller.Getfielddouble(True, 20309)
            ProbeFastFeed = Controller.Getfielddouble(True, 20310)
            ProbeNewZLen = 0
            ActiveZOffset = 0
            UseMaterialOffset = Controller.Getcheckboxstate(True, 20685)
            ProbeMaterialOffset = Controller.Getfielddouble(True, 20313)
            WarnMaterialOffset = Controller.Getcheckboxstate(True, 20686)
            ignoretc = Controller.Getcheckboxstate(True, 20687)
            pausewhendone = Controller.Getcheckboxstate(True, 20677) 'Determines if program should pause when probing routine is finished
            Select Case ButtonNumber

                Case 10301 '//////////////////////////////////////////////////////////  Select Probe Mode Version Number

                    If Controller.Getbuttonstate(10301) = True Then
                    Else : Controller.Setcheckboxstate(True, True, 86)
                        Controller.Switchbutton(True, True, 10301) 'Version A
                        Controller.Setcheckboxstate(True, False, 87)
                        Controller.Switchbutton(True, False, 10302) 'Version B
                        Controller.Setcheckboxstate(True, False, 88)
                        Controller.Switchbutton(True, False, 10303) 'Version C
                        Controller.Setcheckboxstate(True, False, 214)
                        Controller.Switchbutton(True, False, 10304) 'Version D
                        Controller.Setcheckboxstate(True, False, 215)
                        Controller.Switchbutton(True, False, 10305) 'Version E
                    End If

                Case 10302 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10302) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 86)
                        Controller.Switchbutton(True, False, 10301) 'Version A
                        Controller.Setcheckboxstate(True, True, 87)
                        Controller.Switchbutton(True, True, 10302) 'Version B
                        Controller.Setcheckboxstate(True, False, 88)
                        Controller.Switchbutton(True, False, 10303) 'Version C
                        Controller.Setcheckboxstate(True, False, 214)
                        Controller.Switchbutton(True, False, 10304) 'Version D
                        Controller.Setcheckboxstate(True, False, 215)
                        Controller.Switchbutton(True, False, 10305) 'Version E
                    End If

                Case 10303 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10303) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 86)
                        Controller.Switchbutton(True, False, 10301) 'Version A
                        Controller.Setcheckboxstate(True, False, 87)
                        Controller.Switchbutton(True, False, 10302) 'Version B
                        Controller.Setcheckboxstate(True, True, 88)
                        Controller.Switchbutton(True, True, 10303) 'Version C
                        Controller.Setcheckboxstate(True, False, 214)
                        Controller.Switchbutton(True, False, 10304) 'Version D
                        Controller.Setcheckboxstate(True, False, 215)
                        Controller.Switchbutton(True, False, 10305) 'Version E
                    End If

                Case 10304 '///////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10304) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 86)
                        Controller.Switchbutton(True, False, 10301) 'Version A
                        Controller.Setcheckboxstate(True, False, 87)
                        Controller.Switchbutton(True, False, 10302) 'Version B
                        Controller.Setcheckboxstate(True, False, 88)
                        Controller.Switchbutton(True, False, 10303) 'Version C
                        Controller.Setcheckboxstate(True, True, 214)
                        Controller.Switchbutton(True, True, 10304) 'Version D
                        Controller.Setcheckboxstate(True, False, 215)
                        Controller.Switchbutton(True, False, 10305) 'Version E
                    End If

                Case 10305 '///////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10305) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 86)
                        Controller.Switchbutton(True, False, 10301) 'Version A
                        Controller.Setcheckboxstate(True, False, 87)
                        Controller.Switchbutton(True, False, 10302) 'Version B
                        Controller.Setcheckboxstate(True, False, 88)
                        Controller.Switchbutton(True, False, 10303) 'Version C
                        Controller.Setcheckboxstate(True, False, 214)
                        Controller.Switchbutton(True, False, 10304) 'Version D
                        Controller.Setcheckboxstate(True, True, 215)
                        Controller.Switchbutton(True, True, 10305) 'Version E
                    End If

                Case 10306 '///////////////////////////////////////////   

                    If Controller.Getbuttonstate(10306) = True Then
                    Else : Controller.Setcheckboxstate(True, True, 73)
                        Controller.Switchbutton(True, True, 10306) 'Select Boss
                        Controller.Setcheckboxstate(True, False, 74)
                        Controller.Switchbutton(True, False, 10307) 'Select Pocket
                    End If

                Case 10307 '////////////////////////////////

                    If Controller.Getbuttonstate(10307) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 73)
                        Controller.Switchbutton(True, False, 10306) 'Select Boss
                        Controller.Setcheckboxstate(True, True, 74)
                        Controller.Switchbutton(True, True, 10307) 'Select Pocket
                    End If

                Case 10308 '/////////////  Use Safe Z Clearance values

                    If Controller.Getbuttonstate(10308) = False Then
                        Controller.Setcheckboxstate(True, True, 353)
                        Controller.Switchbutton(True, True, 10308)
                    Else : Controller.Setcheckboxstate(True, False, 353)
                        Controller.Switchbutton(True, False, 10308)
                    End If

                Case 10309 '/////////////  Flash LED on complete

                    If Controller.Getbuttonstate(10309) = False Then
                        Controller.Setcheckboxstate(True, True, 345)
                        Controller.Switchbutton(True, True, 10309)
                    Else : Controller.Setcheckboxstate(True, False, 345)
                        Controller.Switchbutton(True, False, 10309)
                    End If

                Case 10310 '/////////////  Reset Tool Length if Lost 

                    If Controller.Getbuttonstate(10310) = False Then
                        Controller.Setcheckboxstate(True, True, 212)
                        Controller.Switchbutton(True, True, 10310)
                    Else : Controller.Setcheckboxstate(True, False, 212)
                        Controller.Switchbutton(True, False, 10310)
                    End If

                Case 10311 '/////////////  Ask when tool lost

                    If Controller.Getbuttonstate(10311) = False Then
                        Controller.Setcheckboxstate(True, True, 241)
                        Controller.Switchbutton(True, True, 10311)
                    Else : Controller.Setcheckboxstate(True, False, 241)
                        Controller.Switchbutton(True, False, 10311)
                    End If

                Case 10312 '/////////////    Setup PreSet button     

                    If Controller.Getbuttonstate(10312) = False Then
                        Controller.Setcheckboxstate(True, True, 147)
                        Controller.Switchbutton(True, True, 10312)
                    Else : Controller.Setcheckboxstate(True, False, 147)
                        Controller.Switchbutton(True, False, 10312)
                    End If

                Case 10313 ' Setup Return button

                    If Controller.Getbuttonstate(10313) = False Then
                        Controller.Setcheckboxstate(True, True, 227)
                        Controller.Switchbutton(True, True, 10313)
                    Else : Controller.Setcheckboxstate(True, False, 227)
                        Controller.Switchbutton(True, False, 10313)
                    End If

                Case 10314 ' Setup Return Y button //////////////////////////////

                    If Controller.Getbuttonstate(10314) = False Then
                        Controller.Setcheckboxstate(True, True, 242)
                        Controller.Switchbutton(True, True, 10314)
                    Else : Controller.Setcheckboxstate(True, False, 242)
                        Controller.Switchbutton(True, False, 10314)
                    End If

                Case 10315 '/////////////////////////////  Setup Flash     

                    If Controller.Getbuttonstate(10315) = False Then
                        Controller.Setcheckboxstate(True, True, 346)
                        Controller.Switchbutton(True, True, 10315)
                    Else : Controller.Setcheckboxstate(True, False, 346)
                        Controller.Switchbutton(True, False, 10315)
                    End If

                Case 10316 '//////////////////////////////    Setup Reset       

                    If Controller.Getbuttonstate(10316) = False Then
                        Controller.Setcheckboxstate(True, True, 222)
                        Controller.Switchbutton(True, True, 10316)
                    Else : Controller.Setcheckboxstate(True, False, 222)
                        Controller.Switchbutton(True, False, 10316)
                    End If

                Case 10317 '/////////////////////////////       Setup Area     

                    If Controller.Getbuttonstate(10317) = False Then
                        Controller.Setcheckboxstate(True, True, 342)
                        Controller.Switchbutton(True, True, 10317)
                    Else : Controller.Setcheckboxstate(True, False, 342)
                        Controller.Switchbutton(True, False, 10317)
                    End If

                Case 10318 ' //////////////////////////////////  Setup MDI 

                    If Controller.Getbuttonstate(10318) = False Then
                        Controller.Setcheckboxstate(True, True, 367)
                        Controller.Switchbutton(True, True, 10318)
                    Else : Controller.Setcheckboxstate(True, False, 367)
                        Controller.Switchbutton(True, False, 10318)
                    End If

                Case 10319 '//////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10319) = False Then
                        Controller.Setcheckboxstate(True, True, 368)
                        Controller.Switchbutton(True, True, 10319)
                    Else : Controller.Setcheckboxstate(True, False, 368)
                        Controller.Switchbutton(True, False, 10319)
                    End If

                Case 10320 '////////////////////////////////////////////////////////     Ncomp button

                    If Controller.Getbuttonstate(10320) = False Then
                        Controller.Setcheckboxstate(True, True, 344)
                        Controller.Switchbutton(True, True, 10320)
                    Else : Controller.Setcheckboxstate(True, False, 344)
                        Controller.Switchbutton(True, False, 10320)
                    End If

                Case 10321 ' ///////////////////////////////////////////////////////////  Joystick button

                    If Controller.Getbuttonstate(10321) = False Then
                        Controller.Setcheckboxstate(True, True, 343)
                        Controller.Switchbutton(True, True, 10321)
                    Else : Controller.Setcheckboxstate(True, False, 343)
                        Controller.Switchbutton(True, False, 10321)
                    End If

                Case 10322 '////////////////////////////////////////////////////      Transfer button

                    If Controller.Getbuttonstate(10322) = False Then
                        Controller.Setcheckboxstate(True, True, 372)
                        Controller.Switchbutton(True, True, 10322)
                    Else : Controller.Setcheckboxstate(True, False, 372)
                        Controller.Switchbutton(True, False, 10322)
                    End If

                Case 10323  '//////////////////////////////////////////////////           Use Variable Position Button

                    If Controller.Getbuttonstate(10323) = False Then
                        Controller.Setcheckboxstate(True, True, 354)
                        Controller.Switchbutton(True, True, 10323)
                    Else : Controller.Setcheckboxstate(True, False, 354)
                        Controller.Switchbutton(True, False, 10323)
                    End If

                Case 10324 '///////////////////////////////////////////////////////////////////////////    Macro Timing Version 1.                                                   

                    If Controller.Getbuttonstate(10324) = True Then
                    Else : Controller.Setcheckboxstate(True, True, 216)
                        Controller.Switchbutton(True, True, 10324)
                        Controller.Setcheckboxstate(True, False, 217)
                        Controller.Switchbutton(True, False, 10325)
                        Controller.Setcheckboxstate(True, False, 218)
                        Controller.Switchbutton(True, False, 10326)

                    End If

                Case 10325 ' ////////////////////////////////////////////////////////////////////////       Macro Timing Version 2                                                               

                    If Controller.Getbuttonstate(10325) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 216)
                        Controller.Switchbutton(True, False, 10324)
                        Controller.Setcheckboxstate(True, True, 217)
                        Controller.Switchbutton(True, True, 10325)
                        Controller.Setcheckboxstate(True, False, 218)
                        Controller.Switchbutton(True, False, 10326)

                    End If

                Case 10326 ' /////////////////////////////////////////////////////////////////////////           Macro Timing Version 3                                                           

                    If Controller.Getbuttonstate(10326) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 216)
                        Controller.Switchbutton(True, False, 10324)
                        Controller.Setcheckboxstate(True, False, 217)
                        Controller.Switchbutton(True, False, 10325)
                        Controller.Setcheckboxstate(True, True, 218)
                        Controller.Switchbutton(True, True, 10326)
                    End If

                Case 10327 ' ////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10327) = True Then
                    Else : Controller.Setcheckboxstate(True, True, 76)
                        Controller.Switchbutton(True, True, 10327)
                        Controller.Setcheckboxstate(True, False, 77)
                        Controller.Switchbutton(True, False, 10328)
                        Controller.Setcheckboxstate(True, False, 78)
                        Controller.Switchbutton(True, False, 10329)
                    End If

                Case 10328 '///////////////////////////////////////////

                    If Controller.Getbuttonstate(10328) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 76)
                        Controller.Switchbutton(True, False, 10327)
                        Controller.Setcheckboxstate(True, True, 77)
                        Controller.Switchbutton(True, True, 10328)
                        Controller.Setcheckboxstate(True, False, 78)
                        Controller.Switchbutton(True, False, 10329)
                    End If


                Case 10329 '///////////////////////////////////////////

                    If Controller.Getbuttonstate(10329) = True Then
                    Else : Controller.Setcheckboxstate(True, False, 76)
                        Controller.Switchbutton(True, False, 10327)
                        Controller.Setcheckboxstate(True, False, 77)
                        Controller.Switchbutton(True, False, 10328)
                        Controller.Setcheckboxstate(True, True, 78)
                        Controller.Switchbutton(True, True, 10329)
                    End If

                Case 10330 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10330) = False Then
                        Controller.Setcheckboxstate(True, True, 20330)
                        Controller.Switchbutton(True, True, 10330)
                    Else : Controller.Setcheckboxstate(True, False, 20330)
                        Controller.Switchbutton(True, False, 10330)
                    End If

                Case 10331 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10331) = False Then
                        Controller.Setcheckboxstate(True, True, 20331)
                        Controller.Switchbutton(True, True, 10331)
                    Else : Controller.Setcheckboxstate(True, False, 20331)
                        Controller.Switchbutton(True, False, 10331)
                    End If

                Case 10332 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10332) = False Then
                        Controller.Setcheckboxstate(True, True, 20332)
                        Controller.Switchbutton(True, True, 10332)
                    Else : Controller.Setcheckboxstate(True, False, 20332)
                        Controller.Switchbutton(True, False, 10332)
                    End If

                Case 10333 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10333) = False Then
                        Controller.Setcheckboxstate(True, True, 20333)
                        Controller.Switchbutton(True, True, 10333)
                    Else : Controller.Setcheckboxstate(True, False, 20333)
                        Controller.Switchbutton(True, False, 10333)
                    End If

                Case 10334 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10334) = False Then
                        Controller.Setcheckboxstate(True, True, 20334)
                        Controller.Switchbutton(True, True, 10334)
                    Else : Controller.Setcheckboxstate(True, False, 20334)
                        Controller.Switchbutton(True, False, 10334)
                    End If


                Case 10335 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10335) = False Then
                        Controller.Setcheckboxstate(True, True, 90)
                        Controller.Switchbutton(True, True, 10335)
                    Else : Controller.Setcheckboxstate(True, False, 90)
                        Controller.Switchbutton(True, False, 10335)
                    End If

                Case 10336 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10336) = False Then
                        Controller.Setcheckboxstate(True, True, 80)
                        Controller.Switchbutton(True, True, 10336)
                    Else : Controller.Setcheckboxstate(True, False, 80)
                        Controller.Switchbutton(True, False, 10336)
                    End If

                Case 10337 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10337) = False Then
                        Controller.Setcheckboxstate(True, True, 89)
                        Controller.Switchbutton(True, True, 10337)
                    Else : Controller.Setcheckboxstate(True, False, 89)
                        Controller.Switchbutton(True, False, 10337)
                    End If

                Case 10338 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10338) = False Then
                        Controller.Setcheckboxstate(True, True, 219)
                        Controller.Switchbutton(True, True, 10338)
                    Else : Controller.Setcheckboxstate(True, False, 219)
                        Controller.Switchbutton(True, False, 10338)
                    End If

                Case 10339 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10339) = False Then
                        Controller.Setcheckboxstate(True, True, 220)
                        Controller.Switchbutton(True, True, 10339)
                    Else : Controller.Setcheckboxstate(True, False, 220)
                        Controller.Switchbutton(True, False, 10339)
                    End If

                Case 10340 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10340) = False Then
                        Controller.Setcheckboxstate(True, True, 340)
                        Controller.Switchbutton(True, True, 10340)
                    Else : Controller.Setcheckboxstate(True, False, 340)
                        Controller.Switchbutton(True, False, 10340)
                    End If

                Case 10341 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10341) = False Then
                        Controller.Setcheckboxstate(True, True, 341)
                        Controller.Switchbutton(True, True, 10341)
                    Else : Controller.Setcheckboxstate(True, False, 341)
                        Controller.Switchbutton(True, False, 10341)
                    End If

                Case 10342 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10342) = False Then
                        Controller.Setcheckboxstate(True, True, 355)
                        Controller.Switchbutton(True, True, 10342)
                    Else : Controller.Setcheckboxstate(True, False, 355)
                        Controller.Switchbutton(True, False, 10342)
                    End If

                Case 10343 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10343) = False Then
                        Controller.Setcheckboxstate(True, True, 79)
                        Controller.Switchbutton(True, True, 10343)
                    Else : Controller.Setcheckboxstate(True, False, 79)
                        Controller.Switchbutton(True, False, 10343)
                    End If

                Case 10662 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10662) = False Then
                        Controller.Setcheckboxstate(True, True, 377)
                        Controller.Switchbutton(True, True, 10662)
                    Else : Controller.Setcheckboxstate(True, False, 377)
                        Controller.Switchbutton(True, False, 10662)
                    End If

                Case 10663 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10663) = False Then
                        Controller.Setcheckboxstate(True, True, 378)
                        Controller.Switchbutton(True, True, 10663)
                    Else : Controller.Setcheckboxstate(True, False, 378)
                        Controller.Switchbutton(True, False, 10663)
                    End If

                Case 10664 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10664) = False Then
                        Controller.Setcheckboxstate(True, True, 379)
                        Controller.Switchbutton(True, True, 10664)
                    Else : Controller.Setcheckboxstate(True, False, 379)
                        Controller.Switchbutton(True, False, 10664)
                    End If
                Case 10442 '////////////////////////////////////////////  Select Safe Z-Axis Option (current/defined)

                    If Controller.Getbuttonstate(10442) = False Then
                        Controller.Setcheckboxstate(True, True, 376)
                        Controller.Switchbutton(True, True, 10442)
                    Else : Controller.Setcheckboxstate(True, False, 376)
                        Controller.Switchbutton(True, False, 10442)
                    End If
                    Controller.Callbutton(168)

                Case 10344 '////////////////////////////////////////////  Select Probe Touch-Off Method (Reference or ToolSetter)

                    If Controller.Getbuttonstate(10344) = False Then
                        Controller.Setcheckboxstate(True, True, 75)
                        Controller.Switchbutton(True, True, 10344)
                    Else : Controller.Setcheckboxstate(True, False, 75)
                        Controller.Switchbutton(True, False, 10344)
                    End If
                    Controller.Callbutton(168)

                Case 10345 '///////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10345) = False Then
                        Controller.Setcheckboxstate(True, True, 20345)
                        Controller.Switchbutton(True, True, 10345)
                    Else : Controller.Setcheckboxstate(True, False, 20345)
                        Controller.Switchbutton(True, False, 10345)
                    End If

                Case 10346 '///////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10346) = False Then
                        Controller.Setcheckboxstate(True, True, 20346)
                        Controller.Switchbutton(True, True, 10346)
                    Else : Controller.Setcheckboxstate(True, False, 20346)
                        Controller.Switchbutton(True, False, 10346)
                    End If

                Case 10347 '////////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10347) = False Then
                        Controller.Setcheckboxstate(True, True, 20347)
                        Controller.Switchbutton(True, True, 10347)
                    Else : Controller.Setcheckboxstate(True, False, 20347)
                        Controller.Switchbutton(True, False, 10347)
                    End If

                Case 10348 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10348) = False Then
                        Controller.Setcheckboxstate(True, True, 228)
                        Controller.Switchbutton(True, True, 10348)
                    Else : Controller.Setcheckboxstate(True, False, 228)
                        Controller.Switchbutton(True, False, 10348)
                    End If

                Case 10349 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10349) = False Then
                        Controller.Setcheckboxstate(True, True, 229)
                        Controller.Switchbutton(True, True, 10349)
                    Else : Controller.Setcheckboxstate(True, False, 229)
                        Controller.Switchbutton(True, False, 10349)
                    End If

                Case 10350 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10350) = False Then
                        Controller.Setcheckboxstate(True, True, 230)
                        Controller.Switchbutton(True, True, 10350)
                    Else : Controller.Setcheckboxstate(True, False, 230)
                        Controller.Switchbutton(True, False, 10350)
                    End If

                Case 10351 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10351) = False Then
                        Controller.Setcheckboxstate(True, True, 231)
                        Controller.Switchbutton(True, True, 10351)
                    Else : Controller.Setcheckboxstate(True, False, 231)
                        Controller.Switchbutton(True, False, 10351)
                    End If

                Case 10352 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10352) = False Then
                        Controller.Setcheckboxstate(True, True, 232)
                        Controller.Switchbutton(True, True, 10352)
                    Else : Controller.Setcheckboxstate(True, False, 232)
                        Controller.Switchbutton(True, False, 10352)
                    End If

                Case 10353 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10353) = False Then
                        Controller.Setcheckboxstate(True, True, 233)
                        Controller.Switchbutton(True, True, 10353)
                    Else : Controller.Setcheckboxstate(True, False, 233)
                        Controller.Switchbutton(True, False, 10353)
                    End If

                Case 10354 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10354) = False Then
                        Controller.Setcheckboxstate(True, True, 234)
                        Controller.Switchbutton(True, True, 10354)
                    Else : Controller.Setcheckboxstate(True, False, 234)
                        Controller.Switchbutton(True, False, 10354)
                    End If

                Case 10355 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10355) = False Then
                        Controller.Setcheckboxstate(True, True, 235)
                        Controller.Switchbutton(True, True, 10355)
                    Else : Controller.Setcheckboxstate(True, False, 235)
                        Controller.Switchbutton(True, False, 10355)
                    End If

                Case 10356 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10356) = False Then
                        Controller.Setcheckboxstate(True, True, 236)
                        Controller.Switchbutton(True, True, 10356)
                    Else : Controller.Setcheckboxstate(True, False, 236)
                        Controller.Switchbutton(True, False, 10356)
                    End If


                Case 10665   'Reset All Axis Scales to 1.00
                    Controller.Setfield(True, 1, 2438)
                    Controller.Validatefield(True, 2438)
                Case 10666
                    Controller.Setfield(True, 1, 2439)
                    Controller.Validatefield(True, 2439)
                Case 10667
                    Controller.Setfield(True, 1, 2440)
                    Controller.Validatefield(True, 2440)
                Case 10668
                    Controller.Setfield(True, 1, 2441)
                    Controller.Validatefield(True, 2441)

                Case 10677 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10677) = False Then
                        Controller.Setcheckboxstate(True, True, 20677)
                        Controller.Switchbutton(True, True, 10677)
                    Else : Controller.Setcheckboxstate(True, False, 20677)
                        Controller.Switchbutton(True, False, 10677)
                    End If

                Case 10678 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10678) = False Then
                        Controller.Setcheckboxstate(True, True, 20678)
                        Controller.Switchbutton(True, True, 10678)
                    Else : Controller.Setcheckboxstate(True, False, 20678)
                        Controller.Switchbutton(True, False, 10678)
                    End If

                Case 10679 '///////////////////////////////////////////////////////////////////////////////////////       

                    If Controller.Getbuttonstate(10679) = True Then
                    Else : Controller.Setcheckboxstate(True, True, 20679)
                        Controller.Switchbutton(True, True, 10679)
                        Controller.Setcheckboxstate(True, False, 20680)
                        Controller.Switchbutton(True, False, 10680)
                        Controller.Setcheckboxstate(True, False, 20681)
                        Controller.Switchbutton(True, False, 10681)

                    End If

                Case 10680 '///////////////////////////////////////////////////////////////////////////////////////       

                    If Controller.Getbuttonstate(10680) = True Then
                    Else : Controller.Setcheckboxstate(True, True, 20680)
                        Controller.Switchbutton(True, True, 10680)
                        Controller.Setcheckboxstate(True, False, 20679)
                        Controller.Switchbutton(True, False, 10679)
                        Controller.Setcheckboxstate(True, False, 20681)
                        Controller.Switchbutton(True, False, 10681)
                    End If

                Case 10681 '///////////////////////////////////////////////////////////////////////////////////////      

                    If Controller.Getbuttonstate(10681) = True Then
                    Else : Controller.Setcheckboxstate(True, True, 20681)
                        Controller.Switchbutton(True, True, 10681)
                        Controller.Setcheckboxstate(True, False, 20679)
                        Controller.Switchbutton(True, False, 10679)
                        Controller.Setcheckboxstate(True, False, 20680)
                        Controller.Switchbutton(True, False, 10680)

                    End If

                Case 10682 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10682) = False Then
                        Controller.Setcheckboxstate(True, True, 20682)
                        Controller.Switchbutton(True, True, 10682)
                    Else
                        Controller.Setcheckboxstate(True, False, 20682)
                        Controller.Switchbutton(True, False, 10682)
                    End If

                Case 10683 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10683) = False Then
                        Controller.Setcheckboxstate(True, True, 20683)
                        Controller.Switchbutton(True, True, 10683)
                    Else
                        Controller.Setcheckboxstate(True, False, 20683)
                        Controller.Switchbutton(True, False, 10683)
                    End If

                Case 10684 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10684) = False Then
                        Controller.Setcheckboxstate(True, True, 20684)
                        Controller.Switchbutton(True, True, 10684)
                    Else
                        Controller.Setcheckboxstate(True, False, 20684)
                        Controller.Switchbutton(True, False, 10684)
                    End If

                Case 10685 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10685) = False Then
                        Controller.Setcheckboxstate(True, True, 20685)
                        Controller.Switchbutton(True, True, 10685)
                    Else
                        Controller.Setcheckboxstate(True, False, 20685)
                        Controller.Switchbutton(True, False, 10685)
                    End If

                Case 10686 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10686) = False Then
                        Controller.Setcheckboxstate(True, True, 20686)
                        Controller.Switchbutton(True, True, 10686)
                    Else
                        Controller.Setcheckboxstate(True, False, 20686)
                        Controller.Switchbutton(True, False, 10686)
                    End If

                Case 10687 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10687) = False Then
                        Controller.Setcheckboxstate(True, True, 20687)
                        Controller.Switchbutton(True, True, 10687)
                    Else
                        Controller.Setcheckboxstate(True, False, 20687)
                        Controller.Switchbutton(True, False, 10687)
                    End If


                Case 10702 'Use Clearance Plane

                    If Controller.Getbuttonstate(10702) = False Then
                        Controller.Setcheckboxstate(True, True, 20702)
                        Controller.Switchbutton(True, True, 10702)
                    Else
                        Controller.Setcheckboxstate(True, False, 20702)
                        Controller.Switchbutton(True, False, 10702)
                    End If

                Case 10703          ' Zero Z-Axis ///////////////////////////////////////////////////

                    If Controller.GetLED(700) Then

                        Dim result = MessageBox.Show("Tool Setter is currently calibrated to Z zero." & Environment.NewLine & "Zeroing the Z axis will require re-calibration. " & Environment.NewLine & "Press OK to continue, or Cancel to abort Z axis Zero.", "Tool Setter Calibration!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                        If result <> DialogResult.OK Then
                            Controller.AddStatusmessage("Z axis Zero canceled by user")
                            Exit Try
                        Else
                            Controller.SetLED(False, 700)
                            Controller.Setcheckboxstate(True, False, 20700)
                            Controller.Setfield(True, 0, 20327) 'storage register for Z reference signal                                        
                            Controller.AddStatusmessage("Tool Setter Calibration reset")
                            Controller.AddStatusmessage("Z axis coordinate set to 0.")

                        End If

                        Controller.Callbutton(102)
                    Else
                        Controller.Callbutton(102)

                    End If

                Case 10362 '///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10362) = False Then
                        Controller.Setcheckboxstate(True, True, 1)
                        Controller.Switchbutton(True, True, 10362)
                    Else
                        Controller.Setcheckboxstate(True, False, 1)
                        Controller.Switchbutton(True, False, 10362)
                    End If

                Case 10363   '///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10363) = False Then
                        Controller.Setcheckboxstate(True, True, 2)
                        Controller.Switchbutton(True, True, 10363)
                    Else
                        Controller.Setcheckboxstate(True, False, 2)
                        Controller.Switchbutton(True, False, 10363)
                    End If

                Case 10364   'Button 3 (Show Safe-Z)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10364) = False Then
                        Controller.Setcheckboxstate(True, True, 3)
                        Controller.Switchbutton(True, True, 10364)
                    Else
                        Controller.Setcheckboxstate(True, False, 3)
                        Controller.Switchbutton(True, False, 10364)
                    End If

                Case 10365   'Button 4 (Show Home Sequence)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10365) = False Then
                        Controller.Setcheckboxstate(True, True, 141)
                        Controller.Switchbutton(True, True, 10365)
                    Else
                        Controller.Setcheckboxstate(True, False, 141)
                        Controller.Switchbutton(True, False, 10365)
                    End If

                Case 10366   'Button 5 (Show Abs-Pos)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10366) = False Then
                        Controller.Setcheckboxstate(True, True, 4)
                        Controller.Switchbutton(True, True, 10366)
                    Else
                        Controller.Setcheckboxstate(True, False, 4)
                        Controller.Switchbutton(True, False, 10366)
                    End If

                Case 10367   'Button 6 (Cycle-Start)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10367) = False Then
                        Controller.Setcheckboxstate(True, True, 5)
                        Controller.Switchbutton(True, True, 10367)
                    Else
                        Controller.Setcheckboxstate(True, False, 5)
                        Controller.Switchbutton(True, False, 10367)
                    End If

                Case 10368   'Button 7 (Cycle Pause)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10368) = False Then
                        Controller.Setcheckboxstate(True, True, 6)
                        Controller.Switchbutton(True, True, 10368)
                    Else
                        Controller.Setcheckboxstate(True, False, 6)
                        Controller.Switchbutton(True, False, 10368)
                    End If

                Case 10369   'Button 8(Cycle-Stop)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10369) = False Then
                        Controller.Setcheckboxstate(True, True, 7)
                        Controller.Switchbutton(True, True, 10369)
                    Else
                        Controller.Setcheckboxstate(True, False, 7)
                        Controller.Switchbutton(True, False, 10369)
                    End If

                Case 10370   'Button 9 (Cycle-Step)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10370) = False Then
                        Controller.Setcheckboxstate(True, True, 8)
                        Controller.Switchbutton(True, True, 10370)
                    Else
                        Controller.Setcheckboxstate(True, False, 8)
                        Controller.Switchbutton(True, False, 10370)
                    End If

                Case 10371   'Button 10 (Lock Config)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10371) = False Then
                        Controller.Setcheckboxstate(True, True, 9)
                        Controller.Switchbutton(True, True, 10371)
                    Else
                        Controller.Setcheckboxstate(True, False, 9)
                        Controller.Switchbutton(True, False, 10371)
                    End If

                Case 10436   'Button 11 (Show Sound)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10436) = False Then
                        Controller.Setcheckboxstate(True, True, 347)
                        Controller.Switchbutton(True, True, 10436)
                    Else
                        Controller.Setcheckboxstate(True, False, 347)
                        Controller.Switchbutton(True, False, 10436)
                    End If

                Case 10372   'Button 12 (Aux1 Out)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10372) = False Then
                        Controller.Setcheckboxstate(True, True, 10)
                        Controller.Switchbutton(True, True, 10372)
                    Else
                        Controller.Setcheckboxstate(True, False, 10)
                        Controller.Switchbutton(True, False, 10372)
                    End If

                Case 10373   'Button 13 (Aux2 Out)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10373) = False Then
                        Controller.Setcheckboxstate(True, True, 11)
                        Controller.Switchbutton(True, True, 10373)
                    Else
                        Controller.Setcheckboxstate(True, False, 11)
                        Controller.Switchbutton(True, False, 10373)
                    End If

                Case 10374   'Button 14 (Show Screenset Button)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10374) = False Then
                        Controller.Setcheckboxstate(True, True, 12)
                        Controller.Switchbutton(True, True, 10374)
                    Else
                        Controller.Setcheckboxstate(True, False, 12)
                        Controller.Switchbutton(True, False, 10374)
                    End If

                Case 10375   'Button 15 (Show Time)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10375) = False Then
                        Controller.Setcheckboxstate(True, True, 142)
                        Controller.Switchbutton(True, True, 10375)
                    Else
                        Controller.Setcheckboxstate(True, False, 142)
                        Controller.Switchbutton(True, False, 10375)
                    End If

                Case 10376   'Button 16 (Show Servo Mode)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10376) = False Then
                        Controller.Setcheckboxstate(True, True, 13)
                        Controller.Switchbutton(True, True, 10376)
                    Else
                        Controller.Setcheckboxstate(True, False, 13)
                        Controller.Switchbutton(True, False, 10376)
                    End If

                Case 10377   'Button 17 (Show Clock)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10377) = False Then
                        Controller.Setcheckboxstate(True, True, 14)
                        Controller.Switchbutton(True, True, 10377)
                    Else
                        Controller.Setcheckboxstate(True, False, 14)
                        Controller.Switchbutton(True, False, 10377)
                    End If

                Case 10378   'Button 18 (Show Axis Homed/Referenced)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10378) = False Then
                        Controller.Setcheckboxstate(True, True, 15)
                        Controller.Switchbutton(True, True, 10378)
                    Else
                        Controller.Setcheckboxstate(True, False, 15)
                        Controller.Switchbutton(True, False, 10378)
                    End If

                Case 10379   'Button 19 - (Show Debug)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10379) = False Then
                        Controller.Setcheckboxstate(True, True, 16)
                        Controller.Switchbutton(True, True, 10379)
                    Else
                        Controller.Setcheckboxstate(True, False, 16)
                        Controller.Switchbutton(True, False, 10379)
                    End If

                Case 10380   'Button 20 - (Show File Manager)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10380) = False Then
                        Controller.Setcheckboxstate(True, True, 17)
                        Controller.Switchbutton(True, True, 10380)
                    Else
                        Controller.Setcheckboxstate(True, False, 17)
                        Controller.Switchbutton(True, False, 10380)
                    End If


                Case 10381   'Button 21 - (Show Modales)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10381) = False Then
                        Controller.Setcheckboxstate(True, True, 18)
                        Controller.Switchbutton(True, True, 10381)
                    Else
                        Controller.Setcheckboxstate(True, False, 18)
                        Controller.Switchbutton(True, False, 10381)
                    End If

                Case 10437   'Button 22 - (Show Joint Configuration)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10437) = False Then
                        Controller.Setcheckboxstate(True, True, 348)
                        Controller.Switchbutton(True, True, 10437)
                    Else
                        Controller.Setcheckboxstate(True, False, 348)
                        Controller.Switchbutton(True, False, 10437)
                    End If

                Case 10382   'Button 23 - (Show CPU)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10382) = False Then
                        Controller.Setcheckboxstate(True, True, 19)
                        Controller.Switchbutton(True, True, 10382)
                    Else
                        Controller.Setcheckboxstate(True, False, 19)
                        Controller.Switchbutton(True, False, 10382)
                    End If

                Case 10383   'Button 24 - (Show Spindle ON/OFF)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10383) = False Then
                        Controller.Setcheckboxstate(True, True, 20)
                        Controller.Switchbutton(True, True, 10383)
                    Else
                        Controller.Setcheckboxstate(True, False, 20)
                        Controller.Switchbutton(True, False, 10383)
                    End If

                Case 10384   'Button 25 - (Show Spindle CW/CCW)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10384) = False Then
                        Controller.Setcheckboxstate(True, True, 21)
                        Controller.Switchbutton(True, True, 10384)
                    Else
                        Controller.Setcheckboxstate(True, False, 21)
                        Controller.Switchbutton(True, False, 10384)
                    End If


                Case 10385   'Button 26 - (Show Spindle OVR)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10385) = False Then
                        Controller.Setcheckboxstate(True, True, 143)
                        Controller.Switchbutton(True, True, 10385)
                    Else
                        Controller.Setcheckboxstate(True, False, 143)
                        Controller.Switchbutton(True, False, 10385)
                    End If

                Case 10386   'Button 27 - (Show Spindle Lowrange Speed)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10386) = False Then
                        Controller.Setcheckboxstate(True, True, 22)
                        Controller.Switchbutton(True, True, 10386)
                    Else
                        Controller.Setcheckboxstate(True, False, 22)
                        Controller.Switchbutton(True, False, 10386)
                    End If

                Case 10387   'Button 28 - (Show Spindle Highrange Speed)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10387) = False Then
                        Controller.Setcheckboxstate(True, True, 23)
                        Controller.Switchbutton(True, True, 10387)
                    Else
                        Controller.Setcheckboxstate(True, False, 23)
                        Controller.Switchbutton(True, False, 10387)
                    End If

                Case 10388   'Button 29 - (Show Spindle Speeds)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10388) = False Then
                        Controller.Setcheckboxstate(True, True, 24)
                        Controller.Switchbutton(True, True, 10388)
                    Else
                        Controller.Setcheckboxstate(True, False, 24)
                        Controller.Switchbutton(True, False, 10388)
                    End If

                Case 10389   'Button 30 - (Show Spindle Error)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10389) = False Then
                        Controller.Setcheckboxstate(True, True, 25)
                        Controller.Switchbutton(True, True, 10389)
                    Else
                        Controller.Setcheckboxstate(True, False, 25)
                        Controller.Switchbutton(True, False, 10389)
                    End If

                Case 10390   'Button 31 - (Show Feed Overide)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10390) = False Then
                        Controller.Setcheckboxstate(True, True, 26)
                        Controller.Switchbutton(True, True, 10390)
                    Else
                        Controller.Setcheckboxstate(True, False, 26)
                        Controller.Switchbutton(True, False, 10390)
                    End If


                Case 10391   'Button 32 - (Show Rapid Overide)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10391) = False Then
                        Controller.Setcheckboxstate(True, True, 27)
                        Controller.Switchbutton(True, True, 10391)
                    Else
                        Controller.Setcheckboxstate(True, False, 27)
                        Controller.Switchbutton(True, False, 10391)
                    End If

                Case 10438   'Button 33 - (Show choose inches/mm))///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10438) = False Then
                        Controller.Setcheckboxstate(True, True, 349)
                        Controller.Switchbutton(True, True, 10438)
                    Else
                        Controller.Setcheckboxstate(True, False, 349)
                        Controller.Switchbutton(True, False, 10438)
                    End If

                Case 10392   'Button 34 - (Lock X-Axis Regerence))///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10392) = False Then
                        Controller.Setcheckboxstate(True, True, 28)
                        Controller.Switchbutton(True, True, 10392)
                    Else
                        Controller.Setcheckboxstate(True, False, 28)
                        Controller.Switchbutton(True, False, 10392)
                    End If

                Case 10393   'Button 35 - (Lock Y-Axis Regerence))///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10393) = False Then
                        Controller.Setcheckboxstate(True, True, 29)
                        Controller.Switchbutton(True, True, 10393)
                    Else
                        Controller.Setcheckboxstate(True, False, 29)
                        Controller.Switchbutton(True, False, 10393)
                    End If

                Case 10394   'Button 36 - (Lock Z-Axis Regerence))///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10394) = False Then
                        Controller.Setcheckboxstate(True, True, 30)
                        Controller.Switchbutton(True, True, 10394)
                    Else
                        Controller.Setcheckboxstate(True, False, 30)
                        Controller.Switchbutton(True, False, 10394)
                    End If

                Case 10395   'Button 37 - (Show Ncomp Position))///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10395) = False Then
                        Controller.Setcheckboxstate(True, True, 144)
                        Controller.Switchbutton(True, True, 10395)
                    Else
                        Controller.Setcheckboxstate(True, False, 144)
                        Controller.Switchbutton(True, False, 10395)
                    End If

                Case 10396   'Button 38 - (Show X Reference)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10396) = False Then
                        Controller.Setcheckboxstate(True, True, 31)
                        Controller.Switchbutton(True, True, 10396)
                    Else
                        Controller.Setcheckboxstate(True, False, 31)
                        Controller.Switchbutton(True, False, 10396)
                    End If

                Case 10397   'Button 39 - (Show Y Reference)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10397) = False Then
                        Controller.Setcheckboxstate(True, True, 32)
                        Controller.Switchbutton(True, True, 10397)
                    Else
                        Controller.Setcheckboxstate(True, False, 32)
                        Controller.Switchbutton(True, False, 10397)
                    End If

                Case 10398   'Button 40 - (Show Z Reference)///////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10398) = False Then
                        Controller.Setcheckboxstate(True, True, 33)
                        Controller.Switchbutton(True, True, 10398)
                    Else
                        Controller.Setcheckboxstate(True, False, 33)
                        Controller.Switchbutton(True, False, 10398)
                    End If


                Case 10399  '/////////////////////////////////////////////////// Show geometry calculations

                    If Controller.Getbuttonstate(10399) = False Then
                        Controller.Setcheckboxstate(True, True, 34)
                        Controller.Switchbutton(True, True, 10399)
                    Else
                        Controller.Setcheckboxstate(True, False, 34)
                        Controller.Switchbutton(True, False, 10399)
                    End If

                Case 10400  '/////////////////////////////////////////////////// Show Operations

                    If Controller.Getbuttonstate(10400) = False Then
                        Controller.Setcheckboxstate(True, True, 35)
                        Controller.Switchbutton(True, True, 10400)
                    Else
                        Controller.Setcheckboxstate(True, False, 35)
                        Controller.Switchbutton(True, False, 10400)
                    End If

                Case 10401  '/////////////////////////////////////////////////// Show the "Remove offest" function

                    If Controller.Getbuttonstate(10401) = False Then
                        Controller.Setcheckboxstate(True, True, 36)
                        Controller.Switchbutton(True, True, 10401)
                    Else
                        Controller.Setcheckboxstate(True, False, 36)
                        Controller.Switchbutton(True, False, 10401)
                    End If


                Case 10439   'Button 43 - ////////////////////////////////////////////// enable G Codes vs Gm

                    If Controller.Getbuttonstate(10439) = False Then
                        Controller.Setcheckboxstate(True, True, 350)
                        Controller.Switchbutton(True, True, 10439)
                    Else
                        Controller.Setcheckboxstate(True, False, 350)
                        Controller.Switchbutton(True, False, 10439)
                    End If

                Case 10655  '/////////////////////////////////////////////////// Simultaneous Scale on

                    If Controller.Getbuttonstate(10655) = False Then
                        Controller.Setcheckboxstate(True, True, 369)
                        Controller.Switchbutton(True, True, 10655)
                    Else
                        Controller.Setcheckboxstate(True, False, 369)
                        Controller.Switchbutton(True, False, 10655)
                    End If


                Case 10656   '/////////////////////////////////////////////////// Simultaneous Mirror On

                    If Controller.Getbuttonstate(10656) = False Then
                        Controller.Setcheckboxstate(True, True, 373)
                        Controller.Switchbutton(True, True, 10656)
                    Else
                        Controller.Setcheckboxstate(True, False, 373)
                        Controller.Switchbutton(True, False, 10656)
                    End If

                Case 10402   '/////////////////////////////////////////////////// Set-Reference-X

                    If Controller.Getbuttonstate(10402) = False Then
                        Controller.Setcheckboxstate(True, True, 37)
                        Controller.Switchbutton(True, True, 10402)
                    Else
                        Controller.Setcheckboxstate(True, False, 37)
                        Controller.Switchbutton(True, False, 10402)
                    End If


                Case 10403  '/////////////////////////////////////////////////// Set-Reference-Y

                    If Controller.Getbuttonstate(10403) = False Then
                        Controller.Setcheckboxstate(True, True, 38)
                        Controller.Switchbutton(True, True, 10403)
                    Else
                        Controller.Setcheckboxstate(True, False, 38)
                        Controller.Switchbutton(True, False, 10403)
                    End If

                Case 10404  '/////////////////////////////////////////////////// Set-Reference-Z

                    If Controller.Getbuttonstate(10404) = False Then
                        Controller.Setcheckboxstate(True, True, 39)
                        Controller.Switchbutton(True, True, 10404)
                    Else
                        Controller.Setcheckboxstate(True, False, 39)
                        Controller.Switchbutton(True, False, 10404)
                    End If

                Case 10405   '/////////////////////////////////////////////////// Show Ncomp Activation button

                    If Controller.Getbuttonstate(10405) = False Then
                        Controller.Setcheckboxstate(True, True, 145)
                        Controller.Switchbutton(True, True, 10405)
                    Else
                        Controller.Setcheckboxstate(True, False, 145)
                        Controller.Switchbutton(True, False, 10405)
                    End If

                Case 10406   '/////////////////////////////////////////////////// Start-Point-Search

                    If Controller.Getbuttonstate(10406) = False Then
                        Controller.Setcheckboxstate(True, True, 40)
                        Controller.Switchbutton(True, True, 10406)
                    Else
                        Controller.Setcheckboxstate(True, False, 40)
                        Controller.Switchbutton(True, False, 10406)
                    End If


                Case 10407  '/////////////////////////////////////////////////// Show Probe Button

                    If Controller.Getbuttonstate(10407) = False Then
                        Controller.Setcheckboxstate(True, True, 41)
                        Controller.Switchbutton(True, True, 10407)
                    Else
                        Controller.Setcheckboxstate(True, False, 41)
                        Controller.Switchbutton(True, False, 10407)
                    End If

                Case 10408  '/////////////////////////////////////////////////// Show Tool Change Button

                    If Controller.Getbuttonstate(10408) = False Then
                        Controller.Setcheckboxstate(True, True, 42)
                        Controller.Switchbutton(True, True, 10408)
                    Else
                        Controller.Setcheckboxstate(True, False, 42)
                        Controller.Switchbutton(True, False, 10408)
                    End If

                Case 10409  '/////////////////////////////////////////////////// Show Keyboard Shortcut Button

                    If Controller.Getbuttonstate(10409) = False Then
                        Controller.Setcheckboxstate(True, True, 43)
                        Controller.Switchbutton(True, True, 10409)
                    Else
                        Controller.Setcheckboxstate(True, False, 43)
                        Controller.Switchbutton(True, False, 10409)
                    End If

                Case 10410  '/////////////////////////////////////////////////// Show Help Button

                    If Controller.Getbuttonstate(10410) = False Then
                        Controller.Setcheckboxstate(True, True, 44)
                        Controller.Switchbutton(True, True, 10410)
                    Else
                        Controller.Setcheckboxstate(True, False, 44)
                        Controller.Switchbutton(True, False, 10410)
                    End If

                Case 10411  '/////////////////////////////////////////////////// Show Macro Button

                    If Controller.Getbuttonstate(10411) = False Then
                        Controller.Setcheckboxstate(True, True, 45)
                        Controller.Switchbutton(True, True, 10411)
                    Else
                        Controller.Setcheckboxstate(True, False, 45)
                        Controller.Switchbutton(True, False, 10411)
                    End If


                Case 10440   ' Show Exit Button /////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10440) = False Then
                        Controller.Setcheckboxstate(True, True, 351)
                        Controller.Switchbutton(True, True, 10440)
                    Else
                        Controller.Setcheckboxstate(True, False, 351)
                        Controller.Switchbutton(True, False, 10440)
                    End If

                Case 10657  '/////////////////////////////////////////////////// Show Tool Change Button

                    If Controller.Getbuttonstate(10657) = False Then
                        Controller.Setcheckboxstate(True, True, 370)
                        Controller.Switchbutton(True, True, 10657)
                    Else
                        Controller.Setcheckboxstate(True, False, 370)
                        Controller.Switchbutton(True, False, 10657)
                    End If

                Case 10658  '/////////////////////////////////////////////////// Show Language Button

                    If Controller.Getbuttonstate(10658) = False Then
                        Controller.Setcheckboxstate(True, True, 374)
                        Controller.Switchbutton(True, True, 10658)
                    Else
                        Controller.Setcheckboxstate(True, False, 374)
                        Controller.Switchbutton(True, False, 10658)
                    End If

                Case 10412  '/////////////////////////////////////////////////// Show Tool Test Button

                    If Controller.Getbuttonstate(10412) = False Then
                        Controller.Setcheckboxstate(True, True, 46)
                        Controller.Switchbutton(True, True, 10412)
                    Else
                        Controller.Setcheckboxstate(True, False, 46)
                        Controller.Switchbutton(True, False, 10412)
                    End If

                Case 10413  '/////////////////////////////////////////////////// Smart-Dry-Run

                    If Controller.Getbuttonstate(10413) = False Then
                        Controller.Setcheckboxstate(True, True, 47)
                        Controller.Switchbutton(True, True, 10413)
                    Else
                        Controller.Setcheckboxstate(True, False, 47)
                        Controller.Switchbutton(True, False, 10413)
                    End If


                Case 10414   'Button 54 - //////////////////////////////////////////////////////Tool Check

                    If Controller.Getbuttonstate(10414) = False Then
                        Controller.Setcheckboxstate(True, True, 48)
                        Controller.Switchbutton(True, True, 10414)
                    Else
                        Controller.Setcheckboxstate(True, False, 48)
                        Controller.Switchbutton(True, False, 10414)
                    End If


                Case 10415   ' enable Zero Z

                    If Controller.Getbuttonstate(10415) = False Then
                        Controller.Setcheckboxstate(True, True, 146)
                        Controller.Switchbutton(True, True, 10415)
                    Else
                        Controller.Setcheckboxstate(True, False, 146)
                        Controller.Switchbutton(True, False, 10415)
                    End If

                Case 10416  '/////////////////////////////////////////////////////////////////////////Show Screen Saver Button

                    If Controller.Getbuttonstate(10416) = False Then
                        Controller.Setcheckboxstate(True, True, 49)
                        Controller.Switchbutton(True, True, 10416)
                    Else
                        Controller.Setcheckboxstate(True, False, 49)
                        Controller.Switchbutton(True, False, 10416)
                    End If

                Case 10417   ' ////////////////////////////////////////////////////////////////////Show go to start

                    If Controller.Getbuttonstate(10417) = False Then
                        Controller.Setcheckboxstate(True, True, 50)
                        Controller.Switchbutton(True, True, 10417)
                    Else
                        Controller.Setcheckboxstate(True, False, 50)
                        Controller.Switchbutton(True, False, 10417)
                    End If

                Case 10418   'Button 59 - //////////////////////////////////////////////////////Show jump to line button

                    If Controller.Getbuttonstate(10418) = False Then
                        Controller.Setcheckboxstate(True, True, 51)
                        Controller.Switchbutton(True, True, 10418)
                    Else
                        Controller.Setcheckboxstate(True, False, 51)
                        Controller.Switchbutton(True, False, 10418)
                    End If


                Case 10419  '/////////////////////////////////////////////////// Cutter Dia. Comp

                    If Controller.Getbuttonstate(10419) = False Then
                        Controller.Setcheckboxstate(True, True, 52)
                        Controller.Switchbutton(True, True, 10419)
                    Else
                        Controller.Setcheckboxstate(True, False, 52)
                        Controller.Switchbutton(True, False, 10419)
                    End If


                Case 10420  '/////////////////////////////////////////////////// Tangential Control

                    If Controller.Getbuttonstate(10420) = False Then
                        Controller.Setcheckboxstate(True, True, 53)
                        Controller.Switchbutton(True, True, 10420)
                    Else
                        Controller.Setcheckboxstate(True, False, 53)
                        Controller.Switchbutton(True, False, 10420)
                    End If


                Case 10421  '/////////////////////////////////////////////////// Z - Probing

                    If Controller.Getbuttonstate(10421) = False Then
                        Controller.Setcheckboxstate(True, True, 54)
                        Controller.Switchbutton(True, True, 10421)
                    Else
                        Controller.Setcheckboxstate(True, False, 54)
                        Controller.Switchbutton(True, False, 10421)
                    End If

                Case 10441 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10441) = False Then
                        Controller.Setcheckboxstate(True, True, 352)
                        Controller.Switchbutton(True, True, 10441)
                    Else
                        Controller.Setcheckboxstate(True, False, 352)
                        Controller.Switchbutton(True, False, 10441)
                    End If

                Case 10659 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10659) = False Then
                        Controller.Setcheckboxstate(True, True, 371)
                        Controller.Switchbutton(True, True, 10659)
                    Else
                        Controller.Setcheckboxstate(True, False, 371)
                        Controller.Switchbutton(True, False, 10659)
                    End If

                Case 10660 '/////////////////////////////////////////////////////////////////////////////////////

                    If Controller.Getbuttonstate(10660) = False Then
                        Controller.Setcheckboxstate(True, True, 375)
                        Controller.Switchbutton(True, True, 10660)
                    Else
                        Controller.Setcheckboxstate(True, False, 375)
                        Controller.Switchbutton(True, False, 10660)
                    End If

                Case 10422 ' Max-X

                    If Controller.Getbuttonstate(10422) = False Then
                        Controller.Setcheckboxstate(True, True, 61)
                        Controller.Switchbutton(True, True, 10422)
                        Controller.Setcheckboxstate(True, False, 62)
                        Controller.Switchbutton(True, False, 10427)
                    Else
                        Controller.Setcheckboxstate(True, False, 61)
                        Controller.Switchbutton(True, False, 10422)
                    End If


                Case 10423  '/////////////////////////////////////////////////// MAX-Z

                    If Controller.Getbuttonstate(10423) = False Then
                        Controller.Setcheckboxstate(True, True, 63)
                        Controller.Switchbutton(True, True, 10423)
                    Else
                        Controller.Setcheckboxstate(True, False, 63)
                        Controller.Switchbutton(True, False, 10423)
                    End If


                Case 10424  '/////////////////////////////////////////////////// MAX-Y

                    If Controller.Getbuttonstate(10424) = False Then
                        Controller.Setcheckboxstate(True, True, 64)
                        Controller.Switchbutton(True, True, 10424)
                    Else
                        Controller.Setcheckboxstate(True, False, 64)
                        Controller.Switchbutton(True, False, 10424)
                    End If

                Case 10425  '/////////////////////////////////////////////////// Use Axismaxima

                    If Controller.Getbuttonstate(10425) = False Then
                        Controller.Setcheckboxstate(True, True, 226)
                        Controller.Switchbutton(True, True, 10425)
                    Else
                        Controller.Setcheckboxstate(True, False, 226)
                        Controller.Switchbutton(True, False, 10425)
                    End If

                Case 10426 '/////////////////////////////////////////////////// Zoom Axismaxima

                    If Controller.Getbuttonstate(10426) = False Then
                        Controller.Setcheckboxstate(True, True, 201)
                        Controller.Switchbutton(True, True, 10426)
                    Else
                        Controller.Setcheckboxstate(True, False, 201)
                        Controller.Switchbutton(True, False, 10426)
                    End If


                Case 10427  '/////////////////////////////////////////////////// MAX-X

                    If Controller.Getbuttonstate(10427) = False Then
                        Controller.Setcheckboxstate(True, True, 62)
                        Controller.Switchbutton(True, True, 10427)
                        Controller.Setcheckboxstate(True, False, 61)
                        Controller.Switchbutton(True, False, 10422)
                    Else
                        Controller.Setcheckboxstate(True, False, 62)
                        Controller.Switchbutton(True, False, 10427)
                    End If

                Case 10428    ' Show Z0-Bottom

                    If Controller.Getbuttonstate(10428) = False Then
                        Controller.Setcheckboxstate(True, True, 65)
                        Controller.Switchbutton(True, True, 10428)
                    Else
                        Controller.Setcheckboxstate(True, False, 65)
                        Controller.Switchbutton(True, False, 10428)
                    End If


                Case 10429   'Button 87 - ////////////////////////////////////////////////////////////////////// Bit Vec Selection

                    If Controller.Getbuttonstate(10429) = False Then
                        Controller.Setcheckboxstate(True, True, 66)
                        Controller.Switchbutton(True, True, 10429)
                    Else
                        Controller.Setcheckboxstate(True, False, 66)
                        Controller.Switchbutton(True, False, 10429)
                    End If


                Case 10430   'Button 88 - ////////////////////////////////////////////////////////////////////// Work Piece Selection

                    If Controller.Getbuttonstate(10430) = False Then
                        Controller.Setcheckboxstate(True, True, 67)
                        Controller.Switchbutton(True, True, 10430)
                    Else
                        Controller.Setcheckboxstate(True, False, 67)
                        Controller.Switchbutton(True, False, 10430)
                    End If


                Case 10431  '/////////////////////////////////////////////////// X - Center

                    If Controller.Getbuttonstate(10431) = False Then
                        Controller.Setcheckboxstate(True, True, 68)
                        Controller.Switchbutton(True, True, 10431)
                    Else
                        Controller.Setcheckboxstate(True, False, 68)
                        Controller.Switchbutton(True, False, 10431)
                    End If


                Case 10432   'Button 90 - //////////////////////////////////////////////////////////////////////// Y - Center

                    If Controller.Getbuttonstate(10432) = False Then
                        Controller.Setcheckboxstate(True, True, 69)
                        Controller.Switchbutton(True, True, 10432)
                    Else
                        Controller.Setcheckboxstate(True, False, 69)
                        Controller.Switchbutton(True, False, 10432)
                    End If

                Case 10433  '/////////////////////////////////////////////////// Z - Bottom

                    If Controller.Getbuttonstate(10433) = False Then
                        Controller.Setcheckboxstate(True, True, 70)
                        Controller.Switchbutton(True, True, 10433)
                    Else
                        Controller.Setcheckboxstate(True, False, 70)
                        Controller.Switchbutton(True, False, 10433)
                    End If


                Case 10434  '/////////////////////////////////////////////////// Tilt Table - Calibration

                    If Controller.Getbuttonstate(10434) = False Then
                        Controller.Setcheckboxstate(True, True, 71)
                        Controller.Switchbutton(True, True, 10434)
                    Else
                        Controller.Setcheckboxstate(True, False, 71)
                        Controller.Switchbutton(True, False, 10434)
                    End If


                Case 10435   'Button 93 - //////////////////////////////////////////////////////////////////////// Raster Angle

                    If Controller.Getbuttonstate(10435) = False Then
                        Controller.Setcheckboxstate(True, True, 72)
                        Controller.Switchbutton(True, True, 10435)
                    Else
                        Controller.Setcheckboxstate(True, False, 72)
                        Controller.Switchbutton(True, False, 10435)
                    End If


                Case 10443  '/////////////////////////////////////////////////// Show Line Numbers

                    If Controller.Getbuttonstate(10443) = False Then
                        Controller.Setcheckboxstate(True, True, 55)
                        Controller.Switchbutton(True, True, 10443)
                    Else
                        Controller.Setcheckboxstate(True, False, 55)
                        Controller.Switchbutton(True, False, 10443)
                    End If


                Case 10444   'Button 95 - //////////////////////////////////////////////////////Use New Line Entry

                    If Controller.Getbuttonstate(10444) = False Then
                        Controller.Setcheckboxstate(True, True, 56)
                        Controller.Switchbutton(True, True, 10444)
                    Else
                        Controller.Setcheckboxstate(True, False, 56)
                        Controller.Switchbutton(True, False, 10444)
                    End If

                Case 10445    ' Original Color Profile

                    If Controller.Getbuttonstate(10445) = False Then
                        Controller.Setcheckboxstate(True, True, 225)
                        Controller.Switchbutton(True, True, 10445)
                    Else
                        Controller.Setcheckboxstate(True, False, 225)
                        Controller.Switchbutton(True, False, 10445)
                    End If

                Case 10446 '/////////////////////////////////////////////////// New Color Profile

                    If Controller.Getbuttonstate(10446) = False Then
                        Controller.Setcheckboxstate(True, True, 57)
                        Controller.Switchbutton(True, True, 10446)
                    Else
                        Controller.Setcheckboxstate(True, False, 57)
                        Controller.Switchbutton(True, False, 10446)
                    End If

                Case 10447   '/////////////////////////////////////////////////// Save Macros on UCCNC shutdown

                    If Controller.Getbuttonstate(10447) = False Then
                        Controller.Setcheckboxstate(True, True, 237)
                        Controller.Switchbutton(True, True, 10447)
                    Else
                        Controller.Setcheckboxstate(True, False, 237)
                        Controller.Switchbutton(True, False, 10447)
                    End If

                Case 10448   '/////////////////////////////////////////////////// enable Macro Editor line numbering

                    If Controller.Getbuttonstate(10448) = False Then
                        Controller.Setcheckboxstate(True, True, 59)
                        Controller.Switchbutton(True, True, 10448)
                    Else
                        Controller.Setcheckboxstate(True, False, 59)
                        Controller.Switchbutton(True, False, 10448)
                    End If

                Case 10450 '/////////////////////////////////////////////////// enable Max Accel profiles

                    If Controller.Getbuttonstate(10450) = False Then
                        Controller.Setcheckboxstate(True, True, 211)
                        Controller.Switchbutton(True, True, 10450)
                    Else
                        Controller.Setcheckboxstate(True, False, 211)
                        Controller.Switchbutton(True, False, 10450)
                    End If


                Case 10451 '/////////////////////////////////////////////////// Allow pop-up keyboard

                    If Controller.Getbuttonstate(10451) = False Then
                        Controller.Setcheckboxstate(True, True, 148)
                        Controller.Switchbutton(True, True, 10451)
                    Else
                        Controller.Setcheckboxstate(True, False, 148)
                        Controller.Switchbutton(True, False, 10451)
                    End If

                Case 10452  '/////////////////////////////////////////////////// Thread_Mill show Left-Hand

                    If Controller.Getbuttonstate(10452) = False Then
                        Controller.Setcheckboxstate(True, True, 81)
                        Controller.Switchbutton(True, True, 10452)
                    Else
                        Controller.Setcheckboxstate(True, False, 81)
                        Controller.Switchbutton(True, False, 10452)
                    End If

                Case 10453  '/////////////////////////////////////////////////// Thread_Mill show number of passes

                    If Controller.Getbuttonstate(10453) = False Then
                        Controller.Setcheckboxstate(True, True, 82)
                        Controller.Switchbutton(True, True, 10453)
                    Else
                        Controller.Setcheckboxstate(True, False, 82)
                        Controller.Switchbutton(True, False, 10453)
                    End If

                Case 10454 '/////////////////////////////////////////////////// Thread_Mill show number of taps

                    If Controller.Getbuttonstate(10454) = False Then
                        Controller.Setcheckboxstate(True, True, 83)
                        Controller.Switchbutton(True, True, 10454)
                    Else
                        Controller.Setcheckboxstate(True, False, 83)
                        Controller.Switchbutton(True, False, 10454)
                    End If

                Case 10455   'Button 114 - /////////////////////////////////////////////////// Thread_Mill show major feed rate

                    If Controller.Getbuttonstate(10455) = False Then
                        Controller.Setcheckboxstate(True, True, 84)
                        Controller.Switchbutton(True, True, 10455)
                    Else
                        Controller.Setcheckboxstate(True, False, 84)
                        Controller.Switchbutton(True, False, 10455)
                    End If

                Case 10456   '/////////////////////////////////////////////////// Thread_Mill show minor feed rate

                    If Controller.Getbuttonstate(10456) = False Then
                        Controller.Setcheckboxstate(True, True, 85)
                        Controller.Switchbutton(True, True, 10456)
                    Else
                        Controller.Setcheckboxstate(True, False, 85)
                        Controller.Switchbutton(True, False, 10456)
                    End If

                Case 10457 '/////////////////////////////////////////////////// Show jog ahead

                    If Controller.Getbuttonstate(10457) = False Then
                        Controller.Setcheckboxstate(True, True, 223)
                        Controller.Switchbutton(True, True, 10457)
                    Else
                        Controller.Setcheckboxstate(True, False, 223)
                        Controller.Switchbutton(True, False, 10457)
                    End If

                Case 10458 '/////////////////////////////////////////////////// Ferquency / Doteprice Button

                    If Controller.Getbuttonstate(10458) = False Then
                        Controller.Setcheckboxstate(True, True, 221)
                        Controller.Switchbutton(True, True, 10458)
                    Else
                        Controller.Setcheckboxstate(True, False, 221)
                        Controller.Switchbutton(True, False, 10458)
                    End If

                Case 10459 '/////////////////////////////////////////////////// Servo fault clear

                    If Controller.Getbuttonstate(10459) = False Then
                        Controller.Setcheckboxstate(True, True, 224)
                        Controller.Switchbutton(True, True, 10459)
                    Else
                        Controller.Setcheckboxstate(True, False, 224)
                        Controller.Switchbutton(True, False, 10459)
                    End If

                Case 10460  '/////////////////////////////////////////////////// View laser detail

                    If Controller.Getbuttonstate(10460) = False Then
                        Controller.Setcheckboxstate(True, True, 238)
                        Controller.Switchbutton(True, True, 10460)
                    Else
                        Controller.Setcheckboxstate(True, False, 238)
                        Controller.Switchbutton(True, False, 10460)
                    End If

                Case 10461  '/////////////////////////////////////////////////// View laser detail Average

                    If Controller.Getbuttonstate(10461) = False Then
                        Controller.Setcheckboxstate(True, True, 239)
                        Controller.Switchbutton(True, True, 10461)
                    Else
                        Controller.Setcheckboxstate(True, False, 239)
                        Controller.Switchbutton(True, False, 10461)
                    End If

                Case 10462 '/////////////////////////////////////////////////// View Laser Detail BasePower / IT7

                    If Controller.Getbuttonstate(10462) = False Then
                        Controller.Setcheckboxstate(True, True, 240)
                        Controller.Switchbutton(True, True, 10462)
                    Else
                        Controller.Setcheckboxstate(True, False, 240)
                        Controller.Switchbutton(True, False, 10462)
                    End If

                Case 10463  '/////////////////////////////////////////////////// Show barcode X min limit

                    If Controller.Getbuttonstate(10463) = False Then
                        Controller.Setcheckboxstate(True, True, 91)
                        Controller.Switchbutton(True, True, 10463)
                    Else
                        Controller.Setcheckboxstate(True, False, 91)
                        Controller.Switchbutton(True, False, 10463)
                    End If

                Case 10464   '/////////////////////////////////////////////////// Show barcode X max limit

                    If Controller.Getbuttonstate(10464) = False Then
                        Controller.Setcheckboxstate(True, True, 92)
                        Controller.Switchbutton(True, True, 10464)
                    Else
                        Controller.Setcheckboxstate(True, False, 92)
                        Controller.Switchbutton(True, False, 10464)
                    End If


                Case 10465 '/////////////////////////////////////////////////// Show barcode Y min limit

                    If Controller.Getbuttonstate(10465) = False Then
                        Controller.Setcheckboxstate(True, True, 93)
                        Controller.Switchbutton(True, True, 10465)
                    Else
                        Controller.Setcheckboxstate(True, False, 93)
                        Controller.Switchbutton(True, False, 10465)
                    End If

                Case 10466   '/////////////////////////////////////////////////// Show barcode Y max limit

                    If Controller.Getbuttonstate(10466) = False Then
                        Controller.Setcheckboxstate(True, True, 94)
                        Controller.Switchbutton(True, True, 10466)
                    Else
                        Controller.Setcheckboxstate(True, False, 94)
                        Controller.Switchbutton(True, False, 10466)
                    End If

                Case 10467  '/////////////////////////////////////////////////// Show auto run

                    If Controller.Getbuttonstate(10467) = False Then
                        Controller.Setcheckboxstate(True, True, 95)
                        Controller.Switchbutton(True, True, 10467)
                    Else
                        Controller.Setcheckboxstate(True, False, 95)
                        Controller.Switchbutton(True, False, 10467)
                    End If


                Case 10468 '/////////////////////////////////////////////////// Automatic Tool Changer

                    If Controller.Getbuttonstate(10468) = False Then
                        Controller.Setcheckboxstate(True, True, 96)
                        Controller.Switchbutton(True, True, 10468)
                    Else
                        Controller.Setcheckboxstate(True, False, 96)
                        Controller.Switchbutton(True, False, 10468)
                    End If


                Case 10469 '/////////////////////////////////////////////////// Show TS wear comp

                    If Controller.Getbuttonstate(10469) = False Then
                        Controller.Setcheckboxstate(True, True, 97)
                        Controller.Switchbutton(True, True, 10469)
                    Else
                        Controller.Setcheckboxstate(True, False, 97)
                        Controller.Switchbutton(True, False, 10469)
                    End If

                Case 10470  '/////////////////////////////////////////////////// Automatic Length Offset Calculation

                    If Controller.Getbuttonstate(10470) = False Then
                        Controller.Setcheckboxstate(True, True, 98)
                        Controller.Switchbutton(True, True, 10470)
                    Else
                        Controller.Setcheckboxstate(True, False, 98)
                        Controller.Switchbutton(True, False, 10470)
                    End If

                Case 10471  '/////////////////////////////////////////////////// Zero Z During Tool Lost

                    If Controller.Getbuttonstate(10471) = False Then
                        Controller.Setcheckboxstate(True, True, 99)
                        Controller.Switchbutton(True, True, 10471)
                    Else
                        Controller.Setcheckboxstate(True, False, 99)
                        Controller.Switchbutton(True, False, 10471)
                    End If


                Case 10472 '/////////////////////////////////////////////////// z pos MDI local

                    If Controller.Getbuttonstate(10472) = False Then
                        Controller.Setcheckboxstate(True, True, 100)
                        Controller.Switchbutton(True, True, 10472)
                    Else
                        Controller.Setcheckboxstate(True, False, 100)
                        Controller.Switchbutton(True, False, 10472)
                    End If

                Case 10473  '/////////////////////////////////////////////////// Show Skew

                    If Controller.Getbuttonstate(10473) = False Then
                        Controller.Setcheckboxstate(True, True, 101)
                        Controller.Switchbutton(True, True, 10473)
                    Else
                        Controller.Setcheckboxstate(True, False, 101)
                        Controller.Switchbutton(True, False, 10473)
                    End If

                Case 10474  '/////////////////////////////////////////////////// Axis Enable / Tip Setting

                    If Controller.Getbuttonstate(10474) = False Then
                        Controller.Setcheckboxstate(True, True, 102)
                        Controller.Switchbutton(True, True, 10474)
                    Else
                        Controller.Setcheckboxstate(True, False, 102)
                        Controller.Switchbutton(True, False, 10474)
                    End If


                Case 10475  '/////////////////////////////////////////////////// Error Range Setting

                    If Controller.Getbuttonstate(10475) = False Then
                        Controller.Setcheckboxstate(True, True, 103)
                        Controller.Switchbutton(True, True, 10475)
                    Else
                        Controller.Setcheckboxstate(True, False, 103)
                        Controller.Switchbutton(True, False, 10475)
                    End If

                Case 10476 '/////////////////////////////////////////////////// Emergency Limit mod between G53

                    If Controller.Getbuttonstate(10476) = False Then
                        Controller.Setcheckboxstate(True, True, 104)
                        Controller.Switchbutton(True, True, 10476)
                    Else
                        Controller.Setcheckboxstate(True, False, 104)
                        Controller.Switchbutton(True, False, 10476)
                    End If

                Case 10477 '/////////////////////////////////////////////////// Laser Auto Focus

                    If Controller.Getbuttonstate(10477) = False Then
                        Controller.Setcheckboxstate(True, True, 105)
                        Controller.Switchbutton(True, True, 10477)
                    Else
                        Controller.Setcheckboxstate(True, False, 105)
                        Controller.Switchbutton(True, False, 10477)
                    End If

                Case 10478 '/////////////////////////////////////////////////// Laser Auto Focus Position Locking

                    If Controller.Getbuttonstate(10478) = False Then
                        Controller.Setcheckboxstate(True, True, 106)
                        Controller.Switchbutton(True, True, 10478)
                    Else
                        Controller.Setcheckboxstate(True, False, 106)
                        Controller.Switchbutton(True, False, 10478)
                    End If

                Case 10479 '/////////////////////////////////////////////////// Show Setup Probe Button

                    If Controller.Getbuttonstate(10479) = False Then
                        Controller.Setcheckboxstate(True, True, 107)
                        Controller.Switchbutton(True, True, 10479)
                    Else
                        Controller.Setcheckboxstate(True, False, 107)
                        Controller.Switchbutton(True, False, 10479)
                    End If

                Case 10480   '/////////////////////////////////////////////////// Show File Manager Exit Button

                    If Controller.Getbuttonstate(10480) = False Then
                        Controller.Setcheckboxstate(True, True, 108)
                        Controller.Switchbutton(True, True, 10480)
                    Else
                        Controller.Setcheckboxstate(True, False, 108)
                        Controller.Switchbutton(True, False, 10480)
                    End If

                Case 10481   '/////////////////////////////////////////////////// Change Exit Button

                    If Controller.Getbuttonstate(10481) = False Then
                        Controller.Setcheckboxstate(True, True, 109)
                        Controller.Switchbutton(True, True, 10481)
                    Else
                        Controller.Setcheckboxstate(True, False, 109)
                        Controller.Switchbutton(True, False, 10481)
                    End If

                Case 10482   '/////////////////////////////////////////////////// Show Macro Exit Button

                    If Controller.Getbuttonstate(10482) = False Then
                        Controller.Setcheckboxstate(True, True, 110)
                        Controller.Switchbutton(True, True, 10482)
                    Else
                        Controller.Setcheckboxstate(True, False, 110)
                        Controller.Switchbutton(True, False, 10482)
                    End If

                Case 10483  '/////////////////////////////////////////////////// Probe move exit

                    If Controller.Getbuttonstate(10483) = False Then
                        Controller.Setcheckboxstate(True, True, 111)
                        Controller.Switchbutton(True, True, 10483)
                    Else
                        Controller.Setcheckboxstate(True, False, 111)
                        Controller.Switchbutton(True, False, 10483)
                    End If

                Case 10484 '/////////////////////////////////////////////////// Laser Abort z / feed

                    If Controller.Getbuttonstate(10484) = False Then
                        Controller.Setcheckboxstate(True, True, 112)
                        Controller.Switchbutton(True, True, 10484)
                    Else
                        Controller.Setcheckboxstate(True, False, 112)
                        Controller.Switchbutton(True, False, 10484)
                    End If

                Case 10485   '/////////////////////////////////////////////////// Laser Spindle on

                    If Controller.Getbuttonstate(10485) = False Then
                        Controller.Setcheckboxstate(True, True, 113)
                        Controller.Switchbutton(True, True, 10485)
                    Else
                        Controller.Setcheckboxstate(True, False, 113)
                        Controller.Switchbutton(True, False, 10485)
                    End If


                Case 10486  '/////////////////////////////////////////////////// Thread_Mill show thread RH/lh button on main screen

                    If Controller.Getbuttonstate(10486) = False Then
                        Controller.Setcheckboxstate(True, True, 114)
                        Controller.Switchbutton(True, True, 10486)
                    Else
                        Controller.Setcheckboxstate(True, False, 114)
                        Controller.Switchbutton(True, False, 10486)
                    End If


                Case 10487    '/////////////////////////////////////////////////// Thread_Mill show thread craft button on main screen

                    If Controller.Getbuttonstate(10487) = False Then
                        Controller.Setcheckboxstate(True, True, 115)
                        Controller.Switchbutton(True, True, 10487)
                    Else
                        Controller.Setcheckboxstate(True, False, 115)
                        Controller.Switchbutton(True, False, 10487)
                    End If

                Case 10488    '/////////////////////////////////////////////////// Thread_Mill show thread         (TPI or pitch) button on main screen

                    If Controller.Getbuttonstate(10488) = False Then
                        Controller.Setcheckboxstate(True, True, 116)
                        Controller.Switchbutton(True, True, 10488)
                    Else
                        Controller.Setcheckboxstate(True, False, 116)
                        Controller.Switchbutton(True, False, 10488)
                    End If

                Case 10489  '/////////////////////////////////////////////////// Thread_Mill show major dia button on main screen

                    If Controller.Getbuttonstate(10489) = False Then
                        Controller.Setcheckboxstate(True, True, 117)
                        Controller.Switchbutton(True, True, 10489)
                    Else
                        Controller.Setcheckboxstate(True, False, 117)
                        Controller.Switchbutton(True, False, 10489)
                    End If

                Case 10490   'Button 180 -       /////////////////////////////////////////////////// Tool Diameter High Precision 

                    If Controller.Getbuttonstate(10490) = False Then
                        Controller.Setcheckboxstate(True, True, 118)
                        Controller.Switchbutton(True, True, 10490)
                    Else
                        Controller.Setcheckboxstate(True, False, 118)
                        Controller.Switchbutton(True, False, 10490)
                    End If

                Case 10491  '/////////////////////////////////////////////////// Max spindle speed

                    If Controller.Getbuttonstate(10491) = False Then
                        Controller.Setcheckboxstate(True, True, 119)
                        Controller.Switchbutton(True, True, 10491)
                    Else
                        Controller.Setcheckboxstate(True, False, 119)
                        Controller.Switchbutton(True, False, 10491)
                    End If

                Case 10492  '/////////////////////////////////////////////////// Optimized arc length

                    If Controller.Getbuttonstate(10492) = False Then
                        Controller.Setcheckboxstate(True, True, 120)
                        Controller.Switchbutton(True, True, 10492)
                    Else
                        Controller.Setcheckboxstate(True, False, 120)
                        Controller.Switchbutton(True, False, 10492)
                    End If

                Case 10493 '/////////////////////////////////////////////////// Button 184 - theta init pos ncomp

                    If Controller.Getbuttonstate(10493) = False Then
                        Controller.Setcheckboxstate(True, True, 121)
                        Controller.Switchbutton(True, True, 10493)
                    Else
                        Controller.Setcheckboxstate(True, False, 121)
                        Controller.Switchbutton(True, False, 10493)
                    End If

                Case 10494   '/////////////////////////////////////////////////// Surface Finish Level
                    If Controller.Getbuttonstate(10494) = False Then
                        Controller.Setcheckboxstate(True, True, 122)
                        Controller.Switchbutton(True, True, 10494)
                    Else
                        Controller.Setcheckboxstate(True, False, 122)
                        Controller.Switchbutton(True, False, 10494)
                    End If

                Case 10495                  '/////////////////////////////////////////////////// Lathe Dragging

                    If Controller.Getbuttonstate(10495) = False Then
                        Controller.Setcheckboxstate(True, True, 123)
                        Controller.Switchbutton(True, True, 10495)
                    Else
                        Controller.Setcheckboxstate(True, False, 123)
                        Controller.Switchbutton(True, False, 10495)
                    End If

                Case 10496  '/////////////////////////////////////////////////// Lathe Tool Nose Direction

                    If Controller.Getbuttonstate(10496) = False Then
                        Controller.Setcheckboxstate(True, True, 124)
                        Controller.Switchbutton(True, True, 10496)
                    Else
                        Controller.Setcheckboxstate(True, False, 124)
                        Controller.Switchbutton(True, False, 10496)
                    End If

                Case 10497 '/////////////////////////////////////////////////// Tangential Control Lathe

                    If Controller.Getbuttonstate(10497) = False Then
                        Controller.Setcheckboxstate(True, True, 125)
                        Controller.Switchbutton(True, True, 10497)
                    Else
                        Controller.Setcheckboxstate(True, False, 125)
                        Controller.Switchbutton(True, False, 10497)
                    End If

                Case 10498 '/////////////////////////////////////////////////// Tangential Control Mill

                    If Controller.Getbuttonstate(10498) = False Then
                        Controller.Setcheckboxstate(True, True, 126)
                        Controller.Switchbutton(True, True, 10498)
                    Else
                        Controller.Setcheckboxstate(True, False, 126)
                        Controller.Switchbutton(True, False, 10498)
                    End If

                Case 10499  '/////////////////////////////////////////////////// 3D Profile Compensation

                    If Controller.Getbuttonstate(10499) = False Then
                        Controller.Setcheckboxstate(True, True, 127)
                        Controller.Switchbutton(True, True, 10499)
                    Else
                        Controller.Setcheckboxstate(True, False, 127)
                        Controller.Switchbutton(True, False, 10499)
                    End If

                Case 10500   'Button 193 - /////////////////////////////////////////////////// Y Scan

                    If Controller.Getbuttonstate(10500) = False Then
                        Controller.Setcheckboxstate(True, True, 128)
                        Controller.Switchbutton(True, True, 10500)
                    Else
                        Controller.Setcheckboxstate(True, False, 128)
                        Controller.Switchbutton(True, False, 10500)
                    End If

                Case 10501   '/////////////////////////////////////////////////// Beam deflection compensation

                    If Controller.Getbuttonstate(10501) = False Then
                        Controller.Setcheckboxstate(True, True, 129)
                        Controller.Switchbutton(True, True, 10501)
                    Else
                        Controller.Setcheckboxstate(True, False, 129)
                        Controller.Switchbutton(True, False, 10501)
                    End If


                Case 10502   '/////////////////////////////////////////////////// Thread_Mill show spring passes

                    If Controller.Getbuttonstate(10502) = False Then
                        Controller.Setcheckboxstate(True, True, 130)
                        Controller.Switchbutton(True, True, 10502)
                    Else
                        Controller.Setcheckboxstate(True, False, 130)
                        Controller.Switchbutton(True, False, 10502)
                    End If


                Case 10503  '/////////////////////////////////////////////////// Show Lathe Thread Method Radio Buttons

                    If Controller.Getbuttonstate(10503) = False Then
                        Controller.Setcheckboxstate(True, True, 131)
                        Controller.Switchbutton(True, True, 10503)
                    Else
                        Controller.Setcheckboxstate(True, False, 131)
                        Controller.Switchbutton(True, False, 10503)
                    End If

                Case 10504   'Button 205 - /////////////////////////////////////////////////// Thread_Lathe show thread pitch

                    If Controller.Getbuttonstate(10504) = False Then
                        Controller.Setcheckboxstate(True, True, 132)
                        Controller.Switchbutton(True, True, 10504)
                    Else
                        Controller.Setcheckboxstate(True, False, 132)
                        Controller.Switchbutton(True, False, 10504)
                    End If


                Case 10505  '/////////////////////////////////////////////////// Thread_Lathe show metric passes

                    If Controller.Getbuttonstate(10505) = False Then
                        Controller.Setcheckboxstate(True, True, 133)
                        Controller.Switchbutton(True, True, 10505)
                    Else
                        Controller.Setcheckboxstate(True, False, 133)
                        Controller.Switchbutton(True, False, 10505)
                    End If


                Case 10506  '/////////////////////////////////////////////////// Thread_Lathe show thread rh/lh

                    If Controller.Getbuttonstate(10506) = False Then
                        Controller.Setcheckboxstate(True, True, 134)
                        Controller.Switchbutton(True, True, 10506)
                    Else
                        Controller.Setcheckboxstate(True, False, 134)
                        Controller.Switchbutton(True, False, 10506)
                    End If

                Case 10507  '/////////////////////////////////////////////////// Thread_Lathe show major dia.

                    If Controller.Getbuttonstate(10507) = False Then
                        Controller.Setcheckboxstate(True, True, 135)
                        Controller.Switchbutton(True, True, 10507)
                    Else
                        Controller.Setcheckboxstate(True, False, 135)
                        Controller.Switchbutton(True, False, 10507)
                    End If


                Case 10508 '/////////////////////////////////////////////////// Thread_Lathe show minor dia.

                    If Controller.Getbuttonstate(10508) = False Then
                        Controller.Setcheckboxstate(True, True, 136)
                        Controller.Switchbutton(True, True, 10508)
                    Else
                        Controller.Setcheckboxstate(True, False, 136)
                        Controller.Switchbutton(True, False, 10508)
                    End If

                Case 10509  '/////////////////////////////////////////////////// Thread Lathe z pos.

                    If Controller.Getbuttonstate(10509) = False Then
                        Controller.Setcheckboxstate(True, True, 137)
                        Controller.Switchbutton(True, True, 10509)
                    Else
                        Controller.Setcheckboxstate(True, False, 137)
                        Controller.Switchbutton(True, False, 10509)
                    End If
                Case 10510   'Button 211 - //////////////////////////////////////////////////// Switch Mist on or off

                    If Controller.Getbuttonstate(10510) = False Then
                        Controller.Setcheckboxstate(True, True, 138)
                        Controller.Switchbutton(True, True, 10510)
                    Else
                        Controller.Setcheckboxstate(True, False, 138)
                        Controller.Switchbutton(True, False, 10510)
                    End If


                Case 10511 '/////////////////////////////////////////////////// Emoved Active gmaps label

                    If Controller.Getbuttonstate(10511) = False Then
                        Controller.Setcheckboxstate(True, True, 243)
                        Controller.Switchbutton(True, True, 10511)
                    Else
                        Controller.Setcheckboxstate(True, False, 243)
                        Controller.Switchbutton(True, False, 10511)
                    End If

                Case 10512  '/////////////////////////////////////////////////// Feed rate MDI local /lathe

                    If Controller.Getbuttonstate(10512) = False Then
                        Controller.Setcheckboxstate(True, True, 244)
                        Controller.Switchbutton(True, True, 10512)
                    Else
                        Controller.Setcheckboxstate(True, False, 244)
                        Controller.Switchbutton(True, False, 10512)
                    End If

                Case 10513  '/////////////////////////////////////////////////// Spindle Speed MDI local /lathe

                    If Controller.Getbuttonstate(10513) = False Then
                        Controller.Setcheckboxstate(True, True, 245)
                        Controller.Switchbutton(True, True, 10513)
                    Else
                        Controller.Setcheckboxstate(True, False, 245)
                        Controller.Switchbutton(True, False, 10513)
                    End If

                Case 10514  '/////////////////////////////////////////////////// FeedRate-Slider Stepsize

                    If Controller.Getbuttonstate(10514) = False Then
                        Controller.Setcheckboxstate(True, True, 246)
                        Controller.Switchbutton(True, True, 10514)
                    Else
                        Controller.Setcheckboxstate(True, False, 246)
                        Controller.Switchbutton(True, False, 10514)
                    End If
                Case 10515 '/////////////////////////////////////////////////// Warm-Up Spindle
                    If Controller.Getbuttonstate(10515) = False Then
                        Controller.Setcheckboxstate(True, True, 247)
                        Controller.Switchbutton(True, True, 10515)
                    Else
                        Controller.Setcheckboxstate(True, False, 247)
                        Controller.Switchbutton(True, False, 10515)
                    End If


                Case 10516  '/////////////////////////////////////////////////// Enter-and-Run

                    If Controller.Getbuttonstate(10516) = False Then
                        Controller.Setcheckboxstate(True, True, 248)
                        Controller.Switchbutton(True, True, 10516)
                    Else
                        Controller.Setcheckboxstate(True, False, 248)
                        Controller.Switchbutton(True, False, 10516)
                    End If

                Case 10517  '/////////////////////////////////////////////////// Rotary-Table-Rotation-Toggel

                    If Controller.Getbuttonstate(10517) = False Then
                        Controller.Setcheckboxstate(True, True, 249)
                        Controller.Switchbutton(True, True, 10517)
                    Else
                        Controller.Setcheckboxstate(True, False, 249)
                        Controller.Switchbutton(True, False, 10517)
                    End If

                Case 10518  '/////////////////////////////////////////////////// Axis-Lock-Toggle

                    If Controller.Getbuttonstate(10518) = False Then
                        Controller.Setcheckboxstate(True, True, 250)
                        Controller.Switchbutton(True, True, 10518)
                    Else
                        Controller.Setcheckboxstate(True, False, 250)
                        Controller.Switchbutton(True, False, 10518)
                    End If

                Case 10519 '/////////////////////////////////////////////////// Joystick-Disable-Toggle

                    If Controller.Getbuttonstate(10519) = False Then
                        Controller.Setcheckboxstate(True, True, 251)
                        Controller.Switchbutton(True, True, 10519)
                    Else
                        Controller.Setcheckboxstate(True, False, 251)
                        Controller.Switchbutton(True, False, 10519)
                    End If

                Case 10520  '/////////////////////////////////////////////////// Show Plasma Current

                    If Controller.Getbuttonstate(10520) = False Then
                        Controller.Setcheckboxstate(True, True, 252)
                        Controller.Switchbutton(True, True, 10520)
                    Else
                        Controller.Setcheckboxstate(True, False, 252)
                        Controller.Switchbutton(True, False, 10520)
                    End If


                Case 10521 '/////////////////////////////////////////////////// Show Plasma Voltage

                    If Controller.Getbuttonstate(10521) = False Then
                        Controller.Setcheckboxstate(True, True, 253)
                        Controller.Switchbutton(True, True, 10521)
                    Else
                        Controller.Setcheckboxstate(True, False, 253)
                        Controller.Switchbutton(True, False, 10521)
                    End If


                Case 10522  '/////////////////////////////////////////////////// Plasma distance

                    If Controller.Getbuttonstate(10522) = False Then
                        Controller.Setcheckboxstate(True, True, 254)
                        Controller.Switchbutton(True, True, 10522)
                    Else
                        Controller.Setcheckboxstate(True, False, 254)
                        Controller.Switchbutton(True, False, 10522)
                    End If


                Case 10523  '/////////////////////////////////////////////////// Torch cooldown

                    If Controller.Getbuttonstate(10523) = False Then
                        Controller.Setcheckboxstate(True, True, 255)
                        Controller.Switchbutton(True, True, 10523)
                    Else
                        Controller.Setcheckboxstate(True, False, 255)
                        Controller.Switchbutton(True, False, 10523)
                    End If


                Case 10524   'Button 235 -       /////////////////////////////////////////////////// Ovverride A-Axis rotation

                    If Controller.Getbuttonstate(10524) = False Then
                        Controller.Setcheckboxstate(True, True, 256)
                        Controller.Switchbutton(True, True, 10524)
                    Else
                        Controller.Setcheckboxstate(True, False, 256)
                        Controller.Switchbutton(True, False, 10524)
                    End If

                Case 10525  '/////////////////////////////////////////////////// Ovveride WCS offset for cut plate preset

                    If Controller.Getbuttonstate(10525) = False Then
                        Controller.Setcheckboxstate(True, True, 257)
                        Controller.Switchbutton(True, True, 10525)
                    Else
                        Controller.Setcheckboxstate(True, False, 257)
                        Controller.Switchbutton(True, False, 10525)
                    End If


                Case 10526   'Button 237 - //////////////////////////////////////////////////// Large euclidian move Limit

                    If Controller.Getbuttonstate(10526) = False Then
                        Controller.Setcheckboxstate(True, True, 258)
                        Controller.Switchbutton(True, True, 10526)
                    Else
                        Controller.Setcheckboxstate(True, False, 258)
                        Controller.Switchbutton(True, False, 10526)
                    End If

                Case 10527   '/////////////////////////////////////////////////// Style Sheet default

                    If Controller.Getbuttonstate(10527) = False Then
                        Controller.Setcheckboxstate(True, True, 259)
                        Controller.Switchbutton(True, True, 10527)
                    Else
                        Controller.Setcheckboxstate(True, False, 259)
                        Controller.Switchbutton(True, False, 10527)
                    End If

                Case 10528  '/////////////////////////////////////////////////// Style Sheet Dark Blue

                    If Controller.Getbuttonstate(10528) = False Then
                        Controller.Setcheckboxstate(True, True, 260)
                        Controller.Switchbutton(True, True, 10528)
                    Else
                        Controller.Setcheckboxstate(True, False, 260)
                        Controller.Switchbutton(True, False, 10528)
                    End If


                Case 10529   '/////////////////////////////////////////////////// Style Sheet Dark Ash

                    If Controller.Getbuttonstate(10529) = False Then
                        Controller.Setcheckboxstate(True, True, 261)
                        Controller.Switchbutton(True, True, 10529)
                    Else
                        Controller.Setcheckboxstate(True, False, 261)
                        Controller.Switchbutton(True, False, 10529)
                    End If

                Case 10530   '/////////////////////////////////////////////////// Style Sheet Dark Coffe

                    If Controller.Getbuttonstate(10530) = False Then
                        Controller.Setcheckboxstate(True, True, 262)
                        Controller.Switchbutton(True, True, 10530)
                    Else
                        Controller.Setcheckboxstate(True, False, 262)
                        Controller.Switchbutton(True, False, 10530)
                    End If


                Case 10531  '/////////////////////////////////////////////////// Style Sheet Dark Grayblue

                    If Controller.Getbuttonstate(10531) = False Then
                        Controller.Setcheckboxstate(True, True, 263)
                        Controller.Switchbutton(True, True, 10531)
                    Else
                        Controller.Setcheckboxstate(True, False, 263)
                        Controller.Switchbutton(True, False, 10531)
                    End If

                Case 10532  '/////////////////////////////////////////////////// Style Sheet Dark Green

                    If Controller.Getbuttonstate(10532) = False Then
                        Controller.Setcheckboxstate(True, True, 264)
                        Controller.Switchbutton(True, True, 10532)
                    Else
                        Controller.Setcheckboxstate(True, False, 264)
                        Controller.Switchbutton(True, False, 10532)
                    End If

                Case 10533   '/////////////////////////////////////////////////// Style Sheet Dark Iger

                    If Controller.Getbuttonstate(10533) = False Then
                        Controller.Setcheckboxstate(True, True, 265)
                        Controller.Switchbutton(True, True, 10533)
                    Else
                        Controller.Setcheckboxstate(True, False, 265)
                        Controller.Switchbutton(True, False, 10533)
                    End If

                Case 10534 '/////////////////////////////////////////////////// Style Sheet Dark Iger Blue

                    If Controller.Getbuttonstate(10534) = False Then
                        Controller.Setcheckboxstate(True, True, 266)
                        Controller.Switchbutton(True, True, 10534)
                    Else
                        Controller.Setcheckboxstate(True, False, 266)
                        Controller.Switchbutton(True, False, 10534)
                    End If

                Case 10535  '/////////////////////////////////////////////////// Style Sheet Dark Light Blue

                    If Controller.Getbuttonstate(10535) = False Then
                        Controller.Setcheckboxstate(True, True, 267)
                        Controller.Switchbutton(True, True, 10535)
                    Else
                        Controller.Setcheckboxstate(True, False, 267)
                        Controller.Switchbutton(True, False, 10535)
                    End If

                Case 10536   '/////////////////////////////////////////////////// Style Sheet Dark Orange

                    If Controller.Getbuttonstate(10536) = False Then
                        Controller.Setcheckboxstate(True, True, 268)
                        Controller.Switchbutton(True, True, 10536)
                    Else
                        Controller.Setcheckboxstate(True, False, 268)
                        Controller.Switchbutton(True, False, 10536)
                    End If

                Case 10537  '/////////////////////////////////////////////////// Style Sheet Dark Purple

                    If Controller.Getbuttonstate(10537) = False Then
                        Controller.Setcheckboxstate(True, True, 269)
                        Controller.Switchbutton(True, True, 10537)
                    Else
                        Controller.Setcheckboxstate(True, False, 269)
                        Controller.Switchbutton(True, False, 10537)
                    End If

                Case 10538   '/////////////////////////////////////////////////// Style Sheet Dark Red

                    If Controller.Getbuttonstate(10538) = False Then
                        Controller.Setcheckboxstate(True, True, 270)
                        Controller.Switchbutton(True, True, 10538)
                    Else
                        Controller.Setcheckboxstate(True, False, 270)
                        Controller.Switchbutton(True, False, 10538)
                    End If


                Case 10539   '/////////////////////////////////////////////////// Style Sheet Dark Sand

                    If Controller.Getbuttonstate(10539) = False Then
                        Controller.Setcheckboxstate(True, True, 271)
                        Controller.Switchbutton(True, True, 10539)
                    Else
                        Controller.Setcheckboxstate(True, False, 271)
                        Controller.Switchbutton(True, False, 10539)
                    End If

                Case 10540   '/////////////////////////////////////////////////// Style Sheet Dark Teal

                    If Controller.Getbuttonstate(10540) = False Then
                        Controller.Setcheckboxstate(True, True, 272)
                        Controller.Switchbutton(True, True, 10540)
                    Else
                        Controller.Setcheckboxstate(True, False, 272)
                        Controller.Switchbutton(True, False, 10540)
                    End If

                Case 10541   '/////////////////////////////////////////////////// Style Sheet Dark Violett

                    If Controller.Getbuttonstate(10541) = False Then
                        Controller.Setcheckboxstate(True, True, 273)
                        Controller.Switchbutton(True, True, 10541)
                    Else
                        Controller.Setcheckboxstate(True, False, 273)
                        Controller.Switchbutton(True, False, 10541)
                    End If

                Case 10542  '/////////////////////////////////////////////////// Style Sheet Dark Yellow

                    If Controller.Getbuttonstate(10542) = False Then
                        Controller.Setcheckboxstate(True, True, 274)
                        Controller.Switchbutton(True, True, 10542)
                    Else
                        Controller.Setcheckboxstate(True, False, 274)
                        Controller.Switchbutton(True, False, 10542)
                    End If


                Case 10543   '/////////////////////////////////////////////////// Style Sheet Ignorant Blue

                    If Controller.Getbuttonstate(10543) = False Then
                        Controller.Setcheckboxstate(True, True, 275)
                        Controller.Switchbutton(True, True, 10543)
                    Else
                        Controller.Setcheckboxstate(True, False, 275)
                        Controller.Switchbutton(True, False, 10543)
                    End If

                Case 10544  '/////////////////////////////////////////////////// Style Sheet Orange

                    If Controller.Getbuttonstate(10544) = False Then
                        Controller.Setcheckboxstate(True, True, 276)
                        Controller.Switchbutton(True, True, 10544)
                    Else
                        Controller.Setcheckboxstate(True, False, 276)
                        Controller.Switchbutton(True, False, 10544)
                    End If


                Case 10545  '/////////////////////////////////////////////////// Style Sheet Orange Ignorant Blue

                    If Controller.Getbuttonstate(10545) = False Then
                        Controller.Setcheckboxstate(True, True, 277)
                        Controller.Switchbutton(True, True, 10545)
                    Else
                        Controller.Setcheckboxstate(True, False, 277)
                        Controller.Switchbutton(True, False, 10545)
                    End If


                Case 10546 '/////////////////////////////////////////////////// Style Sheet Redmond Dark

                    If Controller.Getbuttonstate(10546) = False Then
                        Controller.Setcheckboxstate(True, True, 278)
                        Controller.Switchbutton(True, True, 10546)
                    Else
                        Controller.Setcheckboxstate(True, False, 278)
                        Controller.Switchbutton(True, False, 10546)
                    End If


                Case 10547  '/////////////////////////////////////////////////// Style Sheet Red Dark Cool

                    If Controller.Getbuttonstate(10547) = False Then
                        Controller.Setcheckboxstate(True, True, 279)
                        Controller.Switchbutton(True, True, 10547)
                    Else
                        Controller.Setcheckboxstate(True, False, 279)
                        Controller.Switchbutton(True, False, 10547)
                    End If

                Case 10548 '/////////////////////////////////////////////////// Style Sheet Red Illuminated

                    If Controller.Getbuttonstate(10548) = False Then
                        Controller.Setcheckboxstate(True, True, 280)
                        Controller.Switchbutton(True, True, 10548)
                    Else
                        Controller.Setcheckboxstate(True, False, 280)
                        Controller.Switchbutton(True, False, 10548)
                    End If

                Case 10549  '/////////////////////////////////////////////////// Style Sheet Materialized Qwartz

                    If Controller.Getbuttonstate(10549) = False Then
                        Controller.Setcheckboxstate(True, True, 281)
                        Controller.Switchbutton(True, True, 10549)
                    Else
                        Controller.Setcheckboxstate(True, False, 281)
                        Controller.Switchbutton(True, False, 10549)
                    End If


                Case 10550 '/////////////////////////////////////////////////// Style Sheet Pinko Dark

                    If Controller.Getbuttonstate(10550) = False Then
                        Controller.Setcheckboxstate(True, True, 282)
                        Controller.Switchbutton(True, True, 10550)
                    Else
                        Controller.Setcheckboxstate(True, False, 282)
                        Controller.Switchbutton(True, False, 10550)
                    End If


                Case 10551   '/////////////////////////////////////////////////// Style Sheet Pinko Light

                    If Controller.Getbuttonstate(10551) = False Then
                        Controller.Setcheckboxstate(True, True, 283)
                        Controller.Switchbutton(True, True, 10551)
                    Else
                        Controller.Setcheckboxstate(True, False, 283)
                        Controller.Switchbutton(True, False, 10551)
                    End If


                Case 10552   '/////////////////////////////////////////////////// Style Sheet Light_Blue_Ish_Grey

                    If Controller.Getbuttonstate(10552) = False Then
                        Controller.Setcheckboxstate(True, True, 284)
                        Controller.Switchbutton(True, True, 10552)
                    Else
                        Controller.Setcheckboxstate(True, False, 284)
                        Controller.Switchbutton(True, False, 10552)
                    End If

                Case 10553   '/////////////////////////////////////////////////// Style Sheet Ligent

                    If Controller.Getbuttonstate(10553) = False Then
                        Controller.Setcheckboxstate(True, True, 285)
                        Controller.Switchbutton(True, True, 10553)
                    Else
                        Controller.Setcheckboxstate(True, False, 285)
                        Controller.Switchbutton(True, False, 10553)
                    End If


                Case 10554   '/////////////////////////////////////////////////// Style Sheet Lighting

                    If Controller.Getbuttonstate(10554) = False Then
                        Controller.Setcheckboxstate(True, True, 286)
                        Controller.Switchbutton(True, True, 10554)
                    Else
                        Controller.Setcheckboxstate(True, False, 286)
                        Controller.Switchbutton(True, False, 10554)
                    End If

                Case 10555   '/////////////////////////////////////////////////// Style Sheet Low Light

                    If Controller.Getbuttonstate(10555) = False Then
                        Controller.Setcheckboxstate(True, True, 287)
                        Controller.Switchbutton(True, True, 10555)
                    Else
                        Controller.Setcheckboxstate(True, False, 287)
                        Controller.Switchbutton(True, False, 10555)
                    End If


                Case 10556  '/////////////////////////////////////////////////// Style Sheet Super

                    If Controller.Getbuttonstate(10556) = False Then
                        Controller.Setcheckboxstate(True, True, 288)
                        Controller.Switchbutton(True, True, 10556)
                    Else
                        Controller.Setcheckboxstate(True, False, 288)
                        Controller.Switchbutton(True, False, 10556)
                    End If

                Case 10557 '/////////////////////////////////////////////////// Style Sheet So_Teal

                    If Controller.Getbuttonstate(10557) = False Then
                        Controller.Setcheckboxstate(True, True, 289)
                        Controller.Switchbutton(True, True, 10557)
                    Else
                        Controller.Setcheckboxstate(True, False, 289)
                        Controller.Switchbutton(True, False, 10557)
                    End If

                Case 10558 '/////////////////////////////////////////////////// Style Sheet So_Blue

                    If Controller.Getbuttonstate(10558) = False Then
                        Controller.Setcheckboxstate(True, True, 290)
                        Controller.Switchbutton(True, True, 10558)
                    Else
                        Controller.Setcheckboxstate(True, False, 290)
                        Controller.Switchbutton(True, False, 10558)
                    End If


                Case 10559 '/////////////////////////////////////////////////// Macro Fonts small

                    If Controller.Getbuttonstate(10559) = False Then
                        Controller.Setcheckboxstate(True, True, 150)
                        Controller.Switchbutton(True, True, 10559)
                    Else
                        Controller.Setcheckboxstate(True, False, 150)
                        Controller.Switchbutton(True, False, 10559)
                    End If

                Case 10560 '/////////////////////////////////////////////////// Macro Font Normal

                    If Controller.Getbuttonstate(10560) = False Then
                        Controller.Setcheckboxstate(True, True, 151)
                        Controller.Switchbutton(True, True, 10560)
                    Else
                        Controller.Setcheckboxstate(True, False, 151)
                        Controller.Switchbutton(True, False, 10560)
                    End If

                Case 10561 '/////////////////////////////////////////////////// Macro Font Medium

                    If Controller.Getbuttonstate(10561) = False Then
                        Controller.Setcheckboxstate(True, True, 152)
                        Controller.Switchbutton(True, True, 10561)
                    Else
                        Controller.Setcheckboxstate(True, False, 152)
                        Controller.Switchbutton(True, False, 10561)
                    End If

                Case 10562 '/////////////////////////////////////////////////// Macro Font Big

                    If Controller.Getbuttonstate(10562) = False Then
                        Controller.Setcheckboxstate(True, True, 153)
                        Controller.Switchbutton(True, True, 10562)
                    Else
                        Controller.Setcheckboxstate(True, False, 153)
                        Controller.Switchbutton(True, False, 10562)
                    End If

                Case 10563 '/////////////////////////////////////////////////// Main Font Small

                    If Controller.Getbuttonstate(10563) = False Then
                        Controller.Setcheckboxstate(True, True, 154)
                        Controller.Switchbutton(True, True, 10563)
                    Else
                        Controller.Setcheckboxstate(True, False, 154)
                        Controller.Switchbutton(True, False, 10563)
                    End If


                Case 10564  '/////////////////////////////////////////////////// Main Font Normal

                    If Controller.Getbuttonstate(10564) = False Then
                        Controller.Setcheckboxstate(True, True, 155)
                        Controller.Switchbutton(True, True, 10564)
                    Else
                        Controller.Setcheckboxstate(True, False, 155)
                        Controller.Switchbutton(True, False, 10564)
                    End If

                Case 10565 '/////////////////////////////////////////////////// Main Font Medium

                    If Controller.Getbuttonstate(10565) = False Then
                        Controller.Setcheckboxstate(True, True, 156)
                        Controller.Switchbutton(True, True, 10565)
                    Else
                        Controller.Setcheckboxstate(True, False, 156)
                        Controller.Switchbutton(True, False, 10565)
                    End If

                Case 10566 '/////////////////////////////////////////////////// Main Font Big

                    If Controller.Getbuttonstate(10566) = False Then
                        Controller.Setcheckboxstate(True, True, 157)
                        Controller.Switchbutton(True, True, 10566)
                    Else
                        Controller.Setcheckboxstate(True, False, 157)
                        Controller.Switchbutton(True, False, 10566)
                    End If

                Case 10567 '/////////////////////////////////////////////////// Programm Code Label small

                    If Controller.Getbuttonstate(10567) = False Then
                        Controller.Setcheckboxstate(True, True, 158)
                        Controller.Switchbutton(True, True, 10567)
                    Else
                        Controller.Setcheckboxstate(True, False, 158)
                        Controller.Switchbutton(True, False, 10567)
                    End If

                Case 10568 '/////////////////////////////////////////////////// Programm Code Label Normal

                    If Controller.Getbuttonstate(10568) = False Then
                        Controller.Setcheckboxstate(True, True, 159)
                        Controller.Switchbutton(True, True, 10568)
                    Else
                        Controller.Setcheckboxstate(True, False, 159)
                        Controller.Switchbutton(True, False, 10568)
                    End If

                Case 10569   'Button 291 - ////////////////////////////////////////////////////////////////////// Programm Code Label Medium

                    If Controller.Getbuttonstate(10569) = False Then
                        Controller.Setcheckboxstate(True, True, 160)
                        Controller.Switchbutton(True, True, 10569)
                    Else
                        Controller.Setcheckboxstate(True, False, 160)
                        Controller.Switchbutton(True, False, 10569)
                    End If

                Case 10570 '/////////////////////////////////////////////////// Programm Code Label Big

                    If Controller.Getbuttonstate(10570) = False Then
                        Controller.Setcheckboxstate(True, True, 161)
                        Controller.Switchbutton(True, True, 10570)
                    Else
                        Controller.Setcheckboxstate(True, False, 161)
                        Controller.Switchbutton(True, False, 10570)
                    End If

                Case 10571  '/////////////////////////////////////////////////// Gmaps Fonts small

                    If Controller.Getbuttonstate(10571) = False Then
                        Controller.Setcheckboxstate(True, True, 162)
                        Controller.Switchbutton(True, True, 10571)
                    Else
                        Controller.Setcheckboxstate(True, False, 162)
                        Controller.Switchbutton(True, False, 10571)
                    End If

                Case 10572 '/////////////////////////////////////////////////// Gmaps Font Normal

                    If Controller.Getbuttonstate(10572) = False Then
                        Controller.Setcheckboxstate(True, True, 163)
                        Controller.Switchbutton(True, True, 10572)
                    Else
                        Controller.Setcheckboxstate(True, False, 163)
                        Controller.Switchbutton(True, False, 10572)
                    End If

                Case 10573  '/////////////////////////////////////////////////// Gmaps Font Medium

                    If Controller.Getbuttonstate(10573) = False Then
                        Controller.Setcheckboxstate(True, True, 164)
                        Controller.Switchbutton(True, True, 10573)
                    Else
                        Controller.Setcheckboxstate(True, False, 164)
                        Controller.Switchbutton(True, False, 10573)
                    End If

                Case 10574   '/////////////////////////////////////////////////// Gmaps Font Big

                    If Controller.Getbuttonstate(10574) = False Then
                        Controller.Setcheckboxstate(True, True, 165)
                        Controller.Switchbutton(True, True, 10574)
                    Else
                        Controller.Setcheckboxstate(True, False, 165)
                        Controller.Switchbutton(True, False, 10574)
                    End If

                Case 10575   '/////////////////////////////////////////////////// Info Fonts small

                    If Controller.Getbuttonstate(10575) = False Then
                        Controller.Setcheckboxstate(True, True, 166)
                        Controller.Switchbutton(True, True, 10575)
                    Else
                        Controller.Setcheckboxstate(True, False, 166)
                        Controller.Switchbutton(True, False, 10575)
                    End If

                Case 10576   '/////////////////////////////////////////////////// Info Font Normal

                    If Controller.Getbuttonstate(10576) = False Then
                        Controller.Setcheckboxstate(True, True, 167)
                        Controller.Switchbutton(True, True, 10576)
                    Else
                        Controller.Setcheckboxstate(True, False, 167)
                        Controller.Switchbutton(True, False, 10576)
                    End If

                Case 10577  '/////////////////////////////////////////////////// Info Font Medium

                    If Controller.Getbuttonstate(10577) = False Then
                        Controller.Setcheckboxstate(True, True, 168)
                        Controller.Switchbutton(True, True, 10577)
                    Else
                        Controller.Setcheckboxstate(True, False, 168)
                        Controller.Switchbutton(True, False, 10577)
                    End If

                Case 10578   '/////////////////////////////////////////////////// Info Font Big

                    If Controller.Getbuttonstate(10578) = False Then
                        Controller.Setcheckboxstate(True, True, 169)
                        Controller.Switchbutton(True, True, 10578)
                    Else
                        Controller.Setcheckboxstate(True, False, 169)
                        Controller.Switchbutton(True, False, 10578)
                    End If


                Case 10579   '/////////////////////////////////////////////////// Geo Calc Fonts small

                    If Controller.Getbuttonstate(10579) = False Then
                        Controller.Setcheckboxstate(True, True, 170)
                        Controller.Switchbutton(True, True, 10579)
                    Else
                        Controller.Setcheckboxstate(True, False, 170)
                        Controller.Switchbutton(True, False, 10579)
                    End If

                Case 10580 '/////////////////////////////////////////////////// Geo Calc Font Normal

                    If Controller.Getbuttonstate(10580) = False Then
                        Controller.Setcheckboxstate(True, True, 171)
                        Controller.Switchbutton(True, True, 10580)
                    Else
                        Controller.Setcheckboxstate(True, False, 171)
                        Controller.Switchbutton(True, False, 10580)
                    End If

                Case 10581  '/////////////////////////////////////////////////// Geo Calc Font Medium

                    If Controller.Getbuttonstate(10581) = False Then
                        Controller.Setcheckboxstate(True, True, 172)
                        Controller.Switchbutton(True, True, 10581)
                    Else
                        Controller.Setcheckboxstate(True, False, 172)
                        Controller.Switchbutton(True, False, 10581)
                    End If

                Case 10582 '/////////////////////////////////////////////////// Geo Calc Font Big

                    If Controller.Getbuttonstate(10582) = False Then
                        Controller.Setcheckboxstate(True, True, 173)
                        Controller.Switchbutton(True, True, 10582)
                    Else
                        Controller.Setcheckboxstate(True, False, 173)
                        Controller.Switchbutton(True, False, 10582)
                    End If

                Case 10583  '/////////////////////////////////////////////////// MDI Font small

                    If Controller.Getbuttonstate(10583) = False Then
                        Controller.Setcheckboxstate(True, True, 174)
                        Controller.Switchbutton(True, True, 10583)
                    Else
                        Controller.Setcheckboxstate(True, False, 174)
                        Controller.Switchbutton(True, False, 10583)
                    End If

                Case 10584 '/////////////////////////////////////////////////// MDI Font Normal

                    If Controller.Getbuttonstate(10584) = False Then
                        Controller.Setcheckboxstate(True, True, 175)
                        Controller.Switchbutton(True, True, 10584)
                    Else
                        Controller.Setcheckboxstate(True, False, 175)
                        Controller.Switchbutton(True, False, 10584)
                    End If

                Case 10585     '/////////////////////////////////////////////////// MDI Font Medium

                    If Controller.Getbuttonstate(10585) = False Then
                        Controller.Setcheckboxstate(True, True, 176)
                        Controller.Switchbutton(True, True, 10585)
                    Else
                        Controller.Setcheckboxstate(True, False, 176)
                        Controller.Switchbutton(True, False, 10585)
                    End If

                Case 10586 '/////////////////////////////////////////////////// MDI Font Big

                    If Controller.Getbuttonstate(10586) = False Then
                        Controller.Setcheckboxstate(True, True, 177)
                        Controller.Switchbutton(True, True, 10586)
                    Else
                        Controller.Setcheckboxstate(True, False, 177)
                        Controller.Switchbutton(True, False, 10586)
                    End If


                Case 10587   '/////////////////////////////////////////////////// Offset Fonts small

                    If Controller.Getbuttonstate(10587) = False Then
                        Controller.Setcheckboxstate(True, True, 178)
                        Controller.Switchbutton(True, True, 10587)
                    Else
                        Controller.Setcheckboxstate(True, False, 178)
                        Controller.Switchbutton(True, False, 10587)
                    End If

                Case 10588     '/////////////////////////////////////////////////// Offset Font Normal

                    If Controller.Getbuttonstate(10588) = False Then
                        Controller.Setcheckboxstate(True, True, 179)
                        Controller.Switchbutton(True, True, 10588)
                    Else
                        Controller.Setcheckboxstate(True, False, 179)
                        Controller.Switchbutton(True, False, 10588)
                    End If

                Case 10589 '/////////////////////////////////////////////////// Offset Font Medium

                    If Controller.Getbuttonstate(10589) = False Then
                        Controller.Setcheckboxstate(True, True, 180)
                        Controller.Switchbutton(True, True, 10589)
                    Else
                        Controller.Setcheckboxstate(True, False, 180)
                        Controller.Switchbutton(True, False, 10589)
                    End If

                Case 10590   '/////////////////////////////////////////////////// Offset Font Big

                    If Controller.Getbuttonstate(10590) = False Then
                        Controller.Setcheckboxstate(True, True, 181)
                        Controller.Switchbutton(True, True, 10590)
                    Else
                        Controller.Setcheckboxstate(True, False, 181)
                        Controller.Switchbutton(True, False, 10590)
                    End If


                Case 10591   '/////////////////////////////////////////////////// Axis-Maxima_Fonts small

                    If Controller.Getbuttonstate(10591) = False Then
                        Controller.Setcheckboxstate(True, True, 182)
                        Controller.Switchbutton(True, True, 10591)
                    Else
                        Controller.Setcheckboxstate(True, False, 182)
                        Controller.Switchbutton(True, False, 10591)
                    End If

                Case 10592  '/////////////////////////////////////////////////// Axis-Maxima_ Font Normal

                    If Controller.Getbuttonstate(10592) = False Then
                        Controller.Setcheckboxstate(True, True, 183)
                        Controller.Switchbutton(True, True, 10592)
                    Else
                        Controller.Setcheckboxstate(True, False, 183)
                        Controller.Switchbutton(True, False, 10592)
                    End If

                Case 10593     '/////////////////////////////////////////////////// Axis-Maxima_  Font Medium

                    If Controller.Getbuttonstate(10593) = False Then
                        Controller.Setcheckboxstate(True, True, 184)
                        Controller.Switchbutton(True, True, 10593)
                    Else
                        Controller.Setcheckboxstate(True, False, 184)
                        Controller.Switchbutton(True, False, 10593)
                    End If

                Case 10594   '/////////////////////////////////////////////////// Axis-Maxima_  Font Big

                    If Controller.Getbuttonstate(10594) = False Then
                        Controller.Setcheckboxstate(True, True, 185)
                        Controller.Switchbutton(True, True, 10594)
                    Else
                        Controller.Setcheckboxstate(True, False, 185)
                        Controller.Switchbutton(True, False, 10594)
                    End If

                Case 10595   '/////////////////////////////////////////////////// Barcode Fonts small

                    If Controller.Getbuttonstate(10595) = False Then
                        Controller.Setcheckboxstate(True, True, 186)
                        Controller.Switchbutton(True, True, 10595)
                    Else
                        Controller.Setcheckboxstate(True, False, 186)
                        Controller.Switchbutton(True, False, 10595)
                    End If

                Case 10596  '/////////////////////////////////////////////////// Barcode Font Normal

                    If Controller.Getbuttonstate(10596) = False Then
                        Controller.Setcheckboxstate(True, True, 187)
                        Controller.Switchbutton(True, True, 10596)
                    Else
                        Controller.Setcheckboxstate(True, False, 187)
                        Controller.Switchbutton(True, False, 10596)
                    End If

                Case 10597  '/////////////////////////////////////////////////// Barcode Font Medium

                    If Controller.Getbuttonstate(10597) = False Then
                        Controller.Setcheckboxstate(True, True, 188)
                        Controller.Switchbutton(True, True, 10597)
                    Else
                        Controller.Setcheckboxstate(True, False, 188)
                        Controller.Switchbutton(True, False, 10597)
                    End If

                Case 10598   '/////////////////////////////////////////////////// Barcode Font Big

                    If Controller.Getbuttonstate(10598) = False Then
                        Controller.Setcheckboxstate(True, True, 189)
                        Controller.Switchbutton(True, True, 10598)
                    Else
                        Controller.Setcheckboxstate(True, False, 189)
                        Controller.Switchbutton(True, False, 10598)
                    End If

                Case 10599 '/////////////////////////////////////////////////// Barcode UCCNC Font small

                    If Controller.Getbuttonstate(10599) = False Then
                        Controller.Setcheckboxstate(True, True, 190)
                        Controller.Switchbutton(True, True, 10599)
                    Else
                        Controller.Setcheckboxstate(True, False, 190)
                        Controller.Switchbutton(True, False, 10599)
                    End If

                Case 10600  '/////////////////////////////////////////////////// Barcode UCCNC Font Normal

                    If Controller.Getbuttonstate(10600) = False Then
                        Controller.Setcheckboxstate(True, True, 191)
                        Controller.Switchbutton(True, True, 10600)
                    Else
                        Controller.Setcheckboxstate(True, False, 191)
                        Controller.Switchbutton(True, False, 10600)
                    End If

                Case 10601 '/////////////////////////////////////////////////// Barcode UCCNC Font Medium

                    If Controller.Getbuttonstate(10601) = False Then
                        Controller.Setcheckboxstate(True, True, 192)
                        Controller.Switchbutton(True, True, 10601)
                    Else
                        Controller.Setcheckboxstate(True, False, 192)
                        Controller.Switchbutton(True, False, 10601)
                    End If

                Case 10602  '/////////////////////////////////////////////////// Barcode UCCNC Font Big

                    If Controller.Getbuttonstate(10602) = False Then
                        Controller.Setcheckboxstate(True, True, 193)
                        Controller.Switchbutton(True, True, 10602)
                    Else
                        Controller.Setcheckboxstate(True, False, 193)
                        Controller.Switchbutton(True, False, 10602)
                    End If

                Case 10603   '/////////////////////////////////////////////////// Barcode Gmaps Font small

                    If Controller.Getbuttonstate(10603) = False Then
                        Controller.Setcheckboxstate(True, True, 194)
                        Controller.Switchbutton(True, True, 10603)
                    Else
                        Controller.Setcheckboxstate(True, False, 194)
                        Controller.Switchbutton(True, False, 10603)
                    End If

                Case 10604  '/////////////////////////////////////////////////// Barcode Gmaps Font Normal

                    If Controller.Getbuttonstate(10604) = False Then
                        Controller.Setcheckboxstate(True, True, 195)
                        Controller.Switchbutton(True, True, 10604)
                    Else
                        Controller.Setcheckboxstate(True, False, 195)
                        Controller.Switchbutton(True, False, 10604)
                    End If


                Case 10605  '/////////////////////////////////////////////////// Barcode Gmaps Font Medium

                    If Controller.Getbuttonstate(10605) = False Then
                        Controller.Setcheckboxstate(True, True, 196)
                        Controller.Switchbutton(True, True, 10605)
                    Else
                        Controller.Setcheckboxstate(True, False, 196)
                        Controller.Switchbutton(True, False, 10605)
                    End If


                Case 10606 '/////////////////////////////////////////////////// Barcode Gmaps Font Big

                    If Controller.Getbuttonstate(10606) = False Then
                        Controller.Setcheckboxstate(True, True, 197)
                        Controller.Switchbutton(True, True, 10606)
                    Else
                        Controller.Setcheckboxstate(True, False, 197)
                        Controller.Switchbutton(True, False, 10606)
                    End If


                Case 10607 '/////////////////////////////////////////////////// Custom Font Selector

                    If Controller.Getbuttonstate(10607) = False Then
                        Controller.Setcheckboxstate(True, True, 291)
                        Controller.Switchbutton(True, True, 10607)
                    Else
                        Controller.Setcheckboxstate(True, False, 291)
                        Controller.Switchbutton(True, False, 10607)
                    End If

                Case 10608 '/////////////////////////////////////////////////// Laser X Level

                    If Controller.Getbuttonstate(10608) = False Then
                        Controller.Setcheckboxstate(True, True, 292)
                        Controller.Switchbutton(True, True, 10608)
                    Else
                        Controller.Setcheckboxstate(True, False, 292)
                        Controller.Switchbutton(True, False, 10608)
                    End If


                Case 10609 '/////////////////////////////////////////////////// Laser Y Level

                    If Controller.Getbuttonstate(10609) = False Then
                        Controller.Setcheckboxstate(True, True, 293)
                        Controller.Switchbutton(True, True, 10609)
                    Else
                        Controller.Setcheckboxstate(True, False, 293)
                        Controller.Switchbutton(True, False, 10609)
                    End If

                Case 10610 '/////////////////////////////////////////////////// Laser Z Level

                    If Controller.Getbuttonstate(10610) = False Then
                        Controller.Setcheckboxstate(True, True, 294)
                        Controller.Switchbutton(True, True, 10610)
                    Else
                        Controller.Setcheckboxstate(True, False, 294)
                        Controller.Switchbutton(True, False, 10610)
                    End If


                Case 10611  '/////////////////////////////////////////////////// Laser Power

                    If Controller.Getbuttonstate(10611) = False Then
                        Controller.Setcheckboxstate(True, True, 295)
                        Controller.Switchbutton(True, True, 10611)
                    Else
                        Controller.Setcheckboxstate(True, False, 295)
                        Controller.Switchbutton(True, False, 10611)
                    End If

                Case 10612 '/////////////////////////////////////////////////// Laser Time

                    If Controller.Getbuttonstate(10612) = False Then
                        Controller.Setcheckboxstate(True, True, 296)
                        Controller.Switchbutton(True, True, 10612)
                    Else
                        Controller.Setcheckboxstate(True, False, 296)
                        Controller.Switchbutton(True, False, 10612)
                    End If

                Case 10613 '/////////////////////////////////////////////////// Laser Scale X

                    If Controller.Getbuttonstate(10613) = False Then
                        Controller.Setcheckboxstate(True, True, 297)
                        Controller.Switchbutton(True, True, 10613)
                    Else
                        Controller.Setcheckboxstate(True, False, 297)
                        Controller.Switchbutton(True, False, 10613)
                    End If


                Case 10614 '/////////////////////////////////////////////////// Laser Scale Y

                    If Controller.Getbuttonstate(10614) = False Then
                        Controller.Setcheckboxstate(True, True, 298)
                        Controller.Switchbutton(True, True, 10614)
                    Else
                        Controller.Setcheckboxstate(True, False, 298)
                        Controller.Switchbutton(True, False, 10614)
                    End If


                Case 10615   'Button 270 - /////////////////////////////////////////////////// Laser Scale Z

                    If Controller.Getbuttonstate(10615) = False Then
                        Controller.Setcheckboxstate(True, True, 299)
                        Controller.Switchbutton(True, True, 10615)
                    Else
                        Controller.Setcheckboxstate(True, False, 299)
                        Controller.Switchbutton(True, False, 10615)
                    End If

                Case 10616  '/////////////////////////////////////////////////// Laser Mirror X

                    If Controller.Getbuttonstate(10616) = False Then
                        Controller.Setcheckboxstate(True, True, 300)
                        Controller.Switchbutton(True, True, 10616)
                    Else
                        Controller.Setcheckboxstate(True, False, 300)
                        Controller.Switchbutton(True, False, 10616)
                    End If

                Case 10617  '/////////////////////////////////////////////////// Laser Mirror Y

                    If Controller.Getbuttonstate(10617) = False Then
                        Controller.Setcheckboxstate(True, True, 301)
                        Controller.Switchbutton(True, True, 10617)
                    Else
                        Controller.Setcheckboxstate(True, False, 301)
                        Controller.Switchbutton(True, False, 10617)
                    End If

                Case 10618     'Button 272 - ///////////////////////////////////////////////////  UCCNC Default Font small

                    If Controller.Getbuttonstate(10618) = False Then
                        Controller.Setcheckboxstate(True, True, 302)
                        Controller.Switchbutton(True, True, 10618)
                    Else
                        Controller.Setcheckboxstate(True, False, 302)
                        Controller.Switchbutton(True, False, 10618)
                    End If

                Case 10619 '/////////////////////////////////////////////////// UCCNC Default  Font Normal

                    If Controller.Getbuttonstate(10619) = False Then
                        Controller.Setcheckboxstate(True, True, 303)
                        Controller.Switchbutton(True, True, 10619)
                    Else
                        Controller.Setcheckboxstate(True, False, 303)
                        Controller.Switchbutton(True, False, 10619)
                    End If

                Case 10620 '/////////////////////////////////////////////////// UCCNC Default Font Medium

                    If Controller.Getbuttonstate(10620) = False Then
                        Controller.Setcheckboxstate(True, True, 304)
                        Controller.Switchbutton(True, True, 10620)
                    Else
                        Controller.Setcheckboxstate(True, False, 304)
                        Controller.Switchbutton(True, False, 10620)
                    End If


                Case 10621 '/////////////////////////////////////////////////// UCCNC Default  Font Big

                    If Controller.Getbuttonstate(10621) = False Then
                        Controller.Setcheckboxstate(True, True, 305)
                        Controller.Switchbutton(True, True, 10621)
                    Else
                        Controller.Setcheckboxstate(True, False, 305)
                        Controller.Switchbutton(True, False, 10621)
                    End If


                Case 10622  '/////////////////////////////////////////////////// UCCNC Defalt Small Font small

                    If Controller.Getbuttonstate(10622) = False Then
                        Controller.Setcheckboxstate(True, True, 306)
                        Controller.Switchbutton(True, True, 10622)
                    Else
                        Controller.Setcheckboxstate(True, False, 306)
                        Controller.Switchbutton(True, False, 10622)
                    End If


                Case 10623     '/////////////////////////////////////////////////// UCCNC Defalt Small Font Normal

                    If Controller.Getbuttonstate(10623) = False Then
                        Controller.Setcheckboxstate(True, True, 307)
                        Controller.Switchbutton(True, True, 10623)
                    Else
                        Controller.Setcheckboxstate(True, False, 307)
                        Controller.Switchbutton(True, False, 10623)
                    End If

                Case 10624  '/////////////////////////////////////////////////// UCCNC Defalt Small Font Medium

                    If Controller.Getbuttonstate(10624) = False Then
                        Controller.Setcheckboxstate(True, True, 308)
                        Controller.Switchbutton(True, True, 10624)
                    Else
                        Controller.Setcheckboxstate(True, False, 308)
                        Controller.Switchbutton(True, False, 10624)
                    End If


                Case 10625   '/////////////////////////////////////////////////// UCCNC Defalt Small Font Big

                    If Controller.Getbuttonstate(10625) = False Then
                        Controller.Setcheckboxstate(True, True, 309)
                        Controller.Switchbutton(True, True, 10625)
                    Else
                        Controller.Setcheckboxstate(True, False, 309)
                        Controller.Switchbutton(True, False, 10625)
                    End If


                Case 10626   '/////////////////////////////////////////////////// MDI Normal Font small

                    If Controller.Getbuttonstate(10626) = False Then
                        Controller.Setcheckboxstate(True, True, 310)
                        Controller.Switchbutton(True, True, 10626)
                    Else
                        Controller.Setcheckboxstate(True, False, 310)
                        Controller.Switchbutton(True, False, 10626)
                    End If

                Case 10627  '/////////////////////////////////////////////////// Normal MDI Font Normal

                    If Controller.Getbuttonstate(10627) = False Then
                        Controller.Setcheckboxstate(True, True, 311)
                        Controller.Switchbutton(True, True, 10627)
                    Else
                        Controller.Setcheckboxstate(True, False, 311)
                        Controller.Switchbutton(True, False, 10627)
                    End If


                Case 10628  '/////////////////////////////////////////////////// Normal MDI Font Medium

                    If Controller.Getbuttonstate(10628) = False Then
                        Controller.Setcheckboxstate(True, True, 312)
                        Controller.Switchbutton(True, True, 10628)
                    Else
                        Controller.Setcheckboxstate(True, False, 312)
                        Controller.Switchbutton(True, False, 10628)
                    End If

                Case 10629   '/////////////////////////////////////////////////// Normal MDI Font Big

                    If Controller.Getbuttonstate(10629) = False Then
                        Controller.Setcheckboxstate(True, True, 313)
                        Controller.Switchbutton(True, True, 10629)
                    Else
                        Controller.Setcheckboxstate(True, False, 313)
                        Controller.Switchbutton(True, False, 10629)
                    End If


                Case 10630  '/////////////////////////////////////////////////// Set Group Font Small

                    If Controller.Getbuttonstate(10630) = False Then
                        Controller.Setcheckboxstate(True, True, 314)
                        Controller.Switchbutton(True, True, 10630)
                    Else
                        Controller.Setcheckboxstate(True, False, 314)
                        Controller.Switchbutton(True, False, 10630)
                    End If

                Case 10631 '/////////////////////////////////////////////////// Set Group Font Normal

                    If Controller.Getbuttonstate(10631) = False Then
                        Controller.Setcheckboxstate(True, True, 315)
                        Controller.Switchbutton(True, True, 10631)
                    Else
                        Controller.Setcheckboxstate(True, False, 315)
                        Controller.Switchbutton(True, False, 10631)
                    End If


                Case 10632   '/////////////////////////////////////////////////// Set Group Label Font Medium

                    If Controller.Getbuttonstate(10632) = False Then
                        Controller.Setcheckboxstate(True, True, 316)
                        Controller.Switchbutton(True, True, 10632)
                    Else
                        Controller.Setcheckboxstate(True, False, 316)
                        Controller.Switchbutton(True, False, 10632)
                    End If

                Case 10633 '/////////////////////////////////////////////////// Set Group Font Big

                    If Controller.Getbuttonstate(10633) = False Then
                        Controller.Setcheckboxstate(True, True, 317)
                        Controller.Switchbutton(True, True, 10633)
                    Else
                        Controller.Setcheckboxstate(True, False, 317)
                        Controller.Switchbutton(True, False, 10633)
                    End If

                Case 10634   '/////////////////////////////////////////////////// Cutter Comp Font Small

                    If Controller.Getbuttonstate(10634) = False Then
                        Controller.Setcheckboxstate(True, True, 318)
                        Controller.Switchbutton(True, True, 10634)
                    Else
                        Controller.Setcheckboxstate(True, False, 318)
                        Controller.Switchbutton(True, False, 10634)
                    End If

                Case 10635  '/////////////////////////////////////////////////// Cutter Comp Font Normal

                    If Controller.Getbuttonstate(10635) = False Then
                        Controller.Setcheckboxstate(True, True, 319)
                        Controller.Switchbutton(True, True, 10635)
                    Else
                        Controller.Setcheckboxstate(True, False, 319)
                        Controller.Switchbutton(True, False, 10635)
                    End If


                Case 10636  '/////////////////////////////////////////////////// Cutter Comp Font Medium

                    If Controller.Getbuttonstate(10636) = False Then
                        Controller.Setcheckboxstate(True, True, 320)
                        Controller.Switchbutton(True, True, 10636)
                    Else
                        Controller.Setcheckboxstate(True, False, 320)
                        Controller.Switchbutton(True, False, 10636)
                    End If

                Case 10637 '/////////////////////////////////////////////////// Cutter Comp Font Big

                    If Controller.Getbuttonstate(10637) = False Then
                        Controller.Setcheckboxstate(True, True, 321)
                        Controller.Switchbutton(True, True, 10637)
                    Else
                        Controller.Setcheckboxstate(True, False, 321)
                        Controller.Switchbutton(True, False, 10637)
                    End If

                Case 10638   '/////////////////////////////////////////////////// Cutter Offset Fonts small

                    If Controller.Getbuttonstate(10638) = False Then
                        Controller.Setcheckboxstate(True, True, 322)
                        Controller.Switchbutton(True, True, 10638)
                    Else
                        Controller.Setcheckboxstate(True, False, 322)
                        Controller.Switchbutton(True, False, 10638)
                    End If

                Case 10639   '/////////////////////////////////////////////////// Cutter Offset Font Normal

                    If Controller.Getbuttonstate(10639) = False Then
                        Controller.Setcheckboxstate(True, True, 323)
                        Controller.Switchbutton(True, True, 10639)
                    Else
                        Controller.Setcheckboxstate(True, False, 323)
                        Controller.Switchbutton(True, False, 10639)
                    End If

                Case 10640   '/////////////////////////////////////////////////// Cutter Offset Font Medium

                    If Controller.Getbuttonstate(10640) = False Then
                        Controller.Setcheckboxstate(True, True, 324)
                        Controller.Switchbutton(True, True, 10640)
                    Else
                        Controller.Setcheckboxstate(True, False, 324)
                        Controller.Switchbutton(True, False, 10640)
                    End If

                Case 10641   '/////////////////////////////////////////////////// Cutter Offset Font Big

                    If Controller.Getbuttonstate(10641) = False Then
                        Controller.Setcheckboxstate(True, True, 325)
                        Controller.Switchbutton(True, True, 10641)
                    Else
                        Controller.Setcheckboxstate(True, False, 325)
                        Controller.Switchbutton(True, False, 10641)
                    End If

                Case 10642   '/////////////////////////////////////////////////// Follow_error Font small

                    If Controller.Getbuttonstate(10642) = False Then
                        Controller.Setcheckboxstate(True, True, 326)
                        Controller.Switchbutton(True, True, 10642)
                    Else
                        Controller.Setcheckboxstate(True, False, 326)
                        Controller.Switchbutton(True, False, 10642)
                    End If

                Case 10643  '/////////////////////////////////////////////////// Follow-error Normal

                    If Controller.Getbuttonstate(10643) = False Then
                        Controller.Setcheckboxstate(True, True, 327)
                        Controller.Switchbutton(True, True, 10643)
                    Else
                        Controller.Setcheckboxstate(True, False, 327)
                        Controller.Switchbutton(True, False, 10643)
                    End If


                Case 10644   '/////////////////////////////////////////////////// Follow-error Medium

                    If Controller.Getbuttonstate(10644) = False Then
                        Controller.Setcheckboxstate(True, True, 328)
                        Controller.Switchbutton(True, True, 10644)
                    Else
                        Controller.Setcheckboxstate(True, False, 328)
                        Controller.Switchbutton(True, False, 10644)
                    End If

                Case 10645   '/////////////////////////////////////////////////// Follow-error Big

                    If Controller.Getbuttonstate(10645) = False Then
                        Controller.Setcheckboxstate(True, True, 329)
                        Controller.Switchbutton(True, True, 10645)
                    Else
                        Controller.Setcheckboxstate(True, False, 329)
                        Controller.Switchbutton(True, False, 10645)
                    End If


                Case 10646  '/////////////////////////////////////////////////// Preset X Font small

                    If Controller.Getbuttonstate(10646) = False Then
                        Controller.Setcheckboxstate(True, True, 330)
                        Controller.Switchbutton(True, True, 10646)
                    Else
                        Controller.Setcheckboxstate(True, False, 330)
                        Controller.Switchbutton(True, False, 10646)
                    End If


                Case 10647  '/////////////////////////////////////////////////// Preset X Normal

                    If Controller.Getbuttonstate(10647) = False Then
                        Controller.Setcheckboxstate(True, True, 331)
                        Controller.Switchbutton(True, True, 10647)
                    Else
                        Controller.Setcheckboxstate(True, False, 331)
                        Controller.Switchbutton(True, False, 10647)
                    End If


                Case 10648   '/////////////////////////////////////////////////// Preset X Medium

                    If Controller.Getbuttonstate(10648) = False Then
                        Controller.Setcheckboxstate(True, True, 332)
                        Controller.Switchbutton(True, True, 10648)
                    Else
                        Controller.Setcheckboxstate(True, False, 332)
                        Controller.Switchbutton(True, False, 10648)
                    End If

                Case 10649 '/////////////////////////////////////////////////// Preset X Big

                    If Controller.Getbuttonstate(10649) = False Then
                        Controller.Setcheckboxstate(True, True, 333)
                        Controller.Switchbutton(True, True, 10649)
                    Else
                        Controller.Setcheckboxstate(True, False, 333)
                        Controller.Switchbutton(True, False, 10649)
                    End If


                Case 10650   '/////////////////////////////////////////////////// Preset Y Fonts small

                    If Controller.Getbuttonstate(10650) = False Then
                        Controller.Setcheckboxstate(True, True, 334)
                        Controller.Switchbutton(True, True, 10650)
                    Else
                        Controller.Setcheckboxstate(True, False, 334)
                        Controller.Switchbutton(True, False, 10650)
                    End If

                Case 10651   '/////////////////////////////////////////////////// Preset Y Font Normal

                    If Controller.Getbuttonstate(10651) = False Then
                        Controller.Setcheckboxstate(True, True, 335)
                        Controller.Switchbutton(True, True, 10651)
                    Else
                        Controller.Setcheckboxstate(True, False, 335)
                        Controller.Switchbutton(True, False, 10651)
                    End If

                Case 10652    '/////////////////////////////////////////////////// Preset Y Font Medium

                    If Controller.Getbuttonstate(10652) = False Then
                        Controller.Setcheckboxstate(True, True, 336)
                        Controller.Switchbutton(True, True, 10652)
                    Else
                        Controller.Setcheckboxstate(True, False, 336)
                        Controller.Switchbutton(True, False, 10652)
                    End If

                Case 10653 '/////////////////////////////////////////////////// Preset Y Font Big

                    If Controller.Getbuttonstate(10653) = False Then
                        Controller.Setcheckboxstate(True, True, 337)
                        Controller.Switchbutton(True, True, 10653)
                    Else
                        Controller.Setcheckboxstate(True, False, 337)
                        Controller.Switchbutton(True, False, 10653)
                    End If


                Case 10654   '/////////////////////////////////////////////////// Preset Z Font small

                    If Controller.Getbuttonstate(10654) = False Then
                        Controller.Setcheckboxstate(True, True, 338)
                        Controller.Switchbutton(True, True, 10654)
                    Else
                        Controller.Setcheckboxstate(True, False, 338)
                        Controller.Switchbutton(True, False, 10654)
                    End If

                Case 10661  '/////////////////////////////////////////////////// Show Function Button in Normal Maindisplay

                    If Controller.Getbuttonstate(10661) = False Then
                        Controller.Setcheckboxstate(True, True, 356)
                        Controller.Switchbutton(True, True, 10661)
                    Else
                        Controller.Setcheckboxstate(True, False, 356)
                        Controller.Switchbutton(True, False, 10661)
                    End If

                Case 10688  '/////////////////////////////////////////////////// Increment Label

                    If Controller.Getbuttonstate(10688) = False Then
                        Controller.Setcheckboxstate(True, True, 357)
                        Controller.Switchbutton(True, True, 10688)
                    Else
                        Controller.Setcheckboxstate(True, False, 357)
                        Controller.Switchbutton(True, False, 10688)
                    End If

                Case 10689   '/////////////////////////////////////////////////// Curve Button

                    If Controller.Getbuttonstate(10689) = False Then
                        Controller.Setcheckboxstate(True, True, 358)
                        Controller.Switchbutton(True, True, 10689)
                    Else
                        Controller.Setcheckboxstate(True, False, 358)
                        Controller.Switchbutton(True, False, 10689)
                    End If

                Case 10690   '/////////////////////////////////////////////////// Use Curve Button

                    If Controller.Getbuttonstate(10690) = False Then
                        Controller.Setcheckboxstate(True, True, 359)
                        Controller.Switchbutton(True, True, 10690)
                    Else
                        Controller.Setcheckboxstate(True, False, 359)
                        Controller.Switchbutton(True, False, 10690)
                    End If


                Case 10691 '/////////////////////////////////////////////////// Disc STOP Mode Button

                    If Controller.Getbuttonstate(10691) = False Then
                        Controller.Setcheckboxstate(True, True, 360)
                        Controller.Switchbutton(True, True, 10691)
                    Else
                        Controller.Setcheckboxstate(True, False, 360)
                        Controller.Switchbutton(True, False, 10691)
                    End If


                Case 10692   '/////////////////////////////////////////////////// Multifile Button

                    If Controller.Getbuttonstate(10692) = False Then
                        Controller.Setcheckboxstate(True, True, 361)
                        Controller.Switchbutton(True, True, 10692)
                    Else
                        Controller.Setcheckboxstate(True, False, 361)
                        Controller.Switchbutton(True, False, 10692)
                    End If


                Case 10693 '/////////////////////////////////////////////////// Use Playicon

                    If Controller.Getbuttonstate(10693) = False Then
                        Controller.Setcheckboxstate(True, True, 362)
                        Controller.Switchbutton(True, True, 10693)
                    Else
                        Controller.Setcheckboxstate(True, False, 362)
                        Controller.Switchbutton(True, False, 10693)
                    End If


                Case 10694 '/////////////////////////////////////////////////// Use Startsensor

                    If Controller.Getbuttonstate(10694) = False Then
                        Controller.Setcheckboxstate(True, True, 363)
                        Controller.Switchbutton(True, True, 10694)
                    Else
                        Controller.Setcheckboxstate(True, False, 363)
                        Controller.Switchbutton(True, False, 10694)
                    End If

                Case 10695   '/////////////////////////////////////////////////// Use temp/cpu label

                    If Controller.Getbuttonstate(10695) = False Then
                        Controller.Setcheckboxstate(True, True, 364)
                        Controller.Switchbutton(True, True, 10695)
                    Else
                        Controller.Setcheckboxstate(True, False, 364)
                        Controller.Switchbutton(True, False, 10695)
                    End If


                Case 10696    '/////////////////////////////////////////////////// Use FollowerLabel

                    If Controller.Getbuttonstate(10696) = False Then
                        Controller.Setcheckboxstate(True, True, 365)
                        Controller.Switchbutton(True, True, 10696)
                    Else
                        Controller.Setcheckboxstate(True, False, 365)
                        Controller.Switchbutton(True, False, 10696)
                    End If

                Case 10697 '/////////////////////////////////////////////////// Use joystick Button

                    If Controller.Getbuttonstate(10697) = False Then
                        Controller.Setcheckboxstate(True, True, 366)
                        Controller.Switchbutton(True, True, 10697)
                    Else
                        Controller.Setcheckboxstate(True, False, 366)
                        Controller.Switchbutton(True, False, 10697)
                    End If


                Case 10698 '/////////////////////////////////////////////////// Acc Input

                    If Controller.Getbuttonstate(10698) = False Then
                        Controller.Setcheckboxstate(True, True, 380)
                        Controller.Switchbutton(True, True, 10698)
                    Else
                        Controller.Setcheckboxstate(True, False, 380)
                        Controller.Switchbutton(True, False, 10698)
                    End If

                Case 10699 'enable Disable Unit Button

                    Controller.Callbutton(554) 'Reset to Independent Scaling before Toggeling Mirror Enable or dis/mm Button    

                    If Controller.GetLED(246) = False Then 'Select Simultaneous Scaling on 
                        Controller.Switchbutton(False, False, 10699)
                        Controller.Switchbutton(True, False, 10721)
                    Else
                        Controller.Switchbutton(False, True, 10699)
                        Controller.Switchbutton(True, True, 10721) 'Is simultaneously on turn off 
                    End If


                Case 10700 '/////////////////////////////////////////////////// Increment Button up            ////////////////////////////////

                    Dim MagSpeed1, MagSpeed2, MagSpeed3, MagSpeed4, MagSpeed5, MagSpeed6, LaserSpeed1, LaserSpeed2, LaserSpeed3 As Double
                    Dim LaserSpeed4, LaserSpeed5, LaserSpeed6 As Double
                    Dim CurrentMagSpeed, CurrentLaserSpeed As Double
                    Dim magfivebutton, laserfivebutton As Boolean
                    Dim NewSpeed As Double

                    MagSpeed1 = CDbl(Controller.Getfield(True, 20328)) 'Recall Magnetic Factor Speed
                    MagSpeed2 = CDbl(Controller.Getfield(True, 20329))
                    MagSpeed3 = CDbl(Controller.Getfield(True, 20330))
                    MagSpeed4 = CDbl(Controller.Getfield(True, 20331))
                    MagSpeed5 = CDbl(Controller.Getfield(True, 20332))
                    MagSpeed6 = CDbl(Controller.Getfield(True, 20333))
                    LaserSpeed1 = CDbl(Controller.Getfield(True, 20334)) 'Recall Laser Factor Speed
                    LaserSpeed2 = CDbl(Controller.Getfield(True, 20335))
                    LaserSpeed3 = CDbl(Controller.Getfield(True, 20336))
                    LaserSpeed4 = CDbl(Controller.Getfield(True, 20337))
                    LaserSpeed5 = CDbl(Controller.Getfield(True, 20338))
                    LaserSpeed6 = CDbl(Controller.Getfield(True, 20339))
                    NewSpeed = 0

                    magfivebutton = Controller.GetLED(145)
                    laserfivebutton = Controller.GetLED(146)

                    If magfivebutton = True Then
                        CurrentMagSpeed = Controller.Getfielddouble(False, 913)
                        If CurrentMagSpeed = MagSpeed1 Then
                            NewSpeed = MagSpeed2
                        ElseIf CurrentMagSpeed = MagSpeed2 Then
                            NewSpeed = MagSpeed3
                        ElseIf CurrentMagSpeed = MagSpeed3 Then
                            NewSpeed = MagSpeed4
                        ElseIf CurrentMagSpeed = MagSpeed4 Then
                            NewSpeed = MagSpeed5
                        ElseIf CurrentMagSpeed = MagSpeed5 Then
                            NewSpeed = MagSpeed6
                        ElseIf CurrentMagSpeed = MagSpeed6 Then
                            NewSpeed = MagSpeed1
                        Else
                            NewSpeed = MagSpeed1
                        End If
                        Controller.Setfield(False, NewSpeed, 913)
                        Controller.Validatefield(False, 913)
                        Exit Try
                    ElseIf laserfivebutton = True Then
                        CurrentLaserSpeed = Controller.Getfielddouble(False, 2027) 'Setspeed Current Value 
                        If CurrentLaserSpeed = LaserSpeed1 Then
                            NewSpeed = LaserSpeed2
                        ElseIf CurrentLaserSpeed = LaserSpeed2 Then
                            NewSpeed = LaserSpeed3
                        ElseIf CurrentLaserSpeed = LaserSpeed3 Then
                            NewSpeed = LaserSpeed4
                        ElseIf CurrentLaserSpeed = LaserSpeed4 Then
                            NewSpeed = LaserSpeed5
                        ElseIf CurrentLaserSpeed = LaserSpeed5 Then
                            NewSpeed = LaserSpeed6
                        ElseIf CurrentLaserSpeed = LaserSpeed6 Then
                            NewSpeed = LaserSpeed1
                        Else
                            NewSpeed = LaserSpeed1
                        End If
                        Controller.Setfield(False, NewSpeed, 2027)
                        Controller.Validatefield(False, 2027)
                        Exit Try
                    End If

                Case 10701 '/////////////////////////////////////////////////// Increment Button Down          ////////////////////////////////


                    Dim MagSpeed1, MagSpeed2, MagSpeed3, MagSpeed4, MagSpeed5, MagSpeed6, LaserSpeed1, LaserSpeed2, LaserSpeed3 As Double
                    Dim LaserSpeed4, LaserSpeed5, LaserSpeed6 As Double
                    Dim CurrentMagSpeed, CurrentLaserSpeed As Double
                    Dim decreasemagfivebutton, decreaselaserfivebutton As Boolean
                    Dim NewSpeed As Double

                    MagSpeed1 = CDbl(Controller.Getfield(True, 20328)) 'Recall Magnetic Factor Speed
                    MagSpeed2 = CDbl(Controller.Getfield(True, 20329))
                    MagSpeed3 = CDbl(Controller.Getfield(True, 20330))
                    MagSpeed4 = CDbl(Controller.Getfield(True, 20331))
                    MagSpeed5 = CDbl(Controller.Getfield(True, 20332))
                    MagSpeed6 = CDbl(Controller.Getfield(True, 20333))
                    LaserSpeed1 = CDbl(Controller.Getfield(True, 20334)) 'Recall Laser Factor Speed
                    LaserSpeed2 = CDbl(Controller.Getfield(True, 20335))
                    LaserSpeed3 = CDbl(Controller.Getfield(True, 20336))
                    LaserSpeed4 = CDbl(Controller.Getfield(True, 20337))
                    LaserSpeed5 = CDbl(Controller.Getfield(True, 20338))
                    LaserSpeed6 = CDbl(Controller.Getfield(True, 20339))
                    NewSpeed = 0

                    decreasemagfivebutton = Controller.GetLED(145)
                    decreaselaserfivebutton = Controller.GetLED(146)

                    If decreasemagfivebutton = True Then
                        CurrentMagSpeed = Controller.Getfielddouble(False, 913)
                        If CurrentMagSpeed = MagSpeed6 Then
                            NewSpeed = MagSpeed5
                        ElseIf CurrentMagSpeed = MagSpeed5 Then
                            NewSpeed = MagSpeed4
                        ElseIf CurrentMagSpeed = MagSpeed4 Then
                            NewSpeed = MagSpeed3
                        ElseIf CurrentMagSpeed = MagSpeed3 Then
                            NewSpeed = MagSpeed2
                        ElseIf CurrentMagSpeed = MagSpeed2 Then
                            NewSpeed = MagSpeed1
                        ElseIf CurrentMagSpeed = MagSpeed1 Then
                            NewSpeed = MagSpeed6
                        Else
                            NewSpeed = MagSpeed1
                        End If
                        Controller.Setfield(False, NewSpeed, 913)
                        Controller.Validatefield(False, 913)
                        Exit Try
                    ElseIf decreaselaserfivebutton = True Then
                        CurrentLaserSpeed = Controller.Getfielddouble(False, 2027)
                        If CurrentLaserSpeed = LaserSpeed6 Then
                            NewSpeed = LaserSpeed5
                        ElseIf CurrentLaserSpeed = LaserSpeed5 Then
                            NewSpeed = LaserSpeed4
                        ElseIf CurrentLaserSpeed = LaserSpeed4 Then
                            NewSpeed = LaserSpeed3
                        ElseIf CurrentLaserSpeed = LaserSpeed3 Then
                            NewSpeed = LaserSpeed2
                        ElseIf CurrentLaserSpeed = LaserSpeed2 Then
                            NewSpeed = LaserSpeed1
                        ElseIf CurrentLaserSpeed = LaserSpeed1 Then
                            NewSpeed = LaserSpeed6
                        Else
                            NewSpeed = LaserSpeed1
                        End If
                        Controller.Setfield(False, NewSpeed, 2027)
                        Controller.Validatefield(False, 2027)
                        Exit Try
                    End If

                Case 10669 '/////////////////////////////////////////////////// Tool Change


                    Stopflag = False
                    StatusCheck()
                    If Statusflag = True Then
                        Statusflag = False
                        Exit Try
                    End If
                    If XRef = False Or YRef = False Or ZRef = False Then
                        MessageBox.Show("One or more axis have not been homed." & Environment.NewLine & "Home axis before attempting to send machine to Tool Change Position.", "Axis not Referenced", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Try
                    End If
                    If Controller.Getcheckboxstate(True, 76) = True Then
                        MessageBox.Show("UCCNC is currently set to Ignore Tool Changes." & Environment.NewLine & "Set Tool Change Operation to ""Automatic Tool Changer"" on the Settings page.", "Too Change Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Try
                    End If
                    If nexttool < 1 Then
                        MessageBox.Show("New tool # must be greater than 0." & Environment.NewLine & "Aborting tool change.", "Invalid Too Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Tool Change Aborted - Tool # < 0")
                        Exit Try
                    End If
                    If nexttool = currenttool AndAlso ignoretc = False Then
                        MessageBox.Show("New tool # must be different than current tool #." & Environment.NewLine & "Aborting tool change.", "Invalid Too Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Tool Change Aborted - New tool = Current tool")
                        Controller.Setfieldtext(True, "0", 20326)
                        Controller.Validatefield(True, 20326)
                        Exit Try
                    End If
                    gcodestr = "T" & nexttool & " M6"
                    MyProcThread()
                    Controller.Setfieldtext(True, "0", 20326)
                    Controller.Validatefield(True, 20326)

                    Stopflag = False
                Case 10670 '/////////////////////////////////////////////////// Tool Change Position


                    Stopflag = False
                    StatusCheck()
                    If Statusflag = True Then
                        Statusflag = False
                        Exit Try
                    End If
                    Dim TCX, TCY, TCZ As Double
                    TCX = Controller.Getfielddouble(True, 20314) 'device coordinates of tool change point
                    TCY = Controller.Getfielddouble(True, 20315)
                    TCZ = Controller.Getfielddouble(True, 20316)
                    If XRef = False Or YRef = False Or ZRef = False Then
                        MessageBox.Show("One or more axis have not been homed." & Environment.NewLine & "Home axis before attempting to send machine to Tool Change Position.", "Axis not Referenced", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Try
                    End If
                    If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
                        ResetScale()
                    End If
                    gcodelist.Clear()
                    If OrigDistMode = 91 Then
                        gcodelist.Add("G90")
                    End If
                    If TCUseSafeZ = True Then
                        gcodelist.Add("G53 G0 Z" & ProbeSafeZPos)
                    Else
                        gcodelist.Add("G53 G0 Z" & TCZ)
                    End If
                    gcodelist.Add("G53 G0 X" & TCX & " Y" & TCY)
                    If TCUseSafeZ = True Then
                        gcodelist.Add("G53 G0 Z" & TCZ)
                    End If
                    If OrigDistMode = 91 Then
                        gcodelist.Add("G" & OrigDistMode)
                    End If
                    If OrigMotionMode = 1 Then
                        gcodelist.Add("G" & OrigMotionMode)
                    End If
                    MyListProcThread()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Tool Change Position stopped.")
                        RestoreScale()
                    Else
                        If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
                            RestoreScale()
                        End If
                        Controller.AddStatusmessage("Machine moved to Tool Change Position.")
                    End If
                    Stopflag = False
                Case 10676     '/////////////////////////////////////////////////// Goto Zero Start


                    Stopflag = False
                    StatusCheck()
                    If Statusflag = True Then
                        Statusflag = False
                        Exit Try
                    End If
                    If XRef = False Or YRef = False Or ZRef = False Then
                        MessageBox.Show("One or more axis have not been homed." & Environment.NewLine & "Home axis before attempting to send machine to Tool Change Position.", "Axis not Referenced", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Try
                    End If
                    If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
                        ResetScale()
                    End If
                    If Controller.GetXpos() = 0 And Controller.GetYpos() = 0 And Controller.GetZpos() = 0 And Controller.GetApos() = 0 Then
                        Controller.AddStatusmessage("Axes are already at Origin.")
                    Else
                        gcodelist.Clear()
                        If OrigDistMode = 91 Then
                            gcodelist.Add("G90")
                        End If
                        If GotoZeroUseSafeZ = True Then
                            gcodelist.Add("G53 G0 Z" & ProbeSafeZPos)

                        End If
                        gcodelist.Add("G0 X0 Y0 A0")
                        If GotoZeroSkipZ = False Then
                            gcodelist.Add("G0 Z0")
                        End If
                        If OrigDistMode = 91 Then
                            gcodelist.Add("G" & OrigDistMode)
                        End If
                        If OrigMotionMode = 1 Then
                            gcodelist.Add("G" & OrigMotionMode)
                        End If
                        MyListProcThread()
                        If Stopflag Then
                            Controller.AddStatusmessage("Stop Button Pressed - Goto Zero stopped.")
                            RestoreScale()
                            Stopflag = False
                        Else
                            Controller.AddStatusmessage("GoTo Zero Complete.")
                        End If
                    End If
                    If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
                        RestoreScale()
                    End If
                    Stopflag = False
                Case 10671 '/////////////////////////////////////////////////// Touch Plate Z Calibration
                    Stopflag = False
                    StatusCheck()
                    If Statusflag = True Then
                        Statusflag = False
                        Exit Try
                    End If
                    ProbeActive = Controller.GetLED(37) 'Check to see if Probe Input is active
                    ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
                    If feedfactor <> 1 Then
                        ProbeSlowFeed = ProbeSlowFeed * feedfactor
                        ProbeFastFeed = ProbeFastFeed * feedfactor
                    End If
                    If ProbeZPos > ZHomePos Then
                        MessageBox.Show("Z axis is currently above Z axis Home switch" & Environment.NewLine & "Check machine configuration and try again.", "Z Axis Position Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Z axis position error")
                        Exit Try
                    End If
                    If ZRef = False Then
                        MessageBox.Show("Z axis has not yet been referenced" & Environment.NewLine & "Home Z axis and try again.", "Z Axis not Referenced", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Z axis not referenced")
                        Exit Try
                    End If
                    If ProbeActive = True Then
                        MessageBox.Show("Probe Input is currently active" & Environment.NewLine & "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Probe input active")
                        Exit Try
                    End If
                    If ProbeDefThickness < 0 Then
                        MessageBox.Show("Plate Thickness value is < 0" & Environment.NewLine & "Please correct or and try again.", "Plate Thickness", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Plate thickness error")
                        Exit Try
                    End If
                    If ClrPlaneMachine = False Then
                        If ClrPlaneAbsolute = True Then
                            If ProbeZClrPlane < ProbeDefThickness Then
                                MessageBox.Show("Clearance Plane value must be > Plate Thickness" & Environment.NewLine & "Please correct or and try again.", "Clearance Plane Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Controller.AddStatusmessage("Auto Zero aborted - Clearance Plane error")
                                Exit Try
                            End If
                        ElseIf ClrPlaneIncremental = True Then
                            If ProbeZClrPlane < 0 Then
                                MessageBox.Show("Incremental Clearance Plane value must be > 0" & Environment.NewLine & "Please correct or and try again.", "Clearance Plane Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Controller.AddStatusmessage("Auto Zero aborted - Clearance Plane error")
                                Exit Try
                            End If
                        End If
                    Else
                        If ProbeZClrPlane > ZHomePos Then
                            MessageBox.Show("Machine Coordinate Clearance Plane value must be below Z Home position" & Environment.NewLine & "Please correct or and try again.", "Clearance Plane Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Controller.AddStatusmessage("Auto Zero aborted - Clearance Plane error")
                            Exit Try
                        End If
                    End If
                    If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
                        ResetScale()
                    End If
                    Controller.SetLED(False, 700)
                    Controller.Setcheckboxstate(True, False, 20700) 'Flag for previously calibrated Tool Setter
                    Controller.Setfieldtext(True, "0.00", 20327) 'storage register for Z reference signal
                    Controller.Validatefield(True, 20327)
                    If UseMaterialOffset = True Then
                        If WarnMaterialOffset = True Then
                            If ProbeMaterialOffset < 0 Then
                                Dim result = MessageBox.Show("Material Offset value is < 0" & Environment.NewLine & "Press OK to continue, or Cancel to abort Auto Zero.", "Material Offset < 0", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                                If result = DialogResult.OK Then
                                Else
                                    RestoreScale()
                                    Exit Try
                                End If
                            Else
                                Dim result = MessageBox.Show("Material Offset is currently enabled" & Environment.NewLine & "with a value of " & ProbeMaterialOffset & Environment.NewLine & "Press OK to continue, or Cancel to abort Auto Zero.", "Material Offset < 0", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                                If result <> DialogResult.OK Then
                                    RestoreScale()
                                    Exit Try
                                End If
                            End If
                        End If
                    End If
                    If UseMaterialOffset = True Then ProbeNewZLen = ProbeDefThickness - ProbeMaterialOffset Else ProbeNewZLen = ProbeDefThickness
                    Controller.Wait(1000)
                    Controller.AddStatusmessage("Initial Probe for Z zero ....")
                    If OrigDistMode = 91 Then
                        gcodestr = "G90"
                        MyProcThread()
                    End If
                    'Air Blast Program  
                    AirBlast()
                    ProbeFinished = CInt(Controller.Getvar(5060)) 'Status if probe touched or completed its move
                    gcodestr = "G31 Z" & ZNew & " F" & ProbeSlowFeed
                    MyProcThread()
                    Controller.Wait(150)
                    ProbeFinished = CInt(Controller.Getvar(5060)) 'Status if probe touched or completed its move
                    AirBlastOff()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    If ProbeFinished = 1 Then
                        MessageBox.Show("Probing move completed without triggering input." & Environment.NewLine & "If no contact was made, increase Probe Distance and try again." & Environment.NewLine & "If contact was made, verify that probe input is functioning properly.", "Probing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Probing failed - Auto Zero aborted")
                        gcodestr = "F" & CurrentFeed
                        MyProcThread()
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ZNew = Controller.Getvar(5063)
                    ZNew = ZNew + ProbeRetract
                    gcodestr = "G0 Z" & ZNew 'lift the tool retract distance
                    MyProcThread()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
                    Controller.AddStatusmessage("Final Probe for Z zero ....")

                    'Air Blast Program  
                    AirBlast()
                    gcodestr = "G31 Z" & ZNew & " F" & ProbeFastFeed 'lower the tool until probe contact is made
                    MyProcThread()
                    Controller.Wait(150)
                    ProbeFinished = CInt(Controller.Getvar(5060)) 'Status if probe touched or completed its move


                    'Air Blast Program  
                    AirBlastOff()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    If ProbeFinished = 1 Then
                        MessageBox.Show("Probing move completed without triggering input." & Environment.NewLine & "Make sure Retract Distance < Probe Distance and try again.", "Probing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Probing failed - Auto Zero aborted")
                        gcodestr = "F" & CurrentFeed
                        MyProcThread()
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ZNew = Controller.Getvar(5063) 'real machine coordinate of contact position
                    gcodestr = "G0 Z" & ZNew
                    MyProcThread()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    Controller.Setfield(True, ProbeNewZLen, 228)
                    Controller.Validatefield(True, 228)
                    If AllOffsets = True Then
                        If Offset1Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 135) 'Copy the active work offset's Z to the other work offsets
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset2Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset3Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset4Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset5Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset6Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 165)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                        End If
                    End If
                    ProbeZPos = Controller.Getfielddouble(True, 873)
                    If ClrPlaneMachine = False Then
                        ProbeSafeZ = ZHomePos - ProbeZPos - ProbeZClr
                    Else
                        ProbeSafeZ = ProbeZClrPlane - ProbeZPos
                    End If
                    If ProbeUseSafeZ = False Then
                        If ProbeSafeZ < 0 Then
                            Dim message As String = "Z axis is currently at maximum allowable height, and can not retract safely." _
                            & Environment.NewLine & "Please check Z axis configuration and try again." _
                            & Environment.NewLine & "Macro aborting."
                            MessageBox.Show(message, "No Room for Retract!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Controller.AddStatusmessage("Probing aborted due to insuffient Z Clearance")
                            gcodestr = "F" & CurrentFeed
                            MyProcThread()
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                        If ClrPlaneAbsolute = False Then
                            If ClrPlaneIncremental = True Then
                                ProbeZClrPlane = ProbeZClrPlane + ProbeDefThickness
                            End If
                            If ClrPlaneMachine = True Then
                                ProbeZClrPlane = ProbeNewZLen - (ProbeZPos - ProbeZClrPlane)
                            End If
                        End If
                        If ProbeZClrPlane - ProbeNewZLen > ProbeSafeZ Then
                            Dim message As String = "Warning !!" _
                            & Environment.NewLine & "Z Clearance Plane is currently higher than the Z axis Home switch" _
                            & Environment.NewLine & "Press OK to retract safely below the switch," _
                            & Environment.NewLine & "or Cancel to abort Auto Zero routine."
                            Dim result = MessageBox.Show(message, "Insufficient Z axis Clearance!", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                            If result = DialogResult.OK Then
                                ProbeZClrPlane = ProbeNewZLen + ProbeSafeZ
                            Else
                                Controller.AddStatusmessage("Probing aborted due to insuffient Z Clearance")
                                gcodestr = "F" & CurrentFeed
                                MyProcThread()
                                RestoreScale()
                                Stopflag = False
                                Exit Try
                            End If
                        End If
                        If UseClrPlaneFeed = True Then
                            gcodestr = "G1 Z" & ProbeZClrPlane & " F" & ClrPlaneFeed
                        Else
                            gcodestr = "G0 Z" & ProbeZClrPlane
                        End If
                        MyProcThread()
                        If Stopflag Then
                            Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                    Else
                        If ProbeZPos > ProbeSafeZPos Then
                            MessageBox.Show("Safe Z location is below current Z axis position." & Environment.NewLine & "Macro aborting to avoid plunging into touch plate.", "Z Axis Crash Warning!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Controller.AddStatusmessage("Probing aborted to prevent crash")
                            gcodestr = "F" & CurrentFeed
                            MyProcThread()
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                        If UseSafeZFeed = True Then
                            gcodestr = "G53 G1 Z" & ProbeSafeZPos & " F" & SafeZFeed
                            MyProcThread()
                        Else
                            gcodestr = "G53 G0 Z" & ProbeSafeZPos
                            MyProcThread()
                        End If
                        If Stopflag Then
                            Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                    End If
                    gcodestr = "G53 G0 X" & ProbeXPosOffset & " Y" & ProbeYPosOffset 'Move to X/Y probe position coordinate
                    MyProcThread()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If

                    If ProbeUseAbsZPos = True Then
                        gcodestr = "G53 G0 Z" & ProbeAbsZPos 'Move to Z probe start position
                        MyProcThread()
                        If Stopflag Then
                            Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                    End If

                    ProbeActive = Controller.GetLED(37) 'Check to see if Probe Input is active
                    If ProbeActive = True Then
                        MessageBox.Show("Probe Input is currently active" & Environment.NewLine & "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Probe input active")
                        gcodestr = "F" & CurrentFeed
                        MyProcThread()
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    Controller.AddStatusmessage("Initial Probe for Reference Position.........")
                    ZNew = Controller.Getfielddouble(True, 228) - ProbeDist

                    'Air Blast Program  
                    AirBlast()

                    gcodestr = "G31 Z" & ZNew & " F" & ProbeSlowFeed 'lower the tool until probe contact is made
                    MyProcThread()
                    Controller.Wait(150)

                    'Air Blast Program  
                    AirBlastOff()

                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ProbeFinished = CInt(Controller.Getvar(5060)) 'Status if probe touched or completed its move
                    If ProbeFinished = 1 Then
                        MessageBox.Show("Probing move completed without triggering input." & Environment.NewLine & "If no contact was made, increase Probe Distance and try again." & Environment.NewLine & "If contact was made, verify that probe input is functioning properly.", "Probe Not Triggered", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Probing failed - Auto Zero aborted")
                        gcodestr = "F" & CurrentFeed
                        MyProcThread()
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ZNew = Controller.Getvar(5063)
                    ZNew = ZNew + ProbeRetract
                    gcodestr = "G0 Z" & ZNew 'lift the tool retract distance
                    MyProcThread()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
                    Controller.AddStatusmessage("Final Probe for Reference Position ....")
                    'Air Blast Program  
                    AirBlast()

                    gcodestr = "G31 Z" & ZNew & " F" & ProbeFastFeed 'lower the tool until probe contact is made
                    MyProcThread()
                    Controller.Wait(150)
                    ProbeFinished = CInt(Controller.Getvar(5060)) 'Status if probe touched or completed its move


                    'Air Blast Program  
                    AirBlastOff()

                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    If ProbeFinished = 1 Then
                        MessageBox.Show("Probing move completed without triggering input." & Environment.NewLine & "Make sure Retract Distance < Probe Distance and try again.", "Probing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Probing failed - Auto Zero aborted")
                        gcodestr = "F" & CurrentFeed
                        MyProcThread()
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ZNew = Controller.Getvar(5063) 'real machine coordinate of contact position
                    gcodestr = "G0 Z" & ZNew
                    MyProcThread()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ProbeRefZPos = ZNew  'ref zero position as viewed in Machine Coordinates
                    Controller.Setfield(True, ProbeRefZPos, 20327)
                    Controller.AddStatusmessage("Toolsetter Reference Position is now Saved")
                    Controller.SetLED(True, 700)
                    Controller.Setcheckboxstate(True, True, 20700) 'Flag for previously calibrated Tool Setter
                    If ProbeUseSafeZ = True Then
                        ProbeZPos = Controller.Getfielddouble(True, 873)
                        If ProbeZPos > ProbeSafeZPos Then
                            MessageBox.Show("Safe Z location is below current Z axis position." & Environment.NewLine & "Macro aborting to avoid plunging into touch plate.", "Z Axis Crash Warning!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Controller.AddStatusmessage("Probing aborted to prevent crash")
                            gcodestr = "F" & CurrentFeed
                            MyProcThread()
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                        If UseSafeZFeed = True Then
                            gcodestr = "G53 G1 Z" & ProbeSafeZPos & " F" & SafeZFeed
                            MyProcThread()
                        Else
                            gcodestr = "G53 G0 Z" & ProbeSafeZPos
                            MyProcThread()
                        End If
                        If Stopflag Then
                            Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                    Else
                        ProbeZPos = Controller.Getfielddouble(True, 228)
                        If ProbeZPos > ProbeZClrPlane Then
                            MessageBox.Show("Safe Z location is below current Z axis position." & Environment.NewLine & "Macro aborting to avoid plunging into touch plate.", "Z Axis Crash Warning!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Controller.AddStatusmessage("Probing aborted to prevent crash")
                            gcodestr = "F" & CurrentFeed
                            MyProcThread()
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                        If UseClrPlaneFeed = True Then
                            gcodestr = "G1 Z" & ProbeZClrPlane & " F" & ClrPlaneFeed
                            MyProcThread()
                        Else
                            gcodestr = "G0 Z" & ProbeZClrPlane
                            MyProcThread()
                        End If
                        If Stopflag Then
                            Controller.AddStatusmessage("Stop Button Pressed - Calibration aborted.")
                            RestoreScale()
                            Stopflag = False
                            Exit Try
                        End If
                    End If
                    If AllOffsets = False Then
                        Controller.AddStatusmessage("Z axis is now zeroed")
                    Else
                        Controller.AddStatusmessage("Z axis is now zeroed for all offsets G54-G59")
                    End If
                    gcodelist.Clear()
                    gcodelist.Add("F" & CurrentFeed)
                    If OrigDistMode = 91 Then
                        gcodelist.Add("G" & OrigDistMode)
                    End If
                    If OrigMotionMode = 1 Then
                        gcodelist.Add("G" & OrigMotionMode)
                    End If
                    MyListProcThread()
                    If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
                        RestoreScale()
                    End If
                    If pausewhendone = True Then
                        MessageBox.Show("Calibration Complete." & Environment.NewLine & "Perform necessary tasks," & Environment.NewLine & "and click OK to continue", "User Pause", MessageBoxButtons.OK, MessageBoxIcon.None)
                    End If
                    Stopflag = False


                Case 10672 '/////////////////////////////////////////////////// Automatic Z Zero


                    Stopflag = False
                    If Controller.GetLED(700) = True Then 'Check if Tool setter Z zero has been previously calibrated
                        Dim result = MessageBox.Show("Tool Setter is currently calibrated to Z zero." & Environment.NewLine & "Running Auto Zero routine will require re-calibration. " & Environment.NewLine & "Press OK to continue, or Cancel to abort Auto Zero.", "Material Offset < 0", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                        If result <> DialogResult.OK Then
                            Controller.AddStatusmessage("Auto Zero canceled by user")
                            Exit Try
                        Else
                            Controller.SetLED(False, 700)
                            Controller.Setcheckboxstate(True, False, 20700) 'Flag for previously calibrated Tool Setter
                            Controller.Setfield(True, 0, 20327) 'storage register for Z reference signal                                        
                            Controller.AddStatusmessage("Tool Setter Calibration reset")
                        End If
                    End If
                    StatusCheck()
                    If Statusflag = True Then
                        Statusflag = False
                        Exit Try
                    End If
                    ProbeActive = Controller.GetLED(37) 'Check to see if Probe Input is active
                    ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
                    If feedfactor <> 1 Then
                        ProbeSlowFeed = ProbeSlowFeed * feedfactor
                        ProbeFastFeed = ProbeFastFeed * feedfactor
                    End If
                    If ProbeZPos > ZHomePos Then
                        MessageBox.Show("Z axis is currently above Z axis Home switch" & Environment.NewLine & "Check machine configuration and try again.", "Z Axis Position Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Z axis position error")
                        Exit Try
                    End If
                    If ZRef = False Then
                        MessageBox.Show("Z axis has not yet been referenced" & Environment.NewLine & "Home Z axis and try again.", "Z Axis not Referenced", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Z axis not referenced")
                        Exit Try
                    End If
                    If ProbeActive = True Then
                        MessageBox.Show("Probe Input is currently active" & Environment.NewLine & "Check connections or and try again.", "Active Probe Input", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Probe input active")
                        Exit Try
                    End If
                    If ProbeDefThickness < 0 Then
                        MessageBox.Show("Plate Thickness value is < 0" & Environment.NewLine & "Please correct or and try again.", "Plate Thickness", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Auto Zero aborted - Plate thickness error")
                        Exit Try
                    End If
                    If ClrPlaneMachine = False Then
                        If ClrPlaneAbsolute = True Then
                            If ProbeZClrPlane < ProbeDefThickness Then
                                MessageBox.Show("Clearance Plane value must be > Plate Thickness" & Environment.NewLine & "Please correct or and try again.", "Clearance Plane Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Controller.AddStatusmessage("Auto Zero aborted - Clearance Plane error")
                                Exit Try
                            End If
                        ElseIf ClrPlaneIncremental = True Then
                            If ProbeZClrPlane < 0 Then
                                MessageBox.Show("Incremental Clearance Plane value must be > 0" & Environment.NewLine & "Please correct or and try again.", "Clearance Plane Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Controller.AddStatusmessage("Auto Zero aborted - Clearance Plane error")
                                Exit Try
                            End If
                        End If
                    Else
                        If ProbeZClrPlane > ZHomePos Then
                            MessageBox.Show("Machine Coordinate Clearance Plane value must be below Z Home position" & Environment.NewLine & "Please correct or and try again.", "Clearance Plane Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Controller.AddStatusmessage("Auto Zero aborted - Clearance Plane error")
                            Exit Try
                        End If
                    End If
                    If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
                        ResetScale()
                    End If
                    If UseMaterialOffset = True Then
                        If WarnMaterialOffset = True Then
                            If ProbeMaterialOffset < 0 Then
                                Dim result = MessageBox.Show("Material Offset value is < 0" & Environment.NewLine & "Press OK to continue, or Cancel to abort Auto Zero.", "Material Offset < 0", MessageBoxButtons.OKCancel, MessageBoxIcon.Error)
                                If result = DialogResult.OK Then
                                Else
                                    RestoreScale()
                                    Exit Try
                                End If
                            Else
                                Dim result = MessageBox.Show("Material Offset is currently enabled" & Environment.NewLine & "with a value of " & ProbeMaterialOffset & Environment.NewLine & "Press OK to continue, or Cancel to abort Auto Zero.", "Material Offset < 0", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                                If result <> DialogResult.OK Then
                                    RestoreScale()
                                    Exit Try
                                End If
                            End If
                        End If
                    End If
                    If UseMaterialOffset = True Then ProbeNewZLen = ProbeDefThickness - ProbeMaterialOffset Else ProbeNewZLen = ProbeDefThickness
                    Controller.Wait(1000)
                    Controller.AddStatusmessage("Initial Probe for Z zero ....")
                    If OrigDistMode = 91 Then
                        gcodestr = "G90"
                        MyProcThread()
                    End If
                    gcodestr = "G31 Z" & ZNew & " F" & ProbeSlowFeed
                    MyProcThread()
                    Controller.Wait(150)
                    ProbeFinished = CInt(Controller.Getvar(5060)) 'Status if probe touched or completed its move    
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Auto Zero aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    If ProbeFinished = 1 Then
                        MessageBox.Show("Probing move completed without triggering input." & Environment.NewLine & "If no contact was made, increase Probe Distance and try again." & Environment.NewLine & "If contact was made, verify that probe input is functioning properly.", "Probing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Probing failed - Auto Zero aborted")
                        gcodestr = "F" & CurrentFeed
                        MyProcThread()
                        RestoreScale()
                        Exit Try
                    End If
                    ZNew = Controller.Getvar(5063)
                    ZNew = ZNew + ProbeRetract
                    gcodestr = "G0 Z" & ZNew 'lift the tool retract distance
                    MyProcThread()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Auto Zero aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    ZNew = Controller.Getfielddouble(True, 228) - ProbeDist
                    Controller.AddStatusmessage("Final Probe for Z zero ....")
                    gcodestr = "G31 Z" & ZNew & " F" & ProbeFastFeed 'lower the tool until probe contact is made
                    MyProcThread()
                    Controller.Wait(150)
                    ProbeFinished = CInt(Controller.Getvar(5060)) 'Status if probe touched or completed its move
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Auto Zero aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    If ProbeFinished = 1 Then
                        MessageBox.Show("Probing move completed without triggering input." & Environment.NewLine & "Make sure Retract Distance < Probe Distance and try again.", "Probing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Probing failed - Auto Zero aborted")
                        gcodestr = "F" & CurrentFeed
                        MyProcThread()
                        RestoreScale()
                        Exit Try
                    End If
                    ZNew = Controller.Getvar(5063) 'real machine coordinate of contact position
                    gcodestr = "G0 Z" & ZNew
                    MyProcThread()
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Auto Zero aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    Controller.Setfield(True, ProbeNewZLen, 228)
                    Controller.Validatefield(True, 228)
                    If AllOffsets = True Then
                        If Offset1Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 135) 'Copy the active work offset's Z to the other work offsets
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset2Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset3Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset4Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset5Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 159)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 165)
                            Controller.Validatefield(True, 165)
                        ElseIf Offset6Active = True Then
                            ActiveZOffset = Controller.Getfielddouble(True, 165)
                            Controller.Setfield(True, ActiveZOffset, 135)
                            Controller.Validatefield(True, 135)
                            Controller.Setfield(True, ActiveZOffset, 141)
                            Controller.Validatefield(True, 141)
                            Controller.Setfield(True, ActiveZOffset, 147)
                            Controller.Validatefield(True, 147)
                            Controller.Setfield(True, ActiveZOffset, 153)
                            Controller.Validatefield(True, 153)
                            Controller.Setfield(True, ActiveZOffset, 159)
                            Controller.Validatefield(True, 159)
                        End If
                    End If
                    ProbeZPos = Controller.Getfielddouble(True, 873)
                    If ClrPlaneMachine = False Then
                        ProbeSafeZ = ZHomePos - ProbeZPos - ProbeZClr
                    Else
                        ProbeSafeZ = ProbeZClrPlane - ProbeZPos
                    End If
                    If ProbeSafeZ < 0 Then
                        Dim message As String = "Z axis is currently at maximum allowable height, and can not retract safely." _
                        & Environment.NewLine & "Please check Z axis configuration and try again." _
                        & Environment.NewLine & "Macro aborting."
                        MessageBox.Show(message, "No Room for Retract!!!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Controller.AddStatusmessage("Probing aborted due to insuffient Z Clearance")
                        gcodestr = "F" & CurrentFeed
                        MyProcThread()
                        RestoreScale()
                        Exit Try
                    End If
                    If ClrPlaneAbsolute = False Then
                        If ClrPlaneIncremental = True Then
                            ProbeZClrPlane = ProbeZClrPlane + ProbeDefThickness
                        End If
                        If ClrPlaneMachine = True Then
                            ProbeZClrPlane = ProbeNewZLen - (ProbeZPos - ProbeZClrPlane)
                        End If
                    End If
                    If ProbeZClrPlane - ProbeNewZLen > ProbeSafeZ Then
                        Dim message As String = "Warning !!" _
                        & Environment.NewLine & "Z Clearance Plane is currently higher than the Z axis Home switch" _
                        & Environment.NewLine & "Press OK to retract safely below the switch," _
                        & Environment.NewLine & "or Cancel to abort Auto Zero routine."
                        Dim result = MessageBox.Show(message, "Insufficient Z axis Clearance!", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                        If result = DialogResult.OK Then
                            ProbeZClrPlane = ProbeNewZLen + ProbeSafeZ
                        Else
                            Controller.AddStatusmessage("Probing aborted due to insuffient Z Clearance")
                            gcodestr = "F" & CurrentFeed
                            MyProcThread()
                            RestoreScale()
                            Exit Try
                        End If
                    End If
                    If UseClrPlaneFeed = True Then
                        gcodestr = "G1 Z" & ProbeZClrPlane & " F" & ClrPlaneFeed
                        MyProcThread()
                    Else
                        gcodestr = "G0 Z" & ProbeZClrPlane
                        MyProcThread()
                    End If
                    If Stopflag Then
                        Controller.AddStatusmessage("Stop Button Pressed - Auto Zero aborted.")
                        RestoreScale()
                        Stopflag = False
                        Exit Try
                    End If
                    If AllOffsets = False Then
                        Controller.AddStatusmessage("Z axis is now zeroed")
                    Else
                        Controller.AddStatusmessage("Z axis is now zeroed for all offsets G54-G59")
                    End If
                    gcodestr = "F" & CurrentFeed
                    MyProcThread()
                    If OrigDistMode = 91 Then
                        gcodestr = "G" & OrigDistMode
                        MyProcThread()
                    End If
                    If OrigMotionMode = 1 Then
                        gcodestr = "G" & OrigMotionMode
                        MyProcThread()
                    End If
                    If OrigXScale <> 1 Or OrigYScale <> 1 Or OrigZScale <> 1 Then
                        RestoreScale()
                    End If
                    If pausewhendone = True Then
                        MessageBox.Show("Auto Zero Complete." & Environment.NewLine & "Perform necessary tasks," & Environment.NewLine & "and click OK to continue", "User Pause", MessageBoxButtons.OK, MessageBoxIcon.None)
                    End If
                    Stopflag = False
                Case 10704 'Change Probe Button Option - X+? (Probe Right)

                    proberight = True
                    Probe_Buttons() 'Call routine to change Probe Side / Depth selection 
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    proberight = False

                Case 10705   'Change Probe Button Option - X-? (Probe Left)

                    probeleft = True
                    Probe_Buttons() 'Call button that changes the probe process variable 
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probeleft = False

                Case 10706  'Change Probe Button Option - Y+? (Probe Up)

                    probeup = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probeup = False

                Case 10707  'Change Probe Button Option - Y-? (Probe Down)

                    probedown = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probedown = False

                Case 10708  'Change Probe Button Option - Lower Left Corner

                    probell = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probell = False

                Case 10709  'Change Probe Button Option - Upper Left Corner

                    probeul = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probeul = False

                Case 10710  'Change Probe Button Option - Upper Right Corner

                    probeur = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probeur = False

                Case 10711  'Change Probe Button Option - Lower Right Corner

                    probelr = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probelr = False

                Case 10712  'Change Probe Button Option - Probe Boss Center

                    probeboss = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probeboss = False

                Case 10713  'Change Probe Button Option - Pocket Center

                    probepocket = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probepocket = False

                Case 10714  'Change Probe Button Option - X Pocket Center

                    probepocketX = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probepocketX = False

                Case 10715  'Change Probe Button Option - X Boss Center

                    probebossX = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probebossX = False

                Case 10716  'Change Probe Button Option - Y Pocket Center

                    probepocketY = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probepocketY = False

                Case 10717  'Change Probe Button Option - Y Boss Center

                    probebossY = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    probebossY = False

                Case 10718  'Change Probe Button Option - Laser Center

                    lasercenter = True
                    Probe_Buttons()
                    Probe_Title() 'Changes the Macro Name to match the current selection
                    lasercenter = False

                Case 10719  'Run the selected probing operation
                    If Controller.Getbuttonstate(10704) Then
                        Probe_X_Plus()
                    ElseIf Controller.Getbuttonstate(10705) Then
                        Probe_X_Minus()
                    ElseIf Controller.Getbuttonstate(10706) Then
                        Probe_Y_Plus()
                    ElseIf Controller.Getbuttonstate(10707) Then
                        Probe_Y_Minus()
                    ElseIf Controller.Getbuttonstate(10708) Then
                        Probe_Lower_Left()
                    ElseIf Controller.Getbuttonstate(10709) Then
                        Probe_Upper_Left()
                    ElseIf Controller.Getbuttonstate(10710) Then
                        Probe_Upper_Right()
                    ElseIf Controller.Getbuttonstate(10711) Then
                        Probe_Lower_Right()
                    ElseIf Controller.Getbuttonstate(10712) Then
                        Probe_Boss()
                    ElseIf Controller.Getbuttonstate(10713) Then
                        Probe_Pocket()
                    ElseIf Controller.Getbuttonstate(10714) Then
                        Probe_X_Pocket()
                    ElseIf Controller.Getbuttonstate(10715) Then
                        Probe_X_Boss()
                    ElseIf Controller.Getbuttonstate(10716) Then
                        Probe_Y_Pocket()
                    ElseIf Controller.Getbuttonstate(10717) Then
                        Probe_Y_Boss()
                    ElseIf Controller.Getbuttonstate(10718) Then 'Probe Laser Centering
                        LaserXOffset = Controller.Getfielddouble(True, 20370) 'Current Laser X Offset Value
                        LaserYOffset = Controller.Getfielddouble(True, 20371) 'Current Laser Y Offset Value
                        Controller.Setfield(True, LaserXOffset, 226)
                        Controller.Validatefield(True, 226)
                        Controller.Setfield(True, LaserYOffset, 227)
                        Controller.Validatefield(True, 227)
                        Controller.Wait(125)
                    Else
                        MessageBox.Show("No Probing operation selected. Select an Operation and try again.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If


                Case 10720 '/////////////////////////////////////////////////// Remove G68 rotation


                    If Controller.GetLED(254) Then
                        gcodestr = "G68 A0 B0 R0"
                        MyProcThread()
                    End If


                Case 10721 '/////////////////////////////////////////////////// enable Disable Unit Button

                    Controller.Callbutton(554) 'Reset to Independent Scaling before Toggeling Mirror Enable or dis/mm Button    
                    If Controller.GetLED(246) = False Then 'Select Simultaneous Scaling on 
                        Controller.Switchbutton(False, False, 10699)
                        Controller.Switchbutton(True, False, 10721)
                    Else
                        Controller.Switchbutton(False, True, 10699)
                        Controller.Switchbutton(True, True, 10721) 'Is simultaneously on turn off 
                    End If

                Case 10722

                    Controller.Callbutton(547) 'Mirror Enable / Disable

                    If Controller.GetLED(243) = False Then
                        Controller.Switchbutton(True, False, 10722)
                    Else
                        Controller.Switchbutton(True, True, 10722)
                    End If


                Case 10723    '/////////////////////////////////////////////////// Clear all probe data

                    ClearProbeData()

                Case 10725  'Change Probe Direction Option - X+

                    If Controller.Getbuttonstate(10725) = False Then
                        If Controller.GetLED(825) = False Then
                            Controller.Setcheckboxstate(True, True, 20725)
                            Controller.Switchbutton(True, True, 10725)
                            Controller.Setcheckboxstate(True, False, 20726)
                            Controller.Switchbutton(True, False, 10726)
                            Controller.Setcheckboxstate(True, False, 20727)
                            Controller.Switchbutton(True, False, 10727)
                            Controller.Setcheckboxstate(True, False, 20728)
                            Controller.Switchbutton(True, False, 10728)
                            Controller.Setcheckboxstate(True, False, 20729)
                            Controller.Switchbutton(True, False, 10729)
                            Controller.Setcheckboxstate(True, False, 20730)
                            Controller.Switchbutton(True, False, 10730)
                        End If
                    Else
                        If Controller.Getbuttonstate(10718) = False Then
                            Controller.Setcheckboxstate(True, False, 20725)
                            Controller.Switchbutton(True, False, 10725)
                            Controller.Setcheckboxstate(True, True, 20730)
                            Controller.Switchbutton(True, True, 10730)
                        End If
                    End If
                    Probe_Title() 'Changes the Macro Name to match the current selection

                Case 10726  'Change Probe Direction Option - X-

                    If Controller.Getbuttonstate(10726) = False Then
                        If Controller.GetLED(826) = False Then
                            Controller.Setcheckboxstate(True, True, 20726)
                            Controller.Switchbutton(True, True, 10726)
                            Controller.Setcheckboxstate(True, False, 20725)
                            Controller.Switchbutton(True, False, 10725)
                            Controller.Setcheckboxstate(True, False, 20727)
                            Controller.Switchbutton(True, False, 10727)
                            Controller.Setcheckboxstate(True, False, 20728)
                            Controller.Switchbutton(True, False, 10728)
                            Controller.Setcheckboxstate(True, False, 20729)
                            Controller.Switchbutton(True, False, 10729)
                            Controller.Setcheckboxstate(True, False, 20730)
                            Controller.Switchbutton(True, False, 10730)
                        End If
                    Else
                        Controller.Setcheckboxstate(True, False, 20726)
                        Controller.Switchbutton(True, False, 10726)
                        Controller.Callbutton(10730)
                    End If
                    Probe_Title() 'Changes the Macro Name to match the current selection

                Case 10727  'Change Probe Direction Option - Y+

                    If Controller.Getbuttonstate(10727) = False Then
                        If Controller.GetLED(827) = False Then
                            Controller.Setcheckboxstate(True, True, 20727)
                            Controller.Switchbutton(True, True, 10727)
                            Controller.Setcheckboxstate(True, False, 20725)
                            Controller.Switchbutton(True, False, 10725)
                            Controller.Setcheckboxstate(True, False, 20726)
                            Controller.Switchbutton(True, False, 10726)
                            Controller.Setcheckboxstate(True, False, 20728)
                            Controller.Switchbutton(True, False, 10728)
                            Controller.Setcheckboxstate(True, False, 20729)
                            Controller.Switchbutton(True, False, 10729)
                            Controller.Setcheckboxstate(True, False, 20730)
                            Controller.Switchbutton(True, False, 10730)
                        End If
                    Else
                        Controller.Setcheckboxstate(True, False, 20727)
                        Controller.Switchbutton(True, False, 10727)
                        Controller.Callbutton(10730)
                    End If
                    Probe_Title() 'Changes the Macro Name to match the current selection

                Case 10728  'Change Probe Direction Option - Y-

                    If Controller.Getbuttonstate(10728) = False Then
                        If Controller.GetLED(828) = False Then
                            Controller.Setcheckboxstate(True, True, 20728)
                            Controller.Switchbutton(True, True, 10728)
                            Controller.Setcheckboxstate(True, False, 20725)
                            Controller.Switchbutton(True, False, 10725)
                            Controller.Setcheckboxstate(True, False, 20726)
                            Controller.Switchbutton(True, False, 10726)
                            Controller.Setcheckboxstate(True, False, 20727)
                            Controller.Switchbutton(True, False, 10727)
                            Controller.Setcheckboxstate(True, False, 20729)
                            Controller.Switchbutton(True, False, 10729)
                            Controller.Setcheckboxstate(True, False, 20730)
                            Controller.Switchbutton(True, False, 10730)
                        End If
                    Else
                        Controller.Setcheckboxstate(True, False, 20728)
                        Controller.Switchbutton(True, False, 10728)
                        Controller.Callbutton(10730)
                    End If
                    Probe_Title() 'Changes the Macro Name to match the current selection

                Case 10729  'Change Probe Direction Option

                    If Controller.Getbuttonstate(10729) = False Then
                        If Controller.GetLED(829) = False Then
                            Controller.Setcheckboxstate(True, True, 20729)
                            Controller.Switchbutton(True, True, 10729)
                            Controller.Setcheckboxstate(True, False, 20725)
                            Controller.Switchbutton(True, False, 10725)
                            Controller.Setcheckboxstate(True, False, 20726)
                            Controller.Switchbutton(True, False, 10726)
                            Controller.Setcheckboxstate(True, False, 20727)
                            Controller.Switchbutton(True, False, 10727)
                            Controller.Setcheckboxstate(True, False, 20728)
                            Controller.Switchbutton(True, False, 10728)
                            Controller.Setcheckboxstate(True, False, 20730)
                            Controller.Switchbutton(True, False, 10730)
                        End If
                    Else
                        Controller.Setcheckboxstate(True, False, 20729)
                        Controller.Switchbutton(True, False, 10729)
                        Controller.Callbutton(10730)
                    End If
                    Probe_Title() 'Changes the Macro Name to match the current selection

                Case 10730  'Change Probe Button Option - Custom Input Active

                    If Controller.Getbuttonstate(10730) = False Then
                        If Controller.GetLED(830) = False Then
                            If Controller.Getbuttonstate(10718) = False Then
                                Controller.Setcheckboxstate(True, True, 20730)
                                Controller.Switchbutton(True, True, 10730)
                                Controller.Setcheckboxstate(True, False, 20725)
                                Controller.Switchbutton(True, False, 10725)
                            End If
                            Controller.Setcheckboxstate(True, False, 20726)
                            Controller.Switchbutton(True, False, 10726)
                            Controller.Setcheckboxstate(True, False, 20727)
                            Controller.Switchbutton(True, False, 10727)
                            Controller.Setcheckboxstate(True, False, 20728)
                            Controller.Switchbutton(True, False, 10728)
                            Controller.Setcheckboxstate(True, False, 20729)
                            Controller.Switchbutton(True, False, 10729)
                        End If
                    Else
                        If Controller.Getbuttonstate(10718) = False Then
                            Controller.Setcheckboxstate(True, False, 20730)
                            Controller.Switchbutton(True, False, 10730)
                        End If
                        If Controller.Getbuttonstate(10704) Then 'Return back to Probe X+
                            Controller.Callbutton(10726)
                        ElseIf Controller.Getbuttonstate(10705) Then
                            Controller.Callbutton(10727)
                        ElseIf Controller.Getbuttonstate(10706) Then
                            Controller.Callbutton(10728)
                        ElseIf Controller.Getbuttonstate(10707) Then
                            Controller.Callbutton(10729)
                        ElseIf Controller.Getbuttonstate(10708) Then
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10709) Then
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10710) Then
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10711) Then
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10712) Then 'Return back to BOSS
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10713) Then 'Return back to POCKET
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10714) Then 'Return back to X POCKET
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10715) Then 'Return back to X BOSS
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10716) Then 'Return back to Y POCKET
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        ElseIf Controller.Getbuttonstate(10717) Then 'Return back to Y BOSS
                            Controller.Callbutton(10725) 'Calls for the +X direction button as the controlling change button
                        End If
                    End If
                    Probe_Title() 'Changes the Macro Name to match the current selection

                Case 10731  'Change Probe Button Option - Custom Direction Input 

                    If Controller.Getbuttonstate(10731) = False Then
                        Controller.Setcheckboxstate(True, True, 20731)
                        Controller.Switchbutton(True, True, 10731)
                        If Controller.Getbuttonstate(10704) = True Then
                            If Controller.Getcheckboxstate(True, 20730) = False Then
                                Controller.Callbutton(10730)
                            End If
                            Controller.SetLED(True, 826) 'Turn on corrisponding LED
                        ElseIf Controller.Getbuttonstate(10705) Then
                            If Controller.Getcheckboxstate(True, 20730) = False Then
                                Controller.Callbutton(10730)
                            End If
                            Controller.SetLED(True, 827) 'Turn on corrisponding LED
                        ElseIf Controller.Getbuttonstate(10706) Then
                            If Controller.Getcheckboxstate(True, 20730) = False Then
                                Controller.Callbutton(10730)
                            End If
                            Controller.SetLED(True, 828) 'Turn on corrisponding LED
                        ElseIf Controller.Getbuttonstate(10707) Then
                            If Controller.Getcheckboxstate(True, 20730) = False Then
                                Controller.Callbutton(10730)
                            End If
                            Controller.SetLED(True, 829) 'Turn on corrisponding LED
                        End If
                    Else
                        Controller.Setcheckboxstate(True, False, 20731)
                        Controller.Switchbutton(True, False, 10731)
                        If Controller.Getbuttonstate(10704) = True Then
                            If Controller.GetLED(826) Then
                                Controller.SetLED(False, 826)
                                Controller.Callbutton(10726)
                            End If
                        ElseIf Controller.Getbuttonstate(10705) Then
                            If Controller.GetLED(827) Then
                                Controller.SetLED(False, 827)
                                Controller.Callbutton(10727)
                            End If
                        ElseIf Controller.Getbuttonstate(10706) Then
                            If Controller.GetLED(828) Then
                                Controller.SetLED(False, 828)
                                Controller.Callbutton(10728)
                            End If
                        ElseIf Controller.Getbuttonstate(10707) Then
                            If Controller.GetLED(829) Then
                                Controller.SetLED(False, 829)
                                Controller.Callbutton(10729)
                            End If
                        End If
                    End If

                Case 10732  'Change Probe Use Master Tool Length Calibration

                    If Controller.Getbuttonstate(10732) = False Then
                        Controller.Setcheckboxstate(True, True, 20732)
                        Controller.Switchbutton(True, True, 10732)
                    Else
                        Controller.Setcheckboxstate(True, False, 20732)
                        Controller.Switchbutton(True, False, 10732)
                    End If

                Case 10733  'Change Use Previously Calibrated Tool Setter to perform calibrations

                    If Controller.Getbuttonstate(10733) = False Then
                        Controller.Setcheckboxstate(True, True, 20733)
                        Controller.Switchbutton(True, True, 10733)
                    Else
                        Controller.Setcheckboxstate(True, False, 20733)
                        Controller.Switchbutton(True, False, 10733)
                    End If

                Case 10734 'Change G68 Rotational Axis Calibration

                    If Controller.Getbuttonstate(10734) = False Then
                        Controller.Setcheckboxstate(True, True, 20734)
                        Controller.Switchbutton(True, True, 10734)
                        If Controller.Getbuttonstate(10708) Or Controller.Getbuttonstate(10709) Or Controller.Getbuttonstate(10710) Or Controller.Getbuttonstate(10711) Then 'Turn Off Custom Operation
                            If Controller.GetLED(830) = False Then
                                Controller.SetLED(True, 830)
                            End If
                            If Controller.Getbuttonstate(10730) Then
                                Controller.Callbutton(10725)
                            End If
                        End If
                    Else
                        Controller.Setcheckboxstate(True, False, 20734) 'If False disable function
                        Controller.Switchbutton(True, False, 10734)
                        If Controller.GetLED(830) = True Then
                            Controller.SetLED(False, 830)
                        End If
                    End If
                    Probe_Title() 'Changes the Macro Name to match the current selection

                Case 10735 'Change Use specific measuring pin

                    If Controller.Getbuttonstate(10735) = False Then
                        Controller.Setcheckboxstate(True, True, 20735)
                        Controller.Switchbutton(True, True, 10735)
                    Else
                        Controller.Setcheckboxstate(True, False, 20735)
                        Controller.Switchbutton(True, False, 10735)
                    End If

                Case 10736  'Change Retract before picking up tool

                    If Controller.Getbuttonstate(10736) = False Then
                        Controller.Setcheckboxstate(True, True, 20736)
                        Controller.Switchbutton(True, True, 10736)
                    Else
                        Controller.Setcheckboxstate(True, False, 20736)
                        Controller.Switchbutton(True, False, 10736)
                    End If

                Case 10737 'Change Use Clearance Plane 

                    If Controller.Getbuttonstate(10737) = False Then
                        Controller.Setcheckboxstate(True, True, 20737)
                        Controller.Switchbutton(True, True, 10737)
                    Else
                        Controller.Setcheckboxstate(True, False, 20737)
                        Controller.Switchbutton(True, False, 10737)
                    End If

                Case 10738 'Change Theta Angle from Current Machine Position

                    If Controller.Getbuttonstate(10738) = False Then
                        Controller.Setcheckboxstate(True, True, 20738)
                        Controller.Switchbutton(True, True, 10738)
                        Controller.Setcheckboxstate(True, False, 20739)
                        Controller.Switchbutton(True, False, 10739)
                        Controller.Setcheckboxstate(True, False, 20740)
                        Controller.Switchbutton(True, False, 10740)
                    Else
                        Controller.Setcheckboxstate(True, False, 20738)
                        Controller.Switchbutton(True, False, 10738)
                    End If

                Case 10739 'Change Theta 0 degrees set to Table position

                    If Controller.Getbuttonstate(10739) = False Then
                        Controller.Setcheckboxstate(True, True, 20739)
                        Controller.Switchbutton(True, True, 10739)
                        Controller.Setcheckboxstate(True, False, 20738)
                        Controller.Switchbutton(True, False, 10738)
                        Controller.Setcheckboxstate(True, False, 20740)
                        Controller.Switchbutton(True, False, 10740)
                    Else
                        Controller.Setcheckboxstate(True, False, 20739)
                        Controller.Switchbutton(True, False, 10739)
                    End If

                Case 10740 'Enter Theta Value Manually

                    If Controller.Getbuttonstate(10740) = False Then
                        Controller.Setcheckboxstate(True, True, 20740)
                        Controller.Switchbutton(True, True, 10740)
                        Controller.Setcheckboxstate(True, False, 20738)
                        Controller.Switchbutton(True, False, 10738)
                        Controller.Setcheckboxstate(True, False, 20739)
                        Controller.Switchbutton(True, False, 10739)
                    Else
                        Controller.Setcheckboxstate(True, False, 20740)
                        Controller.Switchbutton(True, False, 10740)
                    End If

                Case 10741

                    If Controller.Getbuttonstate(10741) = False Then
                        Controller.Setcheckboxstate(True, True, 20741)
                        Controller.Switchbutton(True, True, 10741)
                    Else
                        Controller.Setcheckboxstate(True, False, 20741)
                        Controller.Switchbutton(True, False, 10741)
                    End If

                Case 10359, 10358, 10357, 10360, 10361, 10449 'Ignore tool change buttons.
                Case 10673, 10674, 10675, 10724 'Ignore


            End Select
        Catch ex As Exception
            Controller.AddStatusmessage("Error - " & ex.Message)
            If scaleflag Then RestoreScale()
        End Try
        IsInBPE = False
    End Sub
End Class
