using System;
using System.Reflection;
using System.Resources;
using Microsoft.Win32;

namespace Connectivity.Common
{
    /// <summary>The add-in's strings (Strings.resx) by key; a key without a string gives itself.</summary>
    public class ResourceUtil
    {
        private readonly ResourceManager _resourceManager;

        public ResourceUtil(Assembly assembly)
        {
            _resourceManager = new ResourceManager(assembly.GetName().Name + ".Strings", assembly);
        }

        public string GetString(string key)
        {
            return _resourceManager.GetString(key) ?? key;
        }
    }

    /// <summary>
    /// The connection options, kept per user in the registry (HKCU\Software\Connectivity\EdmAddin):
    /// separate vault and content login, automatic sign-in, and the last sign-in.
    /// </summary>
    public static class ConnectionOptionsUtil
    {
        private const string KeyName = @"Software\Connectivity\EdmAddin";

        private static string Read(string name)
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(KeyName))
                return key == null ? null : key.GetValue(name) as string;
        }

        private static void Write(string name, string value)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(KeyName))
                key.SetValue(name, value);
        }

        public static bool IsSeparateLogin()
        {
            return Read("SeparateLogin") == "1";
        }

        public static void SetSeparateLogin(bool separate)
        {
            Write("SeparateLogin", separate ? "1" : "0");
        }

        public static bool IsAutoSignIn()
        {
            return Read("AutoSignIn") == "1";
        }

        public static void SetAutoSignIn(bool auto)
        {
            Write("AutoSignIn", auto ? "1" : "0");
        }

        public static void SaveLastSignIn(string server, string vault, string user)
        {
            Write("Server", server);
            Write("Vault", vault);
            Write("User", user);
        }

        public static string[] LastSignIn()
        {
            return new string[] { Read("Server"), Read("Vault"), Read("User") };
        }
    }
}

namespace Connectivity.Application.VaultBase
{
    /// <summary>Facts about the host Inventor.</summary>
    public static class EdmFrameworkUtil
    {
        internal static Inventor.Application Application;

        /// <summary>True in Inventor LT, which has no content center and no assemblies.</summary>
        public static bool IsLT()
        {
            return Application != null && Application.SoftwareVersion.ProductName.EndsWith(" LT");
        }
    }

    public delegate void IsShowContentChangedHandler(object sender);

    /// <summary>Whether the content center commands are shown (not in LT); a change is announced.</summary>
    public class ContentHelper
    {
        private static ContentHelper _instance = null;
        private bool? _isShowContent = null;

        public static ContentHelper Instance
        {
            get
            {
                if (_instance == null)
                    _instance = new ContentHelper();
                return _instance;
            }
        }

        public event IsShowContentChangedHandler OnIsShowContentChanged;

        public bool IsShowContent
        {
            get { return _isShowContent ?? !EdmFrameworkUtil.IsLT(); }
            set
            {
                if (IsShowContent == value) return;
                _isShowContent = value;
                if (OnIsShowContentChanged != null) OnIsShowContentChanged(this);
            }
        }
    }
}

namespace Connectivity.InventorAddin.EdmAddin
{
    /// <summary>Icon to picture for the button definitions (in place of the VB6 compatibility library's).</summary>
    internal static class Support
    {
        internal static stdole.IPictureDisp IconToIPicture(System.Drawing.Icon icon)
        {
            return icon == null ? null : new IconPicture(icon);
        }

        private class IconPicture : stdole.IPictureDisp
        {
            private readonly System.Drawing.Icon _icon;

            internal IconPicture(System.Drawing.Icon icon)
            {
                _icon = icon;
            }

            public int Handle { get { return _icon.Handle.ToInt32(); } }
            public int hPal { get { return 0; } set { } }
            public short Type { get { return 3; } }
            // In HIMETRIC units (0.01 mm), at 96 pixels to the inch.
            public int Width { get { return _icon.Width * 2540 / 96; } }
            public int Height { get { return _icon.Height * 2540 / 96; } }

            public void Render(int hdc, int x, int y, int cx, int cy, int xSrc, int ySrc, int cxSrc, int cySrc, IntPtr prcWBounds)
            {
            }
        }
    }
}
