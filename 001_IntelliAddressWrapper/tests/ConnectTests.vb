Imports System.IO
Imports Extensibility
Imports Xunit

Public Class ConnectTests

    <Fact>
    Public Sub HostLifecycleIsLoggedInOrderAndTheLogClosed()
        ' Creates the add-in through COM by its ProgId, as the host would, so the class must be
        ' registered for the test to get past this line.
        Dim addIn As IDTExtensibility2 = CType(CreateObject("IntelliAddressWrapper.Connect"), IDTExtensibility2)
        Dim custom As System.Array = New Object() {}
        addIn.OnConnection(New Object(), ext_ConnectMode.ext_cm_Startup, addIn, custom)
        addIn.OnStartupComplete(custom)
        addIn.OnAddInsUpdate(custom)
        addIn.OnBeginShutdown(custom)
        addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)

        Dim log As String = File.ReadAllText(Path.Combine(Path.GetTempPath(), "IntelliAddress.log"))
        ' Anchors the search at the properties header written when the log is created, so the
        ' lifecycle entries are only looked for after it.
        Dim position As Integer = log.IndexOf("Logfile Properties: flushEachLine=True")
        Assert.True(position >= 0, log)
        For Each expected As String In {"OnConnection ext_cm_Startup", "OnStartupComplete", "OnAddInsUpdate",
                                        "OnBeginShutdown", "OnDisconnection ext_dm_HostShutdown", "Manual Logfile Close"}
            ' Each search starts at the previous match. An entry that is missing, or appears only
            ' earlier, yields -1, and the assert then prints the whole log.
            position = log.IndexOf(expected, position)
            Assert.True(position >= 0, expected & " missing or out of order in:" & vbLf & log)
        Next
    End Sub

End Class
