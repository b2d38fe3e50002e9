''' <summary>
''' Carries one button press onto its own thread: ThreadStart takes no arguments, so the plugin,
''' the button number and the screen flag travel on this object.
''' </summary>
Public Class ButtonPressAction

    Public Owner As UCCNCplugin
    Public ButtonNumber As Integer
    Public IsMainScreen As Boolean

    Public Sub InvokeButtonPress()
        Owner.Buttonpress_event_thread(ButtonNumber, IsMainScreen)
    End Sub

End Class
