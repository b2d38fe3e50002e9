' Holds the shared state for a probing plugin and the helpers that send G-code to the host
' controller on background threads, wait for motion to end and record whether the macro was
' stopped. Probe_Data copies screen checkboxes and fields into the probe fields. StatusCheck
' raises Statusflag when the machine is in a blocking state. ResetScale and RestoreScale bracket a
' run: they set three scale fields to 1, then put back the saved values and restore G91 when a run
' ended early. Init_event must run first, because every helper goes through Controller.
Imports System.Windows.Forms

Partial Public Class UCCNCplugin

    Dim FirstRun As Boolean = True
    Dim IsMovingFlag As Boolean = False
    ''' <summary>
    ''' Only StatusCheck writes this, and it only ever sets it to True; nothing in this class clears
    ''' it.
    ''' </summary>
    Dim Statusflag As Boolean
    ''' <summary>
    ''' Set by a second MyProc call or by StopCheck when the macro was stopped, and read by
    ''' RestoreScale to decide whether to restore G91.
    ''' </summary>
    Dim Stopflag As Boolean = False
    ''' <summary>
    ''' Handed whole to Codelist by MyListProcThread and emptied once that run's motion ends.
    ''' </summary>
    Dim gcodelist As New List(Of String)
    ''' <summary>
    ''' The single G-code block that MyProcThread sends through Codesync.
    ''' </summary>
    Dim gcodestr As String = ""
    ''' <summary>
    ''' Saved scale values that RestoreScale writes back. At the default of 1, ResetScale leaves
    ''' every field untouched.
    ''' </summary>
    Dim OrigXScale As Double = 1
    Dim OrigYScale As Double = 1
    Dim OrigZScale As Double = 1
    ''' <summary>
    ''' True between ResetScale and RestoreScale.
    ''' </summary>
    Dim scaleflag As Boolean = False
    ''' <summary>
    ''' A non-Nothing value marks a MyProc run in flight, so the next MyProc call becomes a stop
    ''' request instead of a new run.
    ''' </summary>
    Dim thrMyProc As System.Threading.Thread

    Dim probeleft As Boolean = False
    Dim proberight As Boolean = False
    Dim probeup As Boolean = False
    Dim probedown As Boolean = False
    Dim probell As Boolean = False
    Dim probeul As Boolean = False
    Dim probeur As Boolean = False
    Dim probelr As Boolean = False
    Dim probeboss As Boolean = False
    Dim probebossX As Boolean = False
    Dim probebossY As Boolean = False
    Dim probepocket As Boolean = False
    Dim probepocketX As Boolean = False
    Dim probepocketY As Boolean = False
    Dim lasercenter As Boolean = False
    Dim probetitle As String = ""
    Dim probedesc As String = ""
    Dim ZeroCenter As Boolean = False
    Dim ZeroLeft As Boolean = False
    Dim ZeroRight As Boolean = False
    Dim ZeroBot As Boolean = False
    Dim ZeroTop As Boolean = False
    Dim NoZero As Boolean = False
    Dim setG68 As Boolean = False
    Dim EdgeProbe As Boolean = False
    Dim Onetimeedge As Boolean = False
    Dim TripleEdge As Boolean = False
    Dim XYatFeed As Boolean = False
    Dim ZatFeed As Boolean = False
    Dim AirYN As Boolean = False
    Dim AirM7 As Boolean = False
    Dim AirM8 As Boolean = False
    Dim AirOut As Boolean = False
    Dim AirActLow As Boolean = False
    Dim TripleEdgeXY As Double
    Dim ProbeXYFeed As Double
    Dim ProbeZFeed As Double
    Dim AirPin, AirPort As Integer
    Dim ProbeFeed As Double
    Dim SlowFeed As Double
    Dim ProbeDist As Double
    Dim XYClear As Double
    Dim ZLift As Double
    Dim CornerDist As Double
    Dim ProbeD As Double
    Dim TipRadius As Double
    Dim ProbeRetract As Double
    Dim EdgeLength As Double
    Dim ProbeXYOffset As Double
    Dim ProbeZOffset As Double
    Dim ProbeDelay As Double
    Dim XStart As Double
    Dim YStart As Double
    Dim LaserXOffset As Double
    Dim LaserYOffset As Double
    Dim XOffset As Double
    Dim YOffset As Double
    Dim X1Pos, X2Pos, Y1Pos, Y2Pos, Z1Pos As Double
    Dim G68angle As Double
    Dim ProbeDataFlag As Boolean = False
    ''' <summary>
    ''' RestoreScale treats a value of 1 as a run that ended early.
    ''' </summary>
    Dim ProbeFinished As Integer = 0
    Dim ProbeActive As Boolean = False
    Dim currenttool As Integer
    Dim Tooldia As Double
    Dim nexttool As Integer
    ''' <summary>
    ''' Compared with 91 in RestoreScale to decide whether incremental mode must be put back.
    ''' </summary>
    Dim OrigDistMode As Integer
    Dim OrigMotionMode As Integer
    Dim CurrentFeed As Double
    Dim feedOR As String
    Dim CurrentFeedOR As Double
    Dim feedfactor As Double
    Dim XNew, YNew, ZNew As Double
    Dim XRef, YRef, ZRef As Boolean
    Dim IsInBPE As Boolean = False

    ''' <summary>
    ''' Set by Init_event. Every helper dereferences it, so nothing here works before that call.
    ''' </summary>
    Friend Controller As Plugininterface.Entry
    Friend LoopStop As Boolean
    Friend LoopWorking As Boolean

    Public Sub Init_event(ByVal UC As Plugininterface.Entry)
        Me.Controller = UC
    End Sub

    ''' <summary>
    ''' Runs after motion has ended. It records a macro stop and clears thrMyProc so that the next
    ''' MyProc call starts a fresh run.
    ''' </summary>
    Private Sub StopCheck()
        If Controller.Ismacrostopped = True Then
            Stopflag = True
        End If
        thrMyProc = Nothing
    End Sub

    ''' <summary>
    ''' Starts MyProcThread when no thread reference is held. Otherwise the call counts as a
    ''' stop request: decelerate, drop the reference and set Stopflag.
    ''' </summary>
    Public Sub MyProc()

        If thrMyProc Is Nothing Then
            thrMyProc = New System.Threading.Thread(AddressOf MyProcThread)
            ' Copies the caller's culture so the worker formats and parses numbers the same way as
            ' the calling thread.
            thrMyProc.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
            thrMyProc.Start()
        Else
            Controller.StopWithDeccel()
            thrMyProc = Nothing
            Stopflag = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sends gcodestr, polls every 5 ms until the controller reports no motion, then runs
    ''' StopCheck. RestoreScale also calls it directly, which blocks the calling thread until the
    ''' motion is done.
    ''' </summary>
    Public Sub MyProcThread()

        Controller.Codesync(gcodestr)
        Do While IsMoving()
            System.Threading.Thread.Sleep(5)
        Loop
        StopCheck()
    End Sub

    ''' <summary>
    ''' Unlike MyProc, no thread reference is kept, so a second call starts another worker instead
    ''' of stopping the first.
    ''' </summary>
    Private Sub MyListProc()

        Dim thrMyListProc As New System.Threading.Thread(AddressOf MyListProcThread)
        thrMyListProc.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
        thrMyListProc.Start()
    End Sub

    Private Sub MyListProcThread()

        Controller.Codelist(gcodelist)
        Do While IsMoving()
            System.Threading.Thread.Sleep(5)
        Loop
        StopCheck()

        ' Cleared only after motion stops, so the list stays intact while Codelist runs.
        gcodelist.Clear()
    End Sub

    ''' <summary>
    ''' Calls Controller.IsMoving on a short-lived thread and spins until that thread exits. The
    ''' result comes back through the shared IsMovingFlag.
    ''' </summary>
    Private Function IsMoving() As Boolean

        Dim thrIsMoving As New System.Threading.Thread(AddressOf CheckIsMoving)
        thrIsMoving.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
        thrIsMoving.Start()
        Do While thrIsMoving.IsAlive
        Loop
        Return IsMovingFlag
    End Function

    Private Sub CheckIsMoving()

        IsMovingFlag = Controller.IsMoving()
    End Sub

    ''' <summary>
    ''' Checks five controller LEDs in turn. Each state that trips shows its own message box, so
    ''' several boxes can appear in one call, and any one of them sets Statusflag.
    ''' </summary>
    Public Sub StatusCheck()

        ' This check fires on False, while the other four fire on True.
        If Controller.GetLED(18) = False Then
            MessageBox.Show("Motion in Progress!" & Environment.NewLine & "Wait until all motion has completed before continuing.", "Machine in Motion", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Statusflag = True
        End If
        'check for homing
        If Controller.GetLED(23) = True Then
            MessageBox.Show("Axes are currently being Referenced!" & Environment.NewLine & "Wait until Homing is complete before continuing.", "Homing Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Statusflag = True
        End If

        'check for RESET
        If Controller.GetLED(25) = True Then
            MessageBox.Show("System is in Reset!" & Environment.NewLine & "Reset Sytem before continuing.", "RESET Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Statusflag = True
        End If

        If Controller.GetLED(36) = True Then
            MessageBox.Show("Estop input is active!" & Environment.NewLine & "Clear Estop before continuing.", "Estop Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Statusflag = True
        End If

        If Controller.GetLED(217) = True Then
            MessageBox.Show("System in Feedhold!" & Environment.NewLine & "Stop G-code execution before continuing.", "Feedhold Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Statusflag = True
        End If

    End Sub

    ''' <summary>
    ''' Writes 1 only to fields whose saved value differs from 1. Validatefield follows each
    ''' Setfield so the new value takes effect.
    ''' </summary>
    Public Sub ResetScale()
        If OrigXScale <> 1 Then
            Controller.Setfield(True, 1, 2438)
            Controller.Validatefield(True, 2438)
        End If

        If OrigYScale <> 1 Then
            Controller.Setfield(True, 1, 2439)
            Controller.Validatefield(True, 2439)
        End If

        If OrigZScale <> 1 Then
            Controller.Setfield(True, 1, 2440)
            Controller.Validatefield(True, 2440)
        End If
        scaleflag = True
    End Sub

    ''' <summary>
    ''' Reads each field's current value and writes the saved value back only where the two differ,
    ''' so unchanged fields are not revalidated.
    ''' </summary>
    Public Sub RestoreScale()
        If OrigXScale <> Controller.Getfielddouble(True, 2438) Then
            Controller.Setfield(True, OrigXScale, 2438)
            Controller.Validatefield(True, 2438)
        End If

        If OrigYScale <> Controller.Getfielddouble(True, 2439) Then
            Controller.Setfield(True, OrigYScale, 2439)
            Controller.Validatefield(True, 2439)
        End If

        If OrigZScale <> Controller.Getfielddouble(True, 2440) Then
            Controller.Setfield(True, OrigZScale, 2440)
            Controller.Validatefield(True, 2440)
        End If
        ' A run that ends early, stopped or on a failed probe, after its G90 gets G91 back here.
        If (Stopflag Or ProbeFinished = 1) And OrigDistMode = 91 And Controller.Getactualmodalcode(3) <> 91 Then
            ' Sent through MyProcThread on the calling thread, so the mode change has finished
            ' before scaleflag is cleared.
            gcodestr = "G91"
            MyProcThread()
        End If
        scaleflag = False
    End Sub

    ''' <summary>
    ''' Reads every checkbox and numeric field into the probe fields, so values changed on screen
    ''' take effect on the next call only.
    ''' </summary>
    Public Sub Probe_Data()

        ZeroCenter = Controller.Getcheckboxstate(True, 20725)
        ZeroLeft = Controller.Getcheckboxstate(True, 20726)
        ZeroRight = Controller.Getcheckboxstate(True, 20727)
        ZeroBot = Controller.Getcheckboxstate(True, 20728)
        ZeroTop = Controller.Getcheckboxstate(True, 20729)
        NoZero = Controller.Getcheckboxstate(True, 20730)
        EdgeProbe = Controller.Getcheckboxstate(True, 20731)
        setG68 = Controller.Getcheckboxstate(True, 20732)
        Onetimeedge = Controller.Getcheckboxstate(True, 20733)
        TripleEdge = Controller.Getcheckboxstate(True, 20734)
        XYatFeed = Controller.Getcheckboxstate(True, 20735)
        ZatFeed = Controller.Getcheckboxstate(True, 20736)
        AirYN = Controller.Getcheckboxstate(True, 20737)
        AirM7 = Controller.Getcheckboxstate(True, 20738)
        AirM8 = Controller.Getcheckboxstate(True, 20739)
        AirOut = Controller.Getcheckboxstate(True, 20740)
        AirActLow = Controller.Getcheckboxstate(True, 20741)
        TripleEdgeXY = Controller.Getfielddouble(True, 20352)
        ProbeXYFeed = Controller.Getfielddouble(True, 20353)
        ProbeZFeed = Controller.Getfielddouble(True, 20354)
        AirPin = Controller.Getfieldint(True, 20356)
        AirPort = Controller.Getfieldint(True, 20355)
        ProbeFeed = Controller.Getfielddouble(True, 20340)
        SlowFeed = Controller.Getfielddouble(True, 20341)
        ProbeDist = Controller.Getfielddouble(True, 20342)
        XYClear = Controller.Getfielddouble(True, 20343)
        ZLift = Controller.Getfielddouble(True, 20344)
        CornerDist = Controller.Getfielddouble(True, 20345)
        ProbeD = Controller.Getfielddouble(True, 20346)
        TipRadius = Controller.Getfielddouble(True, 2016)
        ProbeRetract = Controller.Getfielddouble(True, 20347)
        EdgeLength = Controller.Getfielddouble(True, 20348)
        ProbeXYOffset = Controller.Getfielddouble(True, 20349)
        ProbeZOffset = Controller.Getfielddouble(True, 20350)
        ProbeDelay = Controller.Getfielddouble(True, 20351)
        XOffset = Controller.Getfielddouble(True, 20374)
        YOffset = Controller.Getfielddouble(True, 20375)
        currenttool = Controller.Getfieldint(True, 897)
        ' The tool diameter field is offset by the tool number; for example, tool 3 reads field
        ' 2503.
        Tooldia = Controller.Getfielddouble(True, currenttool + 2500)

        ' A zero probe diameter falls back to the current tool's diameter.
        If ProbeD = 0 Then
            ProbeD = Tooldia
        End If
    End Sub

    Public Function Getproperties_event(ByVal Properties As Plugininterface.Entry.Pluginproperties) As Plugininterface.Entry.Pluginproperties
        Properties.author = "Sam Carter"
        Properties.pluginname = "2022 Screenset"
        ' The reported version follows the executing assembly's version number.
        Properties.pluginversion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        Getproperties_event = Properties
    End Function

    Public Sub Configure_event()
    End Sub

    Public Sub Startup_event()
    End Sub


    Public Sub Showup_event()
    End Sub

    Public Sub Shutdown_event()
        Try
        Catch ex As Exception

        End Try
    End Sub

End Class
