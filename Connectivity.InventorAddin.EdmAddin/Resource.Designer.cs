// Strongly typed access to Resource.resx (the ribbon, menu and command texts and icons).
namespace Connectivity.InventorAddin.EdmAddin
{
    internal class Resource
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new System.Resources.ResourceManager("Connectivity.InventorAddin.EdmAddin.Resource", typeof(Resource).Assembly);
                return resourceMan;
            }
        }

        internal static System.Globalization.CultureInfo Culture { get; set; }

        internal static string CmdInsertiFeatureName { get { return ResourceManager.GetString("CmdInsertiFeatureName", Culture); } }
        internal static string CmdInsertiFeatureTooltip { get { return ResourceManager.GetString("CmdInsertiFeatureTooltip", Culture); } }
        internal static string CmdInsertiFeatureTooltipEx { get { return ResourceManager.GetString("CmdInsertiFeatureTooltipEx", Culture); } }
        internal static string CmdContentCenterLoginName { get { return ResourceManager.GetString("CmdContentCenterLoginName", Culture); } }
        internal static string CmdContentCenterLoginTooltip { get { return ResourceManager.GetString("CmdContentCenterLoginTooltip", Culture); } }
        internal static string CmdContentCenterLogoutName { get { return ResourceManager.GetString("CmdContentCenterLogoutName", Culture); } }
        internal static string CmdContentCenterLogoutTooltip { get { return ResourceManager.GetString("CmdContentCenterLogoutTooltip", Culture); } }
        internal static string CmdConnectionStatusName { get { return ResourceManager.GetString("CmdConnectionStatusName", Culture); } }
        internal static string CmdConnectionStatusTooltip { get { return ResourceManager.GetString("CmdConnectionStatusTooltip", Culture); } }
        internal static string CmdConnectionStatusTooltipEx { get { return ResourceManager.GetString("CmdConnectionStatusTooltipEx", Culture); } }
        internal static string CmdConnectionOptionsName { get { return ResourceManager.GetString("CmdConnectionOptionsName", Culture); } }
        internal static string CmdConnectionOptionsTooltip { get { return ResourceManager.GetString("CmdConnectionOptionsTooltip", Culture); } }
        internal static string RibbonVaultTabName { get { return ResourceManager.GetString("RibbonVaultTabName", Culture); } }
        internal static string RibbonControlPanelFileName { get { return ResourceManager.GetString("RibbonControlPanelFileName", Culture); } }
        internal static string RibbonFileStatusPanelName { get { return ResourceManager.GetString("RibbonFileStatusPanelName", Culture); } }
        internal static string RibbonAccessPanelFileName { get { return ResourceManager.GetString("RibbonAccessPanelFileName", Culture); } }
        internal static string AppMenuVaultServer { get { return ResourceManager.GetString("AppMenuVaultServer", Culture); } }
        internal static System.Drawing.Icon iFeature16 { get { return (System.Drawing.Icon)ResourceManager.GetObject("iFeature16", Culture); } }
        internal static System.Drawing.Icon iFeature32 { get { return (System.Drawing.Icon)ResourceManager.GetObject("iFeature32", Culture); } }
        internal static System.Drawing.Icon ContentLogIn16 { get { return (System.Drawing.Icon)ResourceManager.GetObject("ContentLogIn16", Culture); } }
        internal static System.Drawing.Icon ContentLogIn32 { get { return (System.Drawing.Icon)ResourceManager.GetObject("ContentLogIn32", Culture); } }
        internal static System.Drawing.Icon ContentLogOut16 { get { return (System.Drawing.Icon)ResourceManager.GetObject("ContentLogOut16", Culture); } }
        internal static System.Drawing.Icon ContentLogOut32 { get { return (System.Drawing.Icon)ResourceManager.GetObject("ContentLogOut32", Culture); } }
        internal static System.Drawing.Icon ConnectionStatus16 { get { return (System.Drawing.Icon)ResourceManager.GetObject("ConnectionStatus16", Culture); } }
        internal static System.Drawing.Icon ConnectionStatus32 { get { return (System.Drawing.Icon)ResourceManager.GetObject("ConnectionStatus32", Culture); } }
        internal static System.Drawing.Icon ConnectionOptions16 { get { return (System.Drawing.Icon)ResourceManager.GetObject("ConnectionOptions16", Culture); } }
        internal static System.Drawing.Icon ConnectionOptions32 { get { return (System.Drawing.Icon)ResourceManager.GetObject("ConnectionOptions32", Culture); } }
    }
}
