Option Explicit On
Option Strict On

Imports System.Threading

Partial Public Class UCCNCplugin

    ' This is an optional function if you provide it, the main program can call it
    ' if you don't provide this function then the call for this function will return a nothing object
    Public Function Informplugin_event(ByVal Message As Object) As Object
        ' The reply is fixed; Message is never read.
        Return "Return string by Plugintest"
    End Function

    ' This optional procedure is called when the main program sends a message.
    ' It does not expect anything back.
    Public Sub Informplugins_event(ByVal Message As Object)
    End Sub

    ' This optional procedure is called when the user presses any button defined as an OEM  button.
    ' The button press is handled in a separate thread.
    Public Sub Buttonpress_event(ByVal ButtonNumber As Integer, ByVal OnScreen As Boolean)
        ' ThreadStart takes no arguments, so the button number and screen flag travel on this
        ' object.
        Dim action As New ButtonPressAction()
        action.Owner = Me
        action.ButtonNumber = ButtonNumber
        action.IsMainScreen = OnScreen
        Dim t As New Thread(New ThreadStart(AddressOf action.InvokeButtonPress))
        ' A new thread starts with the system default culture, so the host's culture is copied
        ' here before Start; set after Start it would not apply.
        t.CurrentCulture = Thread.CurrentThread.CurrentCulture
        t.Start()
    End Sub

End Class
