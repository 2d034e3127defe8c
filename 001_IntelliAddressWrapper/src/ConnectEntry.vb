Imports System.IO
Imports Common.Utilities

Namespace Global.IntelliAddress.Outlook

    ''' <summary>
    ''' The add-in's own start: Connect forwards each lifecycle call of the host here.
    ''' </summary>
    Public Class ConnectEntry

        ''' <summary>
        ''' Must run before the other lifecycle methods: each of them writes through
        ''' Logfile.instance() and so relies on the log this call creates first.
        ''' </summary>
        Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array)
            ' A StreamWriter built from a path alone overwrites any existing file, so each
            ' connection starts the temp-folder log afresh instead of appending to an earlier run.
            Logfile.create(New StreamWriter(Path.Combine(Path.GetTempPath(), "IntelliAddress.log")), True, True, False)
            Logfile.instance().WriteLine("OnConnection " & connectMode.ToString())
        End Sub

        Public Sub OnStartupComplete(ByRef custom As System.Array)
            Logfile.instance().WriteLine("OnStartupComplete")
        End Sub

        Public Sub OnAddInsUpdate(ByRef custom As System.Array)
            Logfile.instance().WriteLine("OnAddInsUpdate")
        End Sub

        Public Sub OnBeginShutdown(ByRef custom As System.Array)
            Logfile.instance().WriteLine("OnBeginShutdown")
        End Sub

        Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array)
            Logfile.instance().WriteLine("OnDisconnection " & RemoveMode.ToString())
            ' Closing comes after the final write so the disconnect entry is still recorded, and
            ' the close marker follows it.
            Logfile.instance().manualLogfileClose()
        End Sub

    End Class

End Namespace
