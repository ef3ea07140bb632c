/*
 * Turns each data-management command into a click handler: CreateButtonDefinition finds the button
 * definition already registered under an internal name and routes its OnExecute to the subclass's
 * Execute. The login commands share ShowLogin, which opens the sign-in dialog and hands the
 * resulting session to the EdmSecurity singleton, and the logout commands clear that session
 * there. EdmSecurity then raises the sign-in events the add-in server listens to. The status and
 * options commands build small modal forms in code, and the options command writes its choices to
 * the per-user registry before updating EdmSecurity.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Autodesk.DataManagement.Client.Framework.Vault.Forms.Currency.Connections;
using Connectivity.Common;

namespace Connectivity.InventorAddin.EdmAddin
{
    /// <summary>
    /// A command of the add-in: it takes the button definition the UI builder made under the
    /// internal name and runs Execute when the button is clicked.
    /// </summary>
    internal abstract class EdmButton
    {
        protected readonly Inventor.Application m_InventorApplication;

        protected EdmButton(Inventor.Application inventorApplication)
        {
            m_InventorApplication = inventorApplication;
        }

        public Inventor.ButtonDefinition CreateButtonDefinition(string internalName)
        {
            // The definition must already exist under this name, and the cast assumes it is a
            // button definition. Each call adds one more handler, so calling this twice for the
            // same name makes one click run Execute twice.
            Inventor.ButtonDefinition buttonDef = (Inventor.ButtonDefinition)m_InventorApplication.CommandManager.ControlDefinitions[internalName];
            buttonDef.OnExecute += context => Execute();
            return buttonDef;
        }

        protected abstract void Execute();

        /// <summary>The sign-in dialog; the session it opened, or null when it was cancelled.</summary>
        protected static Autodesk.DataManagement.Client.Framework.Vault.Currency.Connections.Connection ShowLogin()
        {
            // The dialog is disposed when the using block ends, after its Connection has been
            // read. Any result other than OK yields null.
            using (LoginDialog dialog = new LoginDialog())
                return dialog.ShowDialog() == DialogResult.OK ? dialog.Connection : null;
        }
    }

    internal class EdmVaultLoginButton : EdmButton
    {
        public EdmVaultLoginButton(Inventor.Application inventorApplication) : base(inventorApplication) { }

        protected override void Execute()
        {
            var connection = ShowLogin();
            // A null result means the dialog was cancelled, and the sign-in state stays as it was.
            // SignIn needs a non-null session because it reads the session's server, vault and
            // user.
            if (connection != null) EdmSecurity.Instance.SignIn(connection);
        }
    }

    internal class EdmVaultLogoutButton : EdmButton
    {
        public EdmVaultLogoutButton(Inventor.Application inventorApplication) : base(inventorApplication) { }

        protected override void Execute()
        {
            EdmSecurity.Instance.SignOut();
        }
    }

    internal class ContentLoginButton : EdmButton
    {
        public ContentLoginButton(Inventor.Application inventorApplication) : base(inventorApplication) { }

        protected override void Execute()
        {
            var connection = ShowLogin();
            // Only the content session is set here. The vault session is left untouched, whatever
            // the login mode.
            if (connection != null) EdmSecurity.Instance.SignInContent(connection);
        }
    }

    internal class ContentLogoutButton : EdmButton
    {
        public ContentLogoutButton(Inventor.Application inventorApplication) : base(inventorApplication) { }

        protected override void Execute()
        {
            EdmSecurity.Instance.SignOutContent();
        }
    }

    /// <summary>Shows the vault and content sessions: server, vault and user.</summary>
    internal class EdmStatusButton : EdmButton
    {
        public EdmStatusButton(Inventor.Application inventorApplication) : base(inventorApplication) { }

        internal static string StatusText()
        {
            var vault = EdmSecurity.Instance.VaultConnection;
            var content = EdmSecurity.Instance.ContentConnection;
            // Each line shows server / vault / user, or "not logged in" when that session is null.
            // For example, a vault session on vault Engineering for user tester gives a Vault line
            // ending in "Engineering / tester".
            return "Vault: " + (vault == null ? "not logged in" : vault.Server + " / " + vault.Vault + " / " + vault.UserName) + "\r\n" +
                   "Content: " + (content == null ? "not logged in" : content.Server + " / " + content.Vault + " / " + content.UserName);
        }

        protected override void Execute()
        {
            using (Form form = new Form { Text = "Status", AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterScreen })
            {
                Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                FlowLayoutPanel panel = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, AutoSize = true };
                // The label's name lblStatus lets code find it through Controls.Find. The OK
                // button is also the accept button, so Enter closes the form.
                panel.Controls.AddRange(new Control[] { new Label { Name = "lblStatus", Text = StatusText(), AutoSize = true, Padding = new Padding(8) }, ok });
                form.Controls.Add(panel);
                form.AcceptButton = ok;
                form.ShowDialog();
            }
        }
    }

    /// <summary>The connection options: separate vault and content login, automatic sign-in.</summary>
    internal class EdmConnOptionsButton : EdmButton
    {
        public EdmConnOptionsButton(Inventor.Application inventorApplication) : base(inventorApplication) { }

        protected override void Execute()
        {
            using (Form form = new Form { Text = "Connection Options", AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterScreen })
            {
                // Both boxes start from the values stored in the registry, not from EdmSecurity's
                // current SeparateLogin.
                CheckBox separate = new CheckBox { Name = "chkSeparateLogin", Text = "Separate Vault and content log in", AutoSize = true, Checked = ConnectionOptionsUtil.IsSeparateLogin() };
                CheckBox auto = new CheckBox { Name = "chkAutoSignIn", Text = "Log in automatically at start", AutoSize = true, Checked = ConnectionOptionsUtil.IsAutoSignIn() };
                Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                Button cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
                FlowLayoutPanel panel = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, AutoSize = true };
                panel.Controls.AddRange(new Control[] { separate, auto, ok, cancel });
                form.Controls.Add(panel);
                form.AcceptButton = ok;
                form.CancelButton = cancel;
                // Cancel, or closing the form, returns before anything is written, so neither the
                // registry nor EdmSecurity changes.
                if (form.ShowDialog() != DialogResult.OK) return;
                ConnectionOptionsUtil.SetSeparateLogin(separate.Checked);
                ConnectionOptionsUtil.SetAutoSignIn(auto.Checked);
                // This is set after the registry writes. The setter raises SeparateLoginChanged
                // only when the value actually changes, so pressing OK without toggling the box
                // raises nothing.
                EdmSecurity.Instance.SeparateLogin = separate.Checked;
            }
        }
    }
}
