Imports System.IO
Imports Extensibility

' Does the mail client's part: makes the add-in by its ProgId and calls its lifecycle, then prints the log.
Module Program
    Sub Main()
        Dim addIn As IDTExtensibility2 = CType(CreateObject("IntelliAddressWrapper.Connect"), IDTExtensibility2)
        Dim custom As System.Array = New Object() {}
        addIn.OnConnection(New Object(), ext_ConnectMode.ext_cm_Startup, addIn, custom)
        addIn.OnStartupComplete(custom)
        addIn.OnAddInsUpdate(custom)
        addIn.OnBeginShutdown(custom)
        addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
        Console.Write(File.ReadAllText(Path.Combine(Path.GetTempPath(), "IntelliAddress.log")))
    End Sub
End Module
