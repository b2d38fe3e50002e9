Imports Xunit

Public Class JobTests
    <Fact>
    Public Sub Handshake()
        Dim rig As New TestHost()
        Dim properties = rig.Plugin.Getproperties_event(New Plugininterface.Entry.Pluginproperties())
        Assert.Equal("2022 Screenset", properties.pluginname)
        Assert.Equal("Sam Carter", properties.author)
        Assert.Equal(GetType(ClassLibrary1.UCCNCplugin).Assembly.GetName().Version.ToString(), properties.pluginversion)
    End Sub

    <Fact>
    Public Sub NoModeSelected()
        Dim rig = TestHost.Started()
        Assert.Equal({"No Selection"}, rig.Press(10719))
    End Sub
End Class
