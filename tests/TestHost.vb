Imports System.Threading
Imports System.Windows.Forms

' Dialogs are found through Application.OpenForms, which all tests share: one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

' The plugin on the host stand-in, joined as the host joins them: Init_event, then the first
' Loop_event (Start), then button presses. Dialogs are answered as a user would, by clicking.
Public Class TestHost
    Public ReadOnly Host As Plugininterface.Entry
    Public ReadOnly Plugin As New ClassLibrary1.UCCNCplugin()
    ' Runs when a dialog is open, before it is answered.
    Public OnDialog As Action
    ' The titles of all the dialogs answered so far.
    Public ReadOnly Dialogs As New List(Of String)

    Public Sub New(Optional ByVal profile As String = Nothing)
        Dim file As String = Nothing
        If profile IsNot Nothing Then
            file = IO.Path.GetTempFileName()
            IO.File.WriteAllText(file, profile)
        End If
        Host = New Plugininterface.Entry(file)
        Plugin.Init_event(Host)
    End Sub

    ' A started rig, homed, with its fields as the first loop restores them.
    Public Shared Function Started(Optional ByVal profile As String = Nothing) As TestHost
        Dim rig As New TestHost(profile)
        rig.Plugin.Loop_event()
        For led As Integer = 56 To 58
            rig.Host.SetLED(True, led)
        Next
        Return rig
    End Function

    ' Presses a button and waits for the plugin to finish with it. Each dialog that opens gets the
    ' next answer ("OK" when none is left); the titles of the dialogs come back.
    Public Function Press(ByVal button As Integer, ByVal ParamArray answers As String()) As List(Of String)
        Dim titles As New List(Of String)
        Dim finished As Boolean
        Dim answerer As New Thread(
            Sub()
                Dim answerof As New Dictionary(Of Form, String)
                Do Until finished
                    For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                        If Not answerof.ContainsKey(dialog) Then
                            titles.Add(dialog.Text)
                            If OnDialog IsNot Nothing Then OnDialog()
                            answerof(dialog) = If(titles.Count <= answers.Length, answers(titles.Count - 1), "OK")
                        End If
                        ' Clicked again while it stays open: a click before it is ready is lost.
                        Try
                            ' A dialog without the answer's button gets OK: the test fails on what follows.
                            dialog.Invoke(Sub() If Not Click(dialog, answerof(dialog)) Then Click(dialog, "OK"))
                        Catch ex As Exception When TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
                        End Try
                    Next
                    Thread.Sleep(100)
                Loop
            End Sub)
        answerer.Start()
        Plugin.Buttonpress_event_thread(button, True)
        finished = True
        answerer.Join()
        Dialogs.AddRange(titles)
        Return titles
    End Function

    Private Shared Function Click(ByVal parent As Control, ByVal text As String) As Boolean
        For Each child As Control In parent.Controls
            If TypeOf child Is Button AndAlso child.Text = text Then DirectCast(child, Button).PerformClick() : Return True
            If Click(child, text) Then Return True
        Next
        Return False
    End Function

    ' Waits up to five seconds for a condition the plugin's own thread brings about.
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim limit As Date = Date.Now.AddSeconds(5)
        Do Until condition()
            If Date.Now > limit Then Return False
            Thread.Sleep(20)
        Loop
        Thread.Sleep(200)
        Return True
    End Function

    ' What the host printed: G-code lines, status messages, host button presses, pin changes.
    Public Function Log() As List(Of String)
        SyncLock Host.Log
            Return Host.Log.ToList()
        End SyncLock
    End Function

    Public Function Gcode() As List(Of String)
        Return Log().Where(Function(l) l.StartsWith("gcode: ")).Select(Function(l) l.Substring(7)).ToList()
    End Function

    Public Sub Fields(ByVal ParamArray numbersandtexts As Object())
        For i As Integer = 0 To numbersandtexts.Length - 1 Step 2
            Host.Setfieldtext(True, CStr(numbersandtexts(i + 1)), CInt(numbersandtexts(i)))
            Host.Validatefield(True, CInt(numbersandtexts(i)))
        Next
    End Sub

    Public Sub Check(ByVal ParamArray checkboxes As Integer())
        For Each n As Integer In checkboxes
            Host.Setcheckboxstate(True, True, n)
        Next
    End Sub

    Public Function Field(ByVal number As Integer) As String
        Return Host.Getfield(True, number)
    End Function

    ' Where the zero of an axis (0 = X, 1 = Y, 2 = Z) sits in machine coordinates.
    Public Function Zero(ByVal axis As Integer) As Double
        Dim work As Double() = {Host.GetXpos(), Host.GetYpos(), Host.GetZpos()}
        Return Host.Machineposition(axis) - work(axis)
    End Function

    ' Selects a probing mode, places the surfaces (axis, machine coordinate, ...) and runs it.
    Public Function Probe(ByVal mode As Integer, ByVal ParamArray surfaces As Double()) As List(Of String)
        For i As Integer = 0 To surfaces.Length - 1 Step 2
            Host.AddSurface(CInt(surfaces(i)), surfaces(i + 1))
        Next
        Press(mode)
        Return Press(10719)
    End Function

    ' Probe data most probing tests share: feed 100, no slow touch, distance 20, XY clearance 30,
    ' Z lift 10, corner distance 15, diameter 2, retract 1, air port 1 pin 5.
    Public Sub ProbeData()
        Fields(20340, 100, 20341, 0, 20342, 20, 20343, 30, 20344, 10, 20345, 15, 20346, 2, 20347, 1, 20355, 1, 20356, 5)
    End Sub
End Class
