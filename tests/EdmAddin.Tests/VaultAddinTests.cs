/*
 * Exercises the add-in end to end through its registered button definitions. A static constructor
 * creates a temporary server folder holding one vault folder, Engineering, then activates the
 * add-in once and registers one consumer add-in name. Every test shares that one activation and
 * the EdmSecurity singleton, so each test starts with Reset, which signs out and sets the login
 * mode. Commands that open a modal dialog go through Run, whose timer finds the open form and
 * answers it while Execute is blocked in ShowDialog.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.DataManagement.Client.Framework.Vault.Forms.Currency.Connections;
using Connectivity.Common;
using Connectivity.InventorAddin.EdmAddin;
using Xunit;

/// <summary>
/// The Vault add-in in the stand-in Inventor, started once (its UI helper is one per process), with
/// one consumer add-in registered that is not the full Vault add-in. Dialogs are answered by a timer.
/// </summary>
public class VaultAddinTests
{
    static readonly Inventor.Application App = new Inventor.Application();
    /// <summary>
    /// A new folder is used for each run. Only the Engineering subfolder is created under it;
    /// NoSuchVault never is.
    /// </summary>
    static readonly string Server = Path.Combine(Path.GetTempPath(), "edm-vaults-" + Guid.NewGuid().ToString("N"));

    static VaultAddinTests()
    {
        Directory.CreateDirectory(Path.Combine(Server, "Engineering"));
        new EdmAddInServer().Activate(new Inventor.ApplicationAddInSite(App), true);
        EdmSecurity.Instance.RegisterAddin("PublishTool");
    }

    static Inventor.ButtonDefinition Def(string name)
    {
        return (Inventor.ButtonDefinition)App.CommandManager.ControlDefinitions[name];
    }

    static void Reset(bool separate)
    {
        // Logs out through the command rather than through EdmSecurity directly, so the same path
        // as a user's click runs.
        if (EdmSecurity.Instance.IsSignedIn()) Def("LogoutCmdIntName").Execute();
        if (EdmSecurity.Instance.IsCCSignedIn()) EdmSecurity.Instance.SignOutContent();
        ConnectionOptionsUtil.SetSeparateLogin(separate);
        // Both the stored option and the in-memory one are set, because the options form reads the
        // registry while the sign-in code reads SeparateLogin.
        EdmSecurity.Instance.SeparateLogin = separate;
    }

    /// <summary>Runs the command; when its dialog of type T opens, answer fills it in and closes it.</summary>
    static void Run<T>(string command, Action<T> answer) where T : Form
    {
        bool answered = false;
        // A Windows Forms timer ticks on this thread's message loop, which the modal dialog keeps
        // running while Execute blocks. Ticks that come before the dialog shows, or after it has
        // been answered, do nothing.
        using (Timer timer = new Timer { Interval = 50 })
        {
            timer.Tick += (s, e) =>
            {
                T form = Application.OpenForms.OfType<T>().FirstOrDefault(f => f.Visible);
                if (form == null || answered) return;
                answered = true;
                answer(form);
            };
            timer.Start();
            Def(command).Execute();
        }
        // Fails the test when no visible form of type T appeared before the command returned.
        Assert.True(answered);
    }

    static void LogIn(string command, string vault)
    {
        Run<LoginDialog>(command, d =>
        {
            d.txtServer.Text = Server;
            d.txtVault.Text = vault;
            d.txtUser.Text = "tester";
            d.btnOK.PerformClick();
            // If OK did not close the dialog with an OK result, as with a refused sign-in, Cancel
            // closes it. ShowDialog then returns and the command receives null.
            if (d.DialogResult != DialogResult.OK) d.btnCancel.PerformClick();
        });
    }

    static void AnswerOptions(string command, bool separate)
    {
        // Only the separate-login box is changed; the automatic sign-in box keeps the value it
        // read from the registry.
        Run<Form>(command, f =>
        {
            ((CheckBox)f.Controls.Find("chkSeparateLogin", true)[0]).Checked = separate;
            f.AcceptButton.PerformClick();
        });
    }

    static Inventor.RibbonTab Tab(string ribbon, string tab)
    {
        // SingleOrDefault returns null for a missing tab and throws if two tabs share the name, so
        // a ribbon rebuilt with a duplicated tab fails here.
        return App.UserInterfaceManager.Ribbons[ribbon].RibbonTabs.Cast<Inventor.RibbonTab>().SingleOrDefault(t => t.InternalName == tab);
    }

    [Fact]
    public void ActivateBuildsTheVaultTabsButtonsAndMenus()
    {
        Reset(false);
        foreach (string ribbon in new[] { "ZeroDoc", "Part", "Assembly", "Drawing", "Presentation", "iFeatures", "UnknownDocument" })
        {
            Assert.Equal(new[] { "id_PanelZ_VaultAccess", "id_PanelZ_VaultStatus" },
                Tab(ribbon, "id_TabVault").RibbonPanels.Cast<Inventor.RibbonPanel>().Select(p => p.InternalName));
            Assert.Equal(3, Tab(ribbon, "id_TabVault_Upgrade").RibbonPanels.Count);
        }
        Inventor.CommandControl split = Tab("Assembly", "id_TabAssemble").RibbonPanels["id_PanelA_AssembleComponent"].CommandControls["AssemblyPlaceSplit"];
        Assert.Contains("VaultPlaceFromVault_NonVaultRibbonTab", split.ChildControls.Cast<Inventor.CommandControl>().Select(c => c.InternalName));
        Inventor.CommandControl server = App.UserInterfaceManager.FileBrowserControls["VaultServer"];
        Assert.Equal("LoginCmdIntName", server.ChildControls.Cast<Inventor.CommandControl>().First().InternalName);
        Assert.True(Def("LoginCmdIntName").Enabled);
        Assert.False(Def("LogoutCmdIntName").Enabled);
        // When signed out under a shared login, only the login command is enabled.
        Assert.False(Def("StatusCmdIntName").Enabled);
    }

    [Fact]
    public void LogInSignsInToTheVaultAndEnablesLogOutAndStatus()
    {
        Reset(false);
        LogIn("LoginCmdIntName", "Engineering");
        Assert.Equal("Engineering", EdmSecurity.Instance.VaultConnection.Vault);
        Assert.Equal("tester", EdmSecurity.Instance.VaultConnection.UserName);
        Assert.False(Def("LoginCmdIntName").Enabled);
        Assert.True(Def("LogoutCmdIntName").Enabled);
        Assert.True(Def("StatusCmdIntName").Enabled);
        string status = null;
        Run<Form>("StatusCmdIntName", f => { status = f.Controls.Find("lblStatus", true)[0].Text; f.AcceptButton.PerformClick(); });
        // StatusText joins server, vault and user with " / " on the vault line, so the vault and
        // user appear side by side like this.
        Assert.Contains("Engineering / tester", status);
    }

    [Fact]
    public void AWrongVaultIsRefusedAndNothingChanges()
    {
        Reset(false);
        LogIn("LoginCmdIntName", "NoSuchVault");
        Assert.False(EdmSecurity.Instance.IsSignedIn());
        Assert.True(Def("LoginCmdIntName").Enabled);
        Assert.False(Def("LogoutCmdIntName").Enabled);
    }

    [Fact]
    public void LogOutSignsOutAndTheButtonsReturn()
    {
        Reset(false);
        LogIn("LoginCmdIntName", "Engineering");
        Def("LogoutCmdIntName").Execute();
        Assert.False(EdmSecurity.Instance.IsSignedIn());
        Assert.True(Def("LoginCmdIntName").Enabled);
        Assert.False(Def("LogoutCmdIntName").Enabled);
        Assert.False(Def("StatusCmdIntName").Enabled);
    }

    [Fact]
    public void ConnectionOptionsStoreTheSeparateLoginAndContentLogsInAndOut()
    {
        Reset(false);
        Assert.False(Def("ContentLoginCmdIntName").Enabled);
        AnswerOptions("ConnOptionsCmdIntName", true);
        Assert.True(ConnectionOptionsUtil.IsSeparateLogin());
        // Turning on separate login enables the content login command, which was disabled under
        // the shared login.
        Assert.True(Def("ContentLoginCmdIntName").Enabled);

        LogIn("ContentLoginCmdIntName", "Engineering");
        Assert.True(EdmSecurity.Instance.IsCCSignedIn());
        Assert.False(EdmSecurity.Instance.IsSignedIn());
        Assert.True(Def("ContentLogoutCmdIntName").Enabled);
        // Status is enabled with only the content session, while the vault stays signed out.
        Assert.True(Def("StatusCmdIntName").Enabled);
        Def("ContentLogoutCmdIntName").Execute();
        Assert.False(EdmSecurity.Instance.IsCCSignedIn());
        Assert.True(Def("ContentLoginCmdIntName").Enabled);
        Assert.False(Def("StatusCmdIntName").Enabled);

        AnswerOptions("ConnOptionsCmdIntName", false);
        Assert.False(Def("ContentLoginCmdIntName").Enabled);
    }

    [Fact]
    public void AnEnvironmentChangeHidesTheVaultTabsAndAResetRebuildsThem()
    {
        Reset(false);
        Assert.True(Tab("Part", "id_TabVault").Visible);
        Inventor.Document part = App.Documents.Add(Inventor.DocumentTypeEnum.kPartDocumentObject);
        // Adding a part document changes the environment, and the Vault tabs in the Part ribbon
        // become hidden.
        Assert.False(Tab("Part", "id_TabVault").Visible);
        Assert.False(Tab("Part", "id_TabVault_Upgrade").Visible);

        App.UserInterfaceManager.ResetRibbonInterface();
        part.Close(true);
        Assert.False(Tab("ZeroDoc", "id_TabVault_Upgrade").Visible);
        foreach (string ribbon in new[] { "ZeroDoc", "Part", "Drawing" })
        {
            // Tab would throw on a duplicated tab, so these checks also show that the reset
            // rebuilt each tab exactly once, with its two panels.
            Assert.Equal(2, Tab(ribbon, "id_TabVault").RibbonPanels.Count);
            Assert.NotNull(Tab(ribbon, "id_TabVault_Upgrade"));
        }
    }
}
