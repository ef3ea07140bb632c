/*
 * Declares three enums: a two-value size, a two-value orientation, and ElementId, which gives each
 * Vault command and each ribbon tab, panel and control its own integer value.
 */
namespace Connectivity.InventorAddin.EdmAddin.UI
{
    public enum Size
    {
        Standard,
        Large,
    }

    public enum Orientation
    {
        Horizontal,
        Vertical,
    }


    /// <summary>
    /// No member has an explicit value, so each is one more than the member before it; inserting or
    /// reordering members shifts every later value and makes the numbered markers below wrong.
    /// </summary>
    public enum ElementId
    {

        /// <summary>
        /// Being 0, None is the default value of any unassigned ElementId.
        /// </summary>
        None,

        /// <summary>
        /// Vault Menu Help ...
        /// </summary>
        VaultHelp,
        VaultLaunchVaultExplorer,
        LoginCmdIntName,
        LogoutCmdIntName,
        VaultOpenFromVault,
        VaultOpenFromVault_AppMenu,
        VaultPlaceFromVault,
        VaultPlaceFromVault_NonVaultRibbonTab, // 8
        VaultInsertIFeature, // 9
        VaultReviseTop,
        VaultGetCheckoutTop,
        VaultChangeStateTop,
        VaultChangeCategoryTop,
        VaultPropertyWriteBack, //14
        VaultGetLatest,
        VaultCheckinTop,
        VaultCheckoutTop,
        VaultUndoCheckoutTop,
        VaultShowDetailsTop,
        VaultOption, // 20
        RefreshRevisionTop,
        VaultDataMapping,
        VaultDataCardTop,
        VaultRevisionBlock,
        VaultMapFolders,
        VaultGotoWorkspace,
        VaultAddProject,

        ContentLoginCmdIntName,
        ContentLogoutCmdIntName,
        ConnOptionsCmdIntName,

        StatusCmdIntName,

        // Tab - Panel Elements - 2021 and higher
        id_TabVault,  // - Tab
        id_TabVault_Upgrade, // Upgrade for 2021
        id_PanelZ_VaultAccess,
        id_PanelZ_VaultControl,
        id_PanelZ_VaultStatus,
        id_PanelZ_VaultStatusUpgrade,  // Upgrade for 2021
        id_SlideOutControl,
        VaultServer,
        Seperator,
    }
}
