Imports RenreNex.RenreNex

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts the program where doit leaves it after the start's checks: no message box waits, the
''' logger exists and the defaults are set. The config folder is emptied for each test.
''' </summary>
Public Module TestSetup
    Public Sub BehindTheChecks()
        globals.runsAsService = True
        If globals.logger Is Nothing Then globals.logger = New log(True, True, True)
        If globals.ServerLogQueue Is Nothing Then globals.ServerLogQueue = New Queue
        For Each f As String In IO.Directory.GetFiles(utils.configdir(), "*", IO.SearchOption.AllDirectories)
            IO.File.Delete(f)
        Next
        main.init_config()
    End Sub
End Module
