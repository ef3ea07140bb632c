' Stand-in for the Vault client's add-in for Inventor: not the Vault client. It registers with the
' Vault add-in (Connectivity.InventorAddin.EdmAddin) as its full ribbon consumer, shows the Vault tab of the active ribbon, and
' gives the one Vault command the project runs, VaultCheckinTop, its action: it saves the active
' document and checks it into the Vault replacement. The other Vault commands keep no handler.

Imports System.Runtime.InteropServices
Imports Connectivity.InventorAddin.EdmAddin

<Guid("E57DF30F-BF0E-4D8A-B5D2-0ACAD7873F26")>
Public Class VaultClientAddInServer
    Implements Inventor.ApplicationAddInServer

    Private _app As Inventor.Application

    Public Sub Activate(ByVal AddInSiteObject As Inventor.ApplicationAddInSite, ByVal FirstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate
        _app = AddInSiteObject.Application
        AddHandler _app.ApplicationEvents.OnReady, AddressOf OnReady
    End Sub

    ''' <summary>Once every add-in is loaded, the Vault add-in's commands exist.</summary>
    Private Sub OnReady(ByVal BeforeOrAfter As Inventor.EventTimingEnum, ByVal Context As Inventor.NameValueMap, ByRef HandlingCode As Inventor.HandlingCodeEnum)
        Dim checkin As Inventor.ButtonDefinition = CType(_app.CommandManager.ControlDefinitions("VaultCheckinTop"), Inventor.ButtonDefinition)
        AddHandler checkin.OnExecute, Sub(c) CheckinActiveDocument()
        checkin.Enabled = True
        AddHandler _app.UserInterfaceManager.UserInterfaceEvents.OnEnvironmentChange, Sub(e, s, t, c, ByRef h) ShowVaultTab()
        AddHandler _app.UserInterfaceManager.UserInterfaceEvents.OnResetRibbonInterface, Sub(c) ShowVaultTab()
        EdmSecurity.Instance.RegisterAddin("InventorVaultAddin")
        ShowVaultTab()
    End Sub

    ''' <summary>The plain Vault tab is shown on the active ribbon, the upgrade tab hidden.</summary>
    Private Sub ShowVaultTab()
        For Each tab As Inventor.RibbonTab In _app.UserInterfaceManager.ActiveRibbon.RibbonTabs
            If tab.InternalName.StartsWith("id_TabVault") Then tab.Visible = (tab.InternalName = "id_TabVault")
        Next
    End Sub

    ''' <summary>Saves the active document and checks it into the vault of the signed-in session.</summary>
    Public Sub CheckinActiveDocument()
        Dim conn = EdmSecurity.Instance.VaultConnection
        Dim doc As Inventor.Document = CType(_app.ActiveDocument, Inventor.Document)
        If conn Is Nothing OrElse doc Is Nothing Then
            Console.Error.WriteLine("Check In: " & If(conn Is Nothing, "not logged in to Vault.", "no document open."))
            Return
        End If
        doc.Save()
        conn.WebServiceManager.DocumentService.CheckinLocalFile(doc.FullFileName, "")
    End Sub

    Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate
        RemoveHandler _app.ApplicationEvents.OnReady, AddressOf OnReady
        EdmSecurity.Instance.UnregisterAddin("InventorVaultAddin")
    End Sub

    Public Sub ExecuteCommand(ByVal CommandID As Integer) Implements Inventor.ApplicationAddInServer.ExecuteCommand
    End Sub

    Public ReadOnly Property Automation As Object Implements Inventor.ApplicationAddInServer.Automation
        Get
            Return Nothing
        End Get
    End Property
End Class
