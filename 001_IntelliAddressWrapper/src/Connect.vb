' Exposes a COM add-in class that the host drives through the IDTExtensibility2 lifecycle calls.
' Each call is forwarded unchanged to one ConnectEntry object, which holds whatever state the
' calls share.
Option Strict On
Option Explicit On 

Imports System
Imports Extensibility
Imports System.Runtime.InteropServices

''' <summary>
''' The GUID and ProgId are the COM identity used to register and create this class, so changing
''' either makes it a different component.
''' </summary>
<GuidAttribute("593E9705-8325-44e0-858E-295262E7EBAE"), ProgIdAttribute("IntelliAddressWrapper.Connect")> _
Public Class Connect
    Implements Extensibility.IDTExtensibility2

    Private connectEntry As IntelliAddress.Outlook.ConnectEntry

    Public Sub New()
        ' The entry is created in the constructor, so it exists before the host makes any
        ' lifecycle call.
        connectEntry = New IntelliAddress.Outlook.ConnectEntry
    End Sub

    <CLSCompliant(False)> _
    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements IDTExtensibility2.OnConnection
        ' custom is passed ByRef, so any array the entry assigns goes back to the host.
        connectEntry.OnConnection(application, connectMode, addInInst, custom)
    End Sub

    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements IDTExtensibility2.OnStartupComplete
        connectEntry.OnStartupComplete(custom)
    End Sub

    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements IDTExtensibility2.OnBeginShutdown
        connectEntry.OnBeginShutdown(custom)
    End Sub

    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements IDTExtensibility2.OnAddInsUpdate
        connectEntry.OnAddInsUpdate(custom)
    End Sub

    <CLSCompliant(False)> _
    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements IDTExtensibility2.OnDisconnection
        connectEntry.OnDisconnection(RemoveMode, custom)
    End Sub
End Class
