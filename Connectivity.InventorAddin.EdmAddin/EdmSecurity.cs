/*
 * Keeps the add-in's sign-in state in one lazily created instance: the vault and content sessions,
 * the separate-login switch and a list of registered add-in names. The login and logout commands
 * call SignIn, SignOut, SignInContent and SignOutContent. Each of these changes the sessions first
 * and only then raises its event, so listeners already see the new state. SignInAutomatic reuses
 * the server, vault and user that SignIn last saved to the registry.
 */
using System;
using System.Collections.Generic;

using Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections;
using Connectivity.Application.VaultBase;
using Connectivity.Common;

namespace Connectivity.InventorAddin.EdmAddin
{
    /// <summary>
    /// The sign-in state shared by the add-ins: the vault session, the content session, whether
    /// the two are signed in separately, and the add-ins registered as consumers of the session.
    /// With a shared login the vault sign-in also signs in to content (when content is shown).
    /// </summary>
    public class EdmSecurity
    {
        /// <summary>
        /// The instance is created on first access through Instance and then shared by every
        /// caller. The constructor is private, so there is no other way to obtain one.
        /// </summary>
        private static EdmSecurity _instance = null;
        /// <summary>
        /// This is a list, so a name can be registered more than once, and each UnregisterAddin
        /// call removes one occurrence.
        /// </summary>
        private readonly List<string> _registeredAddins = new List<string>();
        private bool _separateLogin = false;

        public class AddinRegistryationEventArgs : EventArgs
        {
            public AddinRegistryationEventArgs(string addinName)
            {
                AddinName = addinName;
            }

            public string AddinName { get; private set; }
        }

        public event EventHandler EdmSignIn;
        public event EventHandler EdmSignOut;
        public event EventHandler VaultSignIn;
        public event EventHandler VaultSignOut;
        public event EventHandler ContentSignIn;
        public event EventHandler ContentSignOut;
        public event EventHandler SeparateLoginChanged;
        public event EventHandler<AddinRegistryationEventArgs> AddinRegistered;
        public event EventHandler<AddinRegistryationEventArgs> AddinUnregistered;

        public static EdmSecurity Instance
        {
            get
            {
                if (_instance == null)
                    _instance = new EdmSecurity();
                return _instance;
            }
        }

        private EdmSecurity()
        {
        }

        public Connection VaultConnection { get; private set; }

        public Connection ContentConnection { get; private set; }

        public bool SeparateLogin
        {
            get { return _separateLogin; }
            set
            {
                // Assigning the current value again does nothing and raises no event.
                if (_separateLogin == value) return;
                _separateLogin = value;
                if (SeparateLoginChanged != null) SeparateLoginChanged(this, EventArgs.Empty);
            }
        }

        public int RegisteredAddinsCount { get { return _registeredAddins.Count; } }

        public bool IsSignedIn()
        {
            return VaultConnection != null;
        }

        public bool IsCCSignedIn()
        {
            return ContentConnection != null;
        }

        public void RegisterAddin(string addinName)
        {
            _registeredAddins.Add(addinName);
            if (AddinRegistered != null) AddinRegistered(this, new AddinRegistryationEventArgs(addinName));
        }

        public void UnregisterAddin(string addinName)
        {
            // A name that is not registered is ignored, and no event is raised.
            if (!_registeredAddins.Remove(addinName)) return;
            if (AddinUnregistered != null) AddinUnregistered(this, new AddinRegistryationEventArgs(addinName));
        }

        /// <summary>
        /// Takes the session the sign-in dialog opened and remembers it for the automatic sign-in.
        /// </summary>
        public void SignIn(Connection connection)
        {
            VaultConnection = connection;
            // The connection must not be null, because its server, vault and user are read here to
            // be saved for the automatic sign-in.
            ConnectionOptionsUtil.SaveLastSignIn(connection.Server, connection.Vault, connection.UserName);
            // With separate login, the content session is left alone and only VaultSignIn is
            // raised. With a shared login, the same session also becomes the content session when
            // content is shown, and EdmSignIn is raised instead.
            if (SeparateLogin)
            {
                if (VaultSignIn != null) VaultSignIn(this, EventArgs.Empty);
            }
            else
            {
                if (ContentHelper.Instance.IsShowContent) ContentConnection = connection;
                if (EdmSignIn != null) EdmSignIn(this, EventArgs.Empty);
            }
        }

        public void SignOut()
        {
            VaultConnection = null;
            if (SeparateLogin)
            {
                if (VaultSignOut != null) VaultSignOut(this, EventArgs.Empty);
            }
            else
            {
                // A shared logout also ends the content session. Under separate login the content
                // session stays, and only VaultSignOut is raised.
                ContentConnection = null;
                if (EdmSignOut != null) EdmSignOut(this, EventArgs.Empty);
            }
        }

        public void SignInContent(Connection connection)
        {
            ContentConnection = connection;
            if (ContentSignIn != null) ContentSignIn(this, EventArgs.Empty);
        }

        public void SignOutContent()
        {
            ContentConnection = null;
            if (ContentSignOut != null) ContentSignOut(this, EventArgs.Empty);
        }

        /// <summary>
        /// With the automatic sign-in option on, signs in again to the last server, vault and user
        /// without the dialog. A refused sign-in leaves the state signed out.
        /// </summary>
        public void SignInAutomatic()
        {
            // Nothing happens when a vault session already exists or the automatic sign-in option
            // is off.
            if (IsSignedIn() || !ConnectionOptionsUtil.IsAutoSignIn()) return;
            string[] last = ConnectionOptionsUtil.LastSignIn();
            try
            {
                // The saved values are passed in the order LastSignIn returns them: server, vault,
                // then user. Only VaultServiceErrorException is swallowed, so any other exception
                // reaches the caller.
                SignIn(Connection.LogIn(last[0], last[1], last[2], ""));
            }
            catch (VaultServiceErrorException)
            {
            }
        }
    }
}
