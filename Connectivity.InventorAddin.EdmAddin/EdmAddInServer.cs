/*
 * Builds and maintains the data management server commands for an Inventor add-in: login, logout,
 * status, connection options and content login/logout buttons, plus the change definitions and
 * command category that carry them. ConstructUI sets up the shared UIHelper singleton and then
 * creates the button definitions. UpdateMenus later recomputes which buttons are enabled from
 * EdmSecurity and ContentHelper state, and the sign-in and sign-out handlers toggle them as
 * sessions change. Add-in registration events update the m_ribbonConsumers flags, which are passed
 * to UIHelper. The button definitions must exist before UpdateMenus or SetupCmdCategory runs,
 * because both dereference them.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Runtime.InteropServices;

using Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections;
using Autodesk.Connectivity.WebServicesTools;

using Connectivity.Application.VaultBase;
using Connectivity.Common;

using Vdf = Autodesk.DataManagement.Client.Framework.Vault;

using Autodesk.DataManagement.Client.Framework.Vault.Forms.Currency.Connections;

namespace Connectivity.InventorAddin.EdmAddin
{
    public partial class EdmAddInServer : Inventor.ApplicationAddInServer
    {
        /// <summary>
        /// Host application reference; UpdateMenus returns immediately while this is null.
        /// </summary>
        private Inventor.Application m_InventorApplication;
        /// <summary>
        /// Internal name of the main-menu command bar that UpdateMenus creates the first time an
        /// add-in is registered.
        /// </summary>
        private const string m_dmserverPopUpCmdBarInternalName = "DMServerPopUp";

        /// <summary>
        /// Event source and handler delegate for the command-bar reset event, whose handler in this
        /// file is UserInterfaceEvents_OnResetCommandBars.
        /// </summary>
        private Inventor.UserInterfaceEvents m_userInterfaceEvents;
        private Inventor.UserInterfaceEventsSink_OnResetCommandBarsEventHandler UserInterfaceEventsSink_OnResetCommandBarsEventDelegate;

        /// <summary>
        /// Native library name shared by the two entry points declared below, which form a
        /// create/delete pair.
        /// </summary>
        const string EdmTranscriptWrapper = "EdmTranscriptWrapper.dll";
        [DllImport(EdmTranscriptWrapper, EntryPoint = "CreateChangeProcessorWrapper")]
        static extern void CreateChangeProcessorWrapper();

        [DllImport(EdmTranscriptWrapper, EntryPoint = "DeleteChangeProcessorWrapper")]
        static extern void DeleteChangeProcessorWrapper();

        /// <summary>
        /// Button wrappers that each produce one ButtonDefinition; on LT the connection-options and
        /// content wrappers are never created and stay null.
        /// </summary>
        private EdmStatusButton m_statusButton = null;
        private EdmConnOptionsButton m_connOptionsButton = null;
        private EdmVaultLoginButton m_edmVaultLoginButton = null;
        private EdmVaultLogoutButton m_edmVaultLogoutButton = null;
        private ContentLoginButton m_contentLoginButton = null;
        private ContentLogoutButton m_contentLogoutButton = null;

        /// <summary>
        /// Definitions whose Enabled flags express the current sign-in state; the sign-in and
        /// sign-out handlers null-check each one before touching it.
        /// </summary>
        private Inventor.ButtonDefinition m_statusButtonDef = null;
        private Inventor.ButtonDefinition m_connOptionsButtonDef = null;
        private Inventor.ButtonDefinition m_edmVaultLoginButtonDef = null;
        private Inventor.ButtonDefinition m_edmVaultLogoutButtonDef = null;
        private Inventor.ButtonDefinition m_contentLoginButtonDef = null;
        private Inventor.ButtonDefinition m_contentLogoutButtonDef = null;

        /// <summary>
        /// UpdateMenus does nothing while this collection is empty.
        /// </summary>
        private StringCollection m_environmentsFileMenu = new StringCollection();
        /// <summary>
        /// Created lazily by UpdateMenus and then reused, so repeated updates do not add the bar
        /// twice.
        /// </summary>
        private Inventor.CommandBar m_dmserverPopUpCmdBar = null;

        /// <summary>
        /// Cache behind the DMCmdCategory property; null until the first lookup or creation.
        /// </summary>
        private Inventor.CommandCategory m_dmCmdCategory = null;


        /// <summary>
        /// Change definitions, each created with the same internal name as its button so that the
        /// two are paired.
        /// </summary>
        private EdmLoginChangeDefinition m_loginChangeDefiniton = null;
        private EdmLogoutChangeDefinition m_logoutChangeDefiniton = null;
        private EdmStatusChangeDefinition m_statusChangeDefiniton = null;
        private EdmConnOptionsChangeDefinition m_connOptionsChangeDefiniton = null;
        private VaultLoginChangeDefinition m_vaultLoginChangeDefiniton = null;
        private VaultLogoutChangeDefinition m_vaultLogoutChangeDefiniton = null;
        private ContentLoginChangeDefinition m_contentLoginChangeDefiniton = null;
        private ContentLogoutChangeDefinition m_contentLogoutChangeDefiniton = null;

        /// <summary>
        /// Bit flags; the Full bit is set or cleared by the add-in registration handlers and is
        /// forwarded to UIHelper on every environment change.
        /// </summary>
        private TypesOfRibbonConsumer m_ribbonConsumers = TypesOfRibbonConsumer.None;

        public static readonly bool kSupportTranscripting = true;
        public static readonly Guid AddinGuid = new Guid("48B682BC-42E6-4953-84C5-3D253B52E77A");
        /// <summary>
        /// The "B" format wraps the GUID in braces and ToUpper capitalises the hex digits, giving
        /// "{48B682BC-42E6-4953-84C5-3D253B52E77A}"; this string is the client id for the command
        /// bar, command category and UIHelper.
        /// </summary>
        public static readonly string kAddinGUID_RegFormat =
            AddinGuid.ToString("B").ToUpper();

        /// <summary>
        /// Exposed read-only through IsTranscriptingOn.
        /// </summary>
        private static bool m_kTranscriptingOn = false;
        /// <summary>
        /// Looks up localized display strings by key from this assembly's resources.
        /// </summary>
        private static ResourceUtil m_resourceUtil = new ResourceUtil(System.Reflection.Assembly.GetExecutingAssembly());

        public EdmAddInServer()
        {
        }

        /// <summary>
        /// Hands every environment transition to UIHelper together with the current ribbon consumer
        /// flags, then reports the event as handled.
        /// </summary>
        private void OnEnvironmentChange(
            Inventor.Environment environment,
            Inventor.EnvironmentStateEnum environmentState,
            Inventor.EventTimingEnum beforeOrAfter,
            Inventor.NameValueMap context,
            out Inventor.HandlingCodeEnum handlingCode)
        {
            UIHelper.Instance.OnEnvironmentChange(environment, beforeOrAfter, m_ribbonConsumers);
            handlingCode = Inventor.HandlingCodeEnum.kEventHandled;
        }

        private void OnResetRibbonInterface(Inventor.NameValueMap Context)
        {
            UIHelper.Instance.OnResetRibbonInterface();
        }

        /// <summary>
        /// UIHelper must be initialised with the LT flag, application and client id before BuildUI,
        /// and the button definitions are created only after the ribbon is built.
        /// </summary>
        private void ConstructUI(bool isLT)
        {
            UIHelper.Instance.Init(isLT, m_InventorApplication, kAddinGUID_RegFormat);

            UIHelper.Instance.BuildUI();

            CreateCommandButtonDefinition(isLT);
        }

        /// <summary>
        /// Creates each button wrapper and its definition, sets the initial enabled states, and
        /// then creates the matching change definitions. Each internal name string is used twice,
        /// once for the button and once for its change definition, so the two must stay identical.
        /// On LT only login, logout and status are created.
        /// </summary>
        private void CreateCommandButtonDefinition(bool isLT)
        {
            // Tooltip text is resolved here for use by the change definition created further down.
            string tooltipTextForLogin = m_resourceUtil.GetString("Log In...");
            string internalNameForLoginCmd = "LoginCmdIntName";
            m_edmVaultLoginButton = new EdmVaultLoginButton(m_InventorApplication);
            m_edmVaultLoginButtonDef = m_edmVaultLoginButton.CreateButtonDefinition(internalNameForLoginCmd);

            string tooltipTextForLogout = m_resourceUtil.GetString("Log Out...");
            string internalNameForLogoutCmd = "LogoutCmdIntName";
            m_edmVaultLogoutButton = new EdmVaultLogoutButton(m_InventorApplication);
            m_edmVaultLogoutButtonDef = m_edmVaultLogoutButton.CreateButtonDefinition(internalNameForLogoutCmd);

            string tooltipTextForStatus = m_resourceUtil.GetString("Status...");
            string internalNameForStatusCmd = "StatusCmdIntName";
            m_statusButton = new EdmStatusButton(m_InventorApplication);
            m_statusButtonDef = m_statusButton.CreateButtonDefinition(internalNameForStatusCmd);

            string tooltipTextForOptions = m_resourceUtil.GetString("Connection Options...");
            string internalNameForOptionsCmd = "ConnOptionsCmdIntName";
            // LT builds have no connection options or content commands, so their wrappers and
            // definitions stay null.
            if (!isLT)
            {
                m_connOptionsButton = new EdmConnOptionsButton(m_InventorApplication);
                m_connOptionsButtonDef = m_connOptionsButton.CreateButtonDefinition(internalNameForOptionsCmd);
            }

            string tooltipTextForContentLogin = m_resourceUtil.GetString("Content Log In...");
            string intNameForContentCmdLogin = "ContentLoginCmdIntName";
            if (!isLT)
            {
                m_contentLoginButton = new ContentLoginButton(m_InventorApplication);
                m_contentLoginButtonDef = m_contentLoginButton.CreateButtonDefinition(intNameForContentCmdLogin);
            }

            string tooltipTextForContentLogout = m_resourceUtil.GetString("Content Log Out...");
            string intNameForContentLogoutCmd = "ContentLogoutCmdIntName";
            if (!isLT)
            {
                m_contentLogoutButton = new ContentLogoutButton(m_InventorApplication);
                m_contentLogoutButtonDef = m_contentLogoutButton.CreateButtonDefinition(intNameForContentLogoutCmd);
            }

            // Set the disable/enable state for login/logout/status buttons
            m_statusButtonDef.Enabled = false;
            // At start nobody is signed in, so login, logout and status start disabled;
            // UpdateMenus enables login once an add-in registers.
            m_edmVaultLoginButtonDef.Enabled = false;
            m_edmVaultLogoutButtonDef.Enabled = false;
            if (!isLT)
            {
                // Connection options is the only command usable before any sign-in.
                m_connOptionsButtonDef.Enabled = true;
                m_contentLoginButtonDef.Enabled = false;
                m_contentLogoutButtonDef.Enabled = false;
            }

            // Create change definitions after initializing all buttons
            m_statusChangeDefiniton = new EdmStatusChangeDefinition(m_InventorApplication);
            // Passing the status command's internal name ties this change definition to the button
            // defined above.
            m_statusChangeDefiniton.CreateChangeDefinition(internalNameForStatusCmd, tooltipTextForStatus);

            if (!isLT)
            {
                m_connOptionsChangeDefiniton = new EdmConnOptionsChangeDefinition(m_InventorApplication);
                m_connOptionsChangeDefiniton.CreateChangeDefinition(internalNameForOptionsCmd, tooltipTextForOptions);
            }

            m_loginChangeDefiniton = new EdmLoginChangeDefinition(m_InventorApplication);
            m_loginChangeDefiniton.CreateChangeDefinition(internalNameForLoginCmd, tooltipTextForLogin);

            m_logoutChangeDefiniton = new EdmLogoutChangeDefinition(m_InventorApplication);
            m_logoutChangeDefiniton.CreateChangeDefinition(internalNameForLogoutCmd, tooltipTextForLogout);

            if (!isLT)
            {
                m_contentLoginChangeDefiniton = new ContentLoginChangeDefinition(m_InventorApplication);
                m_contentLoginChangeDefiniton.CreateChangeDefinition(intNameForContentCmdLogin, tooltipTextForContentLogin);

                m_contentLogoutChangeDefiniton = new ContentLogoutChangeDefinition(m_InventorApplication);
                m_contentLogoutChangeDefiniton.CreateChangeDefinition(intNameForContentLogoutCmd, tooltipTextForContentLogout);
            }
        }

        /// <summary>
        /// A change in content visibility alters which buttons apply, so the whole menu state is
        /// recomputed.
        /// </summary>
        private void ContentHelper_OnIsShowContentChanged(object sender)
        {
            UpdateMenus();
        }

        /// <summary>
        /// Gets the automation.
        /// </summary>
        /// <value>The automation.</value>
        public object Automation
        {
            // No automation object is exposed to other add-ins or clients.
            get { return null; }
        }

        public static bool IsTranscriptingOn { get { return m_kTranscriptingOn; } }

        /// <summary>
        /// Recomputes button states from scratch: it disables every definition, enables the login
        /// commands that fit the current mode, then replays the sign-in handlers for sessions
        /// already open. Example: content shown, separate login on, signed in to the vault only;
        /// vault login, content login and options are enabled, then OnVaultSignIn disables vault
        /// login and enables logout and status, while content login stays enabled.
        /// </summary>
        internal void UpdateMenus()
        {
            if (m_InventorApplication == null) return;

            if (m_environmentsFileMenu.Count < 1) return;

            // The separate-login setting is re-read from the connection options on each call so
            // that a changed option takes effect.
            EdmSecurity.Instance.SeparateLogin = ConnectionOptionsUtil.IsSeparateLogin();

            Inventor.UserInterfaceManager userInterfaceManager = m_InventorApplication.UserInterfaceManager;

            // Any exception ends the update silently, leaving whatever states were already set.
            try
            {
                // Nothing changes until at least one add-in has registered with EdmSecurity.
                if (EdmSecurity.Instance.RegisteredAddinsCount > 0)
                {
                    if (m_dmserverPopUpCmdBar == null)
                    {
                        string fullNameForBarName = m_resourceUtil.GetString("Data Management Server");
                        m_dmserverPopUpCmdBar = userInterfaceManager.CommandBars.Add(
                            fullNameForBarName, m_dmserverPopUpCmdBarInternalName,
                            Inventor.CommandBarTypeEnum.kMainMenuBar, kAddinGUID_RegFormat);
                    }

                    // LT is queried again here, so the same LT test used at construction decides
                    // which definitions are touched.
                    bool isLT = EdmFrameworkUtil.IsLT();

                    // make all disabled
                    m_edmVaultLoginButtonDef.Enabled = false;
                    m_edmVaultLogoutButtonDef.Enabled = false;
                    m_statusButtonDef.Enabled = false;
                    if (!isLT)
                    {
                        m_connOptionsButtonDef.Enabled = false;
                        m_contentLoginButtonDef.Enabled = false;
                        m_contentLogoutButtonDef.Enabled = false;
                    }

                    // With content shown, separate login gives the vault and content their own
                    // sessions and handlers; otherwise a single combined session is used.
                    if (ContentHelper.Instance.IsShowContent)
                    {
                        if (EdmSecurity.Instance.SeparateLogin)
                        {
                            m_edmVaultLoginButtonDef.Enabled = true;
                            m_contentLoginButtonDef.Enabled = true;
                            m_connOptionsButtonDef.Enabled = true;

                            // Replaying the handlers with null arguments makes the buttons reflect
                            // sessions that were opened before this update.
                            if (EdmSecurity.Instance.IsSignedIn()) OnVaultSignIn(null, null);
                            if (EdmSecurity.Instance.IsCCSignedIn()) OnContentSignIn(null, null);
                        }
                        else
                        {
                            m_edmVaultLoginButtonDef.Enabled = true;
                            m_connOptionsButtonDef.Enabled = true;

                            if (EdmSecurity.Instance.IsSignedIn()) OnEdmSignIn(null, null);
                        }
                    }
                    else
                    {
                        // With content hidden, only the vault login and its combined session
                        // apply.
                        m_edmVaultLoginButtonDef.Enabled = true;

                        if (EdmSecurity.Instance.IsSignedIn()) OnEdmSignIn(null, null);
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Probes the controls collection by name; an exception from the indexer is taken to mean
        /// the control is absent.
        /// </summary>
        internal bool CommandBarControlExists(Inventor.CommandBar cmdBar, string cmdBarCtrlName)
        {
            bool cmdbarCtrlExists = true;
            try
            {
                Inventor.CommandBarControl cmdBarCtrl = cmdBar.Controls[cmdBarCtrlName];
            }
            catch (Exception)
            {
                cmdbarCtrlExists = false;
            }

            return cmdbarCtrlExists;
        }

        /// <summary>
        /// Lazily finds the category with internal name "DMServerConnections" among existing
        /// categories, creating it with the localized display name only if none matches; the result
        /// is cached in m_dmCmdCategory.
        /// </summary>
        private Inventor.CommandCategory DMCmdCategory
        {
            get
            {
                if (m_dmCmdCategory == null)
                {
                    Inventor.CommandCategories cmdCategories = m_InventorApplication.CommandManager.CommandCategories;
                    // Without a categories collection the property returns null and
                    // SetupCmdCategory adds nothing.
                    if (cmdCategories == null) return null;

                    // Check to see if category already exists.
                    IEnumerator it = cmdCategories.GetEnumerator();
                    while (it.MoveNext())
                    {
                        Inventor.CommandCategory cmdCategory = (Inventor.CommandCategory)it.Current;
                        if (cmdCategory.InternalName == "DMServerConnections")
                        {
                            m_dmCmdCategory = cmdCategory;
                            break;
                        }
                    }

                    // Create command category
                    if (m_dmCmdCategory == null)
                    {
                        string dmCmdCatName = m_resourceUtil.GetString("DMCmdCategoryDisplayName");
                        m_dmCmdCategory = cmdCategories.Add(dmCmdCatName, "DMServerConnections", kAddinGUID_RegFormat);
                    }
                }

                return m_dmCmdCategory;
            }
        }

        /// <summary>
        /// Adds the button definitions to the shared category; it must run after
        /// CreateCommandButtonDefinition or null definitions would be added. The LT test matches
        /// the one used when the definitions were created.
        /// </summary>
        internal void SetupCmdCategory()
        {
            if (DMCmdCategory != null)
            {
                DMCmdCategory.Add(m_edmVaultLoginButtonDef);
                DMCmdCategory.Add(m_edmVaultLogoutButtonDef);
                DMCmdCategory.Add(m_statusButtonDef);

                if (!EdmFrameworkUtil.IsLT())
                {
                    DMCmdCategory.Add(m_contentLoginButtonDef);
                    DMCmdCategory.Add(m_contentLogoutButtonDef);
                    DMCmdCategory.Add(m_connOptionsButtonDef);
                }
            }
        }

        /// <summary>
        /// A command-bar reset triggers a recompute of the menu state; any exception is swallowed
        /// so it does not reach the host.
        /// </summary>
        private void UserInterfaceEvents_OnResetCommandBars(Inventor.ObjectsEnumerator commandBars, Inventor.NameValueMap context)
        {
            try
            {
                UpdateMenus();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Combined-session sign-in: login off, logout and status on.
        /// </summary>
        private void OnEdmSignIn(object sender, EventArgs e)
        {
            if (m_edmVaultLoginButtonDef != null) m_edmVaultLoginButtonDef.Enabled = false;
            if (m_edmVaultLogoutButtonDef != null) m_edmVaultLogoutButtonDef.Enabled = true;
            if (m_statusButtonDef != null) m_statusButtonDef.Enabled = true;
        }

        private void OnEdmSignOut(object sender, EventArgs e)
        {
            if (m_edmVaultLoginButtonDef != null) m_edmVaultLoginButtonDef.Enabled = true;
            if (m_edmVaultLogoutButtonDef != null) m_edmVaultLogoutButtonDef.Enabled = false;
            if (m_statusButtonDef != null) m_statusButtonDef.Enabled = false;
        }


        /// <summary>
        /// Separate-login vault sign-in uses the same state changes as the combined sign-in.
        /// </summary>
        private void OnVaultSignIn(object sender, EventArgs e)
        {
            if (m_edmVaultLoginButtonDef != null) m_edmVaultLoginButtonDef.Enabled = false;
            if (m_edmVaultLogoutButtonDef != null) m_edmVaultLogoutButtonDef.Enabled = true;
            if (m_statusButtonDef != null) m_statusButtonDef.Enabled = true;
        }

        /// <summary>
        /// Status stays enabled while the content logout button is enabled, which marks a live
        /// content session. Example: both sessions open and the vault signs out, so status stays
        /// on; it goes off only if the content logout button is already disabled.
        /// </summary>
        private void OnVaultSignOut(object sender, EventArgs e)
        {
            if (m_edmVaultLoginButtonDef != null) m_edmVaultLoginButtonDef.Enabled = true;
            if (m_edmVaultLogoutButtonDef != null) m_edmVaultLogoutButtonDef.Enabled = false;
            if (m_statusButtonDef != null)
            {
                if (m_contentLogoutButtonDef != null)
                {
                    if (!m_contentLogoutButtonDef.Enabled)
                    {
                        m_statusButtonDef.Enabled = false;
                    }
                }
            }
        }

        /// <summary>
        /// Content sign-in: content login off, content logout and status on.
        /// </summary>
        private void OnContentSignIn(object sender, EventArgs e)
        {
            if (m_contentLoginButtonDef != null) m_contentLoginButtonDef.Enabled = false;
            if (m_contentLogoutButtonDef != null) m_contentLogoutButtonDef.Enabled = true;
            if (m_statusButtonDef != null) m_statusButtonDef.Enabled = true;
        }

        /// <summary>
        /// Mirror of OnVaultSignOut: status is turned off only when vault logout is already
        /// disabled, meaning no vault session remains.
        /// </summary>
        private void OnContentSignOut(object sender, EventArgs e)
        {
            if (m_contentLoginButtonDef != null) m_contentLoginButtonDef.Enabled = true;
            if (m_contentLogoutButtonDef != null) m_contentLogoutButtonDef.Enabled = false;
            if (m_statusButtonDef != null)
            {
                if (m_edmVaultLogoutButtonDef != null)
                {
                    if (!m_edmVaultLogoutButtonDef.Enabled)
                    {
                        m_statusButtonDef.Enabled = false;
                    }
                }
            }
        }

        /// <summary>
        /// When the registering add-in is a full ribbon consumer, the Full flag is set; the ribbon
        /// is then re-evaluated with a null environment and kBefore timing, and the menu state is
        /// recomputed.
        /// </summary>
        private void OnAddinRegistered(object sender, EdmSecurity.AddinRegistryationEventArgs e)
        {
            if (IsAddinFullRibbonConsumer(e.AddinName))
                m_ribbonConsumers |= TypesOfRibbonConsumer.Full;
            UIHelper.Instance.OnEnvironmentChange(
                null, Inventor.EventTimingEnum.kBefore, m_ribbonConsumers);
            UpdateMenus();
        }

        /// <summary>
        /// Matches the add-in name case-insensitively, so "inventorvaultaddin" also counts as a
        /// full consumer.
        /// </summary>
        static bool IsAddinFullRibbonConsumer(string addinName)
        {
            const string InventorVaultAddinName = "InventorVaultAddin";
            return string.Compare(addinName, InventorVaultAddinName, true) == 0;
        }

        /// <summary>
        /// Clears only the Full bit and leaves any other flags in m_ribbonConsumers unchanged
        /// before refreshing the ribbon and menus.
        /// </summary>
        private void OnAddinUnregistered(object sender, EdmSecurity.AddinRegistryationEventArgs e)
        {
            if (IsAddinFullRibbonConsumer(e.AddinName))
                m_ribbonConsumers &= ~TypesOfRibbonConsumer.Full;
            UIHelper.Instance.OnEnvironmentChange(
                null, Inventor.EventTimingEnum.kBefore, m_ribbonConsumers);
            UpdateMenus();
        }

        /// <summary>
        /// Switching between separate and combined login changes which buttons apply, so the menus
        /// are rebuilt.
        /// </summary>
        private void OnSeparateLoginChanged(object sender, EventArgs e)
        {
            UpdateMenus();
        }

        /// <summary>
        /// Once the host is ready, an automatic sign-in is attempted through EdmSecurity and the
        /// event is reported as handled.
        /// </summary>
        private void ApplicationEvents_OnReady(Inventor.EventTimingEnum BeforeOrAfter, Inventor.NameValueMap Context, out Inventor.HandlingCodeEnum HandlingCode)
        {
            EdmSecurity.Instance.SignInAutomatic();

            HandlingCode = Inventor.HandlingCodeEnum.kEventHandled;
        }
    }
}
