/*
 * Activate wires the add-in into Inventor: it records the application, collects every
 * environment's internal name, builds the UI (in its LT form when the host is LT) and registers
 * the command category. It then subscribes to the UI, application, EdmSecurity and ContentHelper
 * events and finally brings the menus up to date. Deactivate removes each of those subscriptions
 * and, if it was created, the transcript wrapper, then drops its references to the application.
 * The two calls work as a pair, because Deactivate uses the fields that Activate set.
 */
using System;
using System.Runtime.InteropServices;

using Connectivity.Application.VaultBase;

namespace Connectivity.InventorAddin.EdmAddin
{
    /// <summary>
    /// The add-in server Inventor activates: it builds the UI, registers the command category and
    /// subscribes the handlers that keep the buttons matched to the sign-in state.
    /// </summary>
    [Guid("48B682BC-42E6-4953-84C5-3D253B52E77A")]
    [ComVisible(true)]
    public partial class EdmAddInServer
    {
        public void Activate(Inventor.ApplicationAddInSite addInSiteObject, bool firstTime)
        {
            m_InventorApplication = addInSiteObject.Application;
            // This must come before ConstructUI. IsLT reads this application and reports false
            // while it is null, so setting it later would build the full UI even in LT.
            EdmFrameworkUtil.Application = m_InventorApplication;
            Inventor.UserInterfaceManager userInterfaceManager = m_InventorApplication.UserInterfaceManager;

            // The environments whose file menu carries the data-management commands.
            foreach (Inventor.Environment environment in userInterfaceManager.Environments)
                m_environmentsFileMenu.Add(environment.InternalName);

            ConstructUI(EdmFrameworkUtil.IsLT());
            SetupCmdCategory();

            m_userInterfaceEvents = userInterfaceManager.UserInterfaceEvents;
            m_userInterfaceEvents.OnEnvironmentChange += OnEnvironmentChange;
            m_userInterfaceEvents.OnResetRibbonInterface += OnResetRibbonInterface;
            // The delegate is kept in a field so that Deactivate detaches the very instance that
            // is attached here.
            UserInterfaceEventsSink_OnResetCommandBarsEventDelegate = new Inventor.UserInterfaceEventsSink_OnResetCommandBarsEventHandler(UserInterfaceEvents_OnResetCommandBars);
            m_userInterfaceEvents.OnResetCommandBars += UserInterfaceEventsSink_OnResetCommandBarsEventDelegate;
            m_InventorApplication.ApplicationEvents.OnReady += ApplicationEvents_OnReady;

            EdmSecurity security = EdmSecurity.Instance;
            security.EdmSignIn += OnEdmSignIn;
            security.EdmSignOut += OnEdmSignOut;
            security.VaultSignIn += OnVaultSignIn;
            security.VaultSignOut += OnVaultSignOut;
            security.ContentSignIn += OnContentSignIn;
            security.ContentSignOut += OnContentSignOut;
            security.AddinRegistered += OnAddinRegistered;
            security.AddinUnregistered += OnAddinUnregistered;
            security.SeparateLoginChanged += OnSeparateLoginChanged;
            ContentHelper.Instance.OnIsShowContentChanged += ContentHelper_OnIsShowContentChanged;

            // If the native library or its entry point cannot be found, the exception is swallowed
            // and m_kTranscriptingOn stays false, so activation continues without transcripting.
            // Any other exception still ends Activate.
            if (kSupportTranscripting)
            {
                // The transcript wrapper is a native library; without it there is no transcripting.
                try
                {
                    CreateChangeProcessorWrapper();
                    m_kTranscriptingOn = true;
                }
                catch (DllNotFoundException) { }
                catch (EntryPointNotFoundException) { }
            }

            // This runs after all subscriptions, so the menus start from the state EdmSecurity
            // already holds, and later changes arrive through the handlers.
            UpdateMenus();
        }

        public void Deactivate()
        {
            m_userInterfaceEvents.OnEnvironmentChange -= OnEnvironmentChange;
            m_userInterfaceEvents.OnResetRibbonInterface -= OnResetRibbonInterface;
            m_userInterfaceEvents.OnResetCommandBars -= UserInterfaceEventsSink_OnResetCommandBarsEventDelegate;
            m_InventorApplication.ApplicationEvents.OnReady -= ApplicationEvents_OnReady;

            EdmSecurity security = EdmSecurity.Instance;
            security.EdmSignIn -= OnEdmSignIn;
            security.EdmSignOut -= OnEdmSignOut;
            security.VaultSignIn -= OnVaultSignIn;
            security.VaultSignOut -= OnVaultSignOut;
            security.ContentSignIn -= OnContentSignIn;
            security.ContentSignOut -= OnContentSignOut;
            security.AddinRegistered -= OnAddinRegistered;
            security.AddinUnregistered -= OnAddinUnregistered;
            security.SeparateLoginChanged -= OnSeparateLoginChanged;
            ContentHelper.Instance.OnIsShowContentChanged -= ContentHelper_OnIsShowContentChanged;

            // The wrapper is deleted only when Activate created it without an exception.
            if (m_kTranscriptingOn)
            {
                DeleteChangeProcessorWrapper();
                m_kTranscriptingOn = false;
            }

            // These are cleared only after every unsubscribe that used them. Each Deactivate
            // therefore needs a preceding Activate.
            m_userInterfaceEvents = null;
            m_InventorApplication = null;
        }

        public void ExecuteCommand(int commandID)
        {
        }
    }
}
