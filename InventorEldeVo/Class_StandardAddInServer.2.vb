Option Strict Off

Imports Inventor

Namespace InventorEldeVo
    Partial Public Class StandardAddInServer

        ' This method is called by Inventor when it loads the AddIn.
        Public Sub Activate(ByVal addInSiteObject As Inventor.ApplicationAddInSite, ByVal firstTime As Boolean) Implements Inventor.ApplicationAddInServer.Activate

            ' Initialize AddIn members.
            g_inventorApplication = addInSiteObject.Application
            strVersion = g_inventorApplication.SoftwareVersion.DisplayVersion

            ' Connect to the user interface and application events.
            m_uiEvents = g_inventorApplication.UserInterfaceManager.UserInterfaceEvents
            m_appEvents = g_inventorApplication.ApplicationEvents

            ' Create the buttondefinitions.
            Dim controlDefs As ControlDefinitions = g_inventorApplication.CommandManager.ControlDefinitions
            Dim oIcon As Object = ButtonIcon(My.Resources.EldeVo)

            m_EldeVoPublishButton = controlDefs.AddButtonDefinition("Publish", "EldeVoPublishButton", CommandTypesEnum.kShapeEditCmdType, AddInClientID(), "Publish Tool", "Publish Tool", oIcon, oIcon)
            m_BraviToButton = controlDefs.AddButtonDefinition("Publish Tool", "BraviToButton", CommandTypesEnum.kShapeEditCmdType, AddInClientID(), "Publish Tool", "Publish Tool", oIcon, oIcon)
            m_BraviToSettingsButton = controlDefs.AddButtonDefinition("Settings", "BraviToSettingsButton", CommandTypesEnum.kNonShapeEditCmdType, AddInClientID(), "Publish Tool settings", "Settings", oIcon, oIcon)
            m_EldeVoHelpButton = controlDefs.AddButtonDefinition("Help", "EldeVoHelpButton", CommandTypesEnum.kNonShapeEditCmdType, AddInClientID(), "Publish Tool help", "Help", oIcon, oIcon)
            m_EldeVoAboutButton = controlDefs.AddButtonDefinition("About", "EldeVoAboutButton", CommandTypesEnum.kNonShapeEditCmdType, AddInClientID(), "About Publish Tool", "About", oIcon, oIcon)

            If firstTime Then
                AddToUserInterface()
            End If

        End Sub

        ' This method is called by Inventor when the AddIn is unloaded.
        Public Sub Deactivate() Implements Inventor.ApplicationAddInServer.Deactivate

            ' Release objects.
            m_uiEvents = Nothing
            m_appEvents = Nothing
            m_EldeVoPublishButton = Nothing
            m_BraviToButton = Nothing
            m_BraviToSettingsButton = Nothing
            m_EldeVoHelpButton = Nothing
            m_EldeVoAboutButton = Nothing
            g_inventorApplication = Nothing

        End Sub

        ' The picture for a button. OleAut32 is only there on Windows; elsewhere the button has none.
        Private Function ButtonIcon(ByVal oIcon As System.Drawing.Icon) As Object
            Try
                Return PictureDispConverter.ToIPictureDisp(oIcon)
            Catch
                Return Nothing
            End Try
        End Function

    End Class
End Namespace
