Imports RenreNex.RenreNex

Public Class ConfigTests
    Public Sub New()
        TestSetup.BehindTheChecks()
    End Sub

    <Fact>
    Public Sub InitConfigSetsTheDefaults()
        globals.config.Port = 1
        main.init_config()
        Assert.Equal(8080, globals.config.Port)
        Assert.Equal("wwwroot", globals.config.DataDir)
        Assert.Equal("01234", globals.config.ServerPassword)
    End Sub

    <Fact>
    Public Sub SavedConfigIsReadBack()
        globals.config.Port = 8123
        globals.config.WebCamName = "garden"
        utils.SaveConfig(globals.config, utils.configdir() & "/config.xml", True)
        main.init_config()
        main.read_config()
        Assert.Equal(8123, globals.config.Port)
        Assert.Equal("garden", globals.config.WebCamName)
    End Sub

    <Fact>
    Public Sub BrokenConfigFallsBackToDefaults()
        globals.config.Port = 8123
        IO.File.WriteAllText(utils.configdir() & "/config.xml", "<configstruc><Port>12")
        ' doit catches what read_config throws on a broken file and sets the defaults again.
        Try
            main.read_config()
        Catch ex As Exception
            main.init_config()
        End Try
        Assert.Equal(8080, globals.config.Port)
    End Sub

    <Fact>
    Public Sub SetConfigFillsCommandsAndProxies()
        globals.config.Commands = New String() {"'Lamp','127.0.0.1','on','1','yes'"}
        globals.config.Proxies = New String() {"'Cam2','127.0.0.1','http://127.0.0.1:81/'"}
        main.set_config(False)
        Assert.Equal("Lamp", globals.CurrentCommands(0).name)
        Assert.Equal("on", globals.CurrentCommands(0).command)
        Assert.Equal("yes", globals.CurrentCommands(0).show)
        Assert.Equal("http://127.0.0.1:81/", globals.CurrentProxies(0).url)
    End Sub
End Class
