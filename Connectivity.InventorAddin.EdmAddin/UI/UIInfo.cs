/*
 * Builds, at construction time, a fixed catalogue of Vault UI pieces for the Inventor add-in:
 * buttons, panels, two tabs, an app-menu submenu and a help entry. Each piece is placed against a
 * slash-separated path in the host UI. The constructor fills the shortcut-key table first, then
 * the element map from CmdManager command metadata and Resource, then the help, ribbon and
 * app-menu placements, which fetch elements from that map by id. Copies made with
 * CreateUIElementVariant are tracked so that excluding a source id also excludes its copies. Build
 * runs three virtual hooks that derived classes can override, reading placements through protected
 * properties and the exclusion checks.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Autodesk.DataManagement.Addin.Vault;
using Autodesk.DataManagement.Addin.Vault.Entry;
using Autodesk.DataManagement.Addin.Vault.Command;

namespace Connectivity.InventorAddin.EdmAddin.UI
{
    /// <summary>
    /// All definition data is complete once the constructor returns. Afterwards only the two
    /// exclusion sets change, each growing with every call to SetExcludedElementIds or
    /// AddExcludedInventorRibbon.
    /// </summary>
    public class UIInfo
    {
        // key: is the parent group and command name
        // value: is the UI element
        List<Tuple<ElementLocation, UIElement>> _appMenus = new List<Tuple<ElementLocation, UIElement>>();
        /// <summary>
        /// Help-menu placements; DefineHelpMenus adds exactly one entry, the VaultHelp element
        /// anchored on AppMenuHelpTopicsCmd.
        /// </summary>
        List<Tuple<ElementLocation, UIElement>> _helpMenus = new List<Tuple<ElementLocation, UIElement>>();

        /// <summary>
        /// Ribbon placements. Each entry pairs a host path with the list of elements to attach
        /// there. The Vault tab entries are added first, then the buttons placed in Inventor's own
        /// tabs.
        /// </summary>
        private List<Tuple<ElementLocation, List<UIElement>>> _ribbonsWhereVaultTabExists
            = new List<Tuple<ElementLocation, List<UIElement>>>();

        // key: ui eleemnt id, value: UIElement objects
        private Dictionary<ElementId, UIElement> _elementsMap = new Dictionary<ElementId, UIElement>();

        // key: ui eleemnt id, value: shortcut key string
        private Dictionary<ElementId, string> _idToShortcutKey = new Dictionary<ElementId, string>();

        /// <summary>
        /// Maps a source element id to the ids of copies made from it by CreateUIElementVariant;
        /// SetExcludedElementIds uses it to widen an exclusion to the copies.
        /// </summary>
        private Dictionary<ElementId, HashSet<ElementId>> _idToVariants = new Dictionary<ElementId, HashSet<ElementId>>();
        /// <summary>
        /// Ids passed to SetExcludedElementIds plus their registered variants; queried through
        /// IsExcludedElement.
        /// </summary>
        private HashSet<ElementId> _excludedElementIds = new HashSet<ElementId>();

        /// <summary>
        /// Ribbon paths to skip, compared with OrdinalIgnoreCase, so paths that differ only in
        /// letter case match.
        /// </summary>
        private HashSet<string> _excludedInventorRibbon = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        public UIInfo()
        {
            // Must run first, because every element built afterwards calls GetShortcutKey. With an
            // empty table, that call would return null for every id.
            DefineShortcutKeys();
            // Must come before the three Define calls below, since they fetch elements with the
            // dictionary indexer, which throws KeyNotFoundException for an id not yet added.
            DefineUIElements();
            DefineHelpMenus();
            DefineRibbons();
            DefineAppMenus();
        }

        /// <summary>
        /// Inherited class can specify all of exsisting element ids by use this.
        /// </summary>
        public void SetExcludedElementIds(IEnumerable<ElementId> ids)
        {
            // Each id is added along with any variants registered for it. For example, passing
            // VaultPlaceFromVault also excludes VaultPlaceFromVault_NonVaultRibbonTab, while
            // passing only the variant leaves the source included. Repeated calls accumulate, and
            // the HashSet ignores repeats.
            foreach (ElementId id in ids)
            {
                _excludedElementIds.Add(id);

                // Variants are all registered during construction, so this lookup sees every one
                // by the time a caller can reach this method.
                if (_idToVariants.ContainsKey(id))
                {
                    foreach (ElementId variantId in _idToVariants[id])
                        _excludedElementIds.Add(variantId);
                }
            }
        }

        /// <summary>
        /// Variant expansion already happened in SetExcludedElementIds, so a plain set lookup is
        /// enough here.
        /// </summary>
        protected bool IsExcludedElement(ElementId id)
        {
            return _excludedElementIds.Contains(id);
        }

        /// <param name="ribbonName">exact name with path</param>
        public void AddExcludedInventorRibbon(string ribbonName)
        {
            // Nothing is removed once added; later calls only extend the set.
            _excludedInventorRibbon.Add(ribbonName);
        }

        protected bool IsExcludedRibbon(string ribbonName)
        {
            // Whole-path match apart from letter case: excluding "Part/id_AddInsTab" does not make
            // "Part/id_AddInsTab/x" count as excluded.
            return _excludedInventorRibbon.Contains(ribbonName);
        }

        //caller: this.ctor
        private void DefineShortcutKeys()
        {
            // Maps element ids to key-tip strings read through GetShortcutKey. A string may serve
            // several ids: "U" goes to both Vault tabs and to VaultUndoCheckoutTop, "V" to
            // VaultServer and VaultOption. Ids with no entry here, such as VaultHelp or
            // VaultAddProject, get null from GetShortcutKey.
            _idToShortcutKey[ElementId.id_TabVault] = "U";
            _idToShortcutKey[ElementId.id_TabVault_Upgrade] = "U";
            _idToShortcutKey[ElementId.id_PanelZ_VaultAccess] = "A";
            _idToShortcutKey[ElementId.id_PanelZ_VaultStatus] = "I";
            _idToShortcutKey[ElementId.id_PanelZ_VaultStatusUpgrade] = "TA";
            _idToShortcutKey[ElementId.id_PanelZ_VaultControl] = "NT";
            _idToShortcutKey[ElementId.VaultServer] = "V";
            _idToShortcutKey[ElementId.VaultLaunchVaultExplorer] = "G";
            _idToShortcutKey[ElementId.LoginCmdIntName] = "L";
            _idToShortcutKey[ElementId.LogoutCmdIntName] = "O";
            _idToShortcutKey[ElementId.VaultOpenFromVault] = "E";
            _idToShortcutKey[ElementId.VaultPlaceFromVault] = "C";
            _idToShortcutKey[ElementId.VaultInsertIFeature] = "IV";
            _idToShortcutKey[ElementId.StatusCmdIntName] = "NN";
            _idToShortcutKey[ElementId.VaultMapFolders] = "MA";
            _idToShortcutKey[ElementId.VaultGotoWorkspace] = "TW";
            _idToShortcutKey[ElementId.VaultGetLatest] = "R";
            _idToShortcutKey[ElementId.VaultCheckinTop] = "H";
            _idToShortcutKey[ElementId.VaultCheckoutTop] = "K";
            _idToShortcutKey[ElementId.VaultUndoCheckoutTop] = "U";
            _idToShortcutKey[ElementId.VaultShowDetailsTop] = "S";
            _idToShortcutKey[ElementId.VaultOption] = "V";
            _idToShortcutKey[ElementId.RefreshRevisionTop] = "R";
            _idToShortcutKey[ElementId.VaultDataMapping] = "MD";
            _idToShortcutKey[ElementId.VaultDataCardTop] = "S";
            _idToShortcutKey[ElementId.VaultPropertyWriteBack] = "D";
            _idToShortcutKey[ElementId.VaultChangeCategoryTop] = "CC";
            _idToShortcutKey[ElementId.VaultChangeStateTop] = "NG";
            _idToShortcutKey[ElementId.VaultGetCheckoutTop] = "TR";
            _idToShortcutKey[ElementId.VaultReviseTop] = "I";
        }

        //caller: this.ctor
        private void DefineRibbons()
        {
            // Tabs are defined before the buttons placed in other tabs, so tab entries come first
            // in _ribbonsWhereVaultTabExists for anything iterating it.
            DefineVaultTabs();
            DefineRibbonButtonsInOtherTabs();
        }

        //caller: this.DefineRibbons
        private void DefineRibbonButtonsInOtherTabs()
        {
            // Assembly
            List<UIElement> assPanelButtons = new List<UIElement>();
            // Uses the NonVaultRibbonTab copy rather than the Vault tab's own button. The same
            // list instance is shared by both Assembly placements below, so adding to it would
            // change both.
            assPanelButtons.Add(_elementsMap[ElementId.VaultPlaceFromVault_NonVaultRibbonTab]);
            _ribbonsWhereVaultTabExists.Add(CreateElementLocationInfo(
                assPanelButtons, @"Assembly/id_TabAssemble/id_PanelA_AssembleComponent/AssemblyPlaceSplit/CCV2PlaceButton"));
            _ribbonsWhereVaultTabExists.Add(CreateElementLocationInfo(
                assPanelButtons, @"Assembly/id_TabTube_Pipe/id_PanelA_TubePipeComponent/AssemblyPlaceSplit/CCV2PlaceButton"));

            // Drawing
            List<UIElement> dwgPanelButtons = new List<UIElement>();
            // One list holds the revision-block button for both the standard and the ESKD annotate
            // tables.
            dwgPanelButtons.Add(_elementsMap[ElementId.VaultRevisionBlock]);
            _ribbonsWhereVaultTabExists.Add(CreateElementLocationInfo(
                dwgPanelButtons, @"Drawing/id_TabAnnotate/id_PanelD_AnnotateTable/DrawingRevisionSplit/DrawingRevisionTableCmd"));
            _ribbonsWhereVaultTabExists.Add(CreateElementLocationInfo(
                dwgPanelButtons, @"Drawing/id_TabAnnotateESKD/id_PanelD_ESKDAnnotateTable/DrawingRevisionSplit/DrawingRevisionTableCmd"));

            // Part
            List<UIElement> piecePanelButtons = new List<UIElement>();
            piecePanelButtons.Add(_elementsMap[ElementId.VaultInsertIFeature]);
            // The only ribbon placement that passes insertBefore as false; every other one takes
            // the default true.
            _ribbonsWhereVaultTabExists.Add(CreateElementLocationInfo(piecePanelButtons, @"Part/id_TabManage/id_PanelP_ToolsInsert/PartiFeatureInsertCmd", false));
        }

        //caller: this.ctor
        private void DefineUIElements()
        {
            // Each entry copies text and icons from the command returned by CmdManager.GetCommand,
            // or from Resource for add-in-only items. Ids must be unique, because Dictionary.Add
            // throws ArgumentException on a repeat. Buttons whose DisplayName is AlternativeName
            // often take TooltipTitle from Name.
            ElementId id = ElementId.None;

            Impl cmd = CmdManager.GetCommand(Id.HelpCmd);
            id = ElementId.VaultHelp;
            // A plain UIElement with no icons or shortcut; it is used only as the help-menu entry.
            _elementsMap.Add(id, new UIElement(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
            });

            cmd = CmdManager.GetCommand(Id.LaunchVaultExplorerCmd);
            id = ElementId.VaultLaunchVaultExplorer;
            // Shown in the access panel and the app menu; its icons are also reused for the Vault
            // server submenu in DefineAppMenus.
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                TooltipTitle = cmd.Name,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.LoginCmd);
            id = ElementId.LoginCmdIntName;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.LogoutCmd);
            id = ElementId.LogoutCmdIntName;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.FileOpenCmd);
            id = ElementId.VaultOpenFromVault;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });

            // Built entirely from Resource, so cmd is not reassigned and still holds FileOpenCmd
            // for the variant below.
            id = ElementId.VaultInsertIFeature;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = Resource.CmdInsertiFeatureName,
                Description = Resource.CmdInsertiFeatureTooltip,
                DetailedDescription = Resource.CmdInsertiFeatureTooltipEx,
                SmallIcon = Resource.iFeature16,
                LargeIcon = Resource.iFeature32,
                Orientation = Orientation.Horizontal,
                Size = Size.Standard,
                ShortcutKey = GetShortcutKey(id)
            });

            id = ElementId.VaultOpenFromVault_AppMenu;
            // The source VaultOpenFromVault is already in the map above, as CreateUIElementVariant
            // requires. cmd is still FileOpenCmd, so this app-menu copy shows the command's Name,
            // while the ribbon button shows AlternativeName.
            UIElement element = CreateUIElementVariant(ElementId.VaultOpenFromVault, id);
            if (element != null)
            {
                element.DisplayName = cmd.Name;
                // The variant is wrapped once more, in a new UIElement with the same id, before
                // being stored.
                _elementsMap.Add(id, new UIElement(id, element));
            }

            cmd = CmdManager.GetCommand(Id.FilePlaceCmd);
            id = ElementId.VaultPlaceFromVault;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                TooltipTitle = cmd.Name,
                ShortcutKey = GetShortcutKey(id)
            });

            id = ElementId.VaultPlaceFromVault_NonVaultRibbonTab;
            // cmd is FilePlaceCmd here, so this copy, placed in Inventor's Assembly tabs, gets
            // Name where the Vault-tab button has AlternativeName.
            element = CreateUIElementVariant(ElementId.VaultPlaceFromVault, id);
            if (element != null)
            {
                element.DisplayName = cmd.Name;
                _elementsMap.Add(id, new UIElement(id, element));
            }

            cmd = CmdManager.GetCommand(Id.PropertyWriteBackCmd);
            id = ElementId.VaultPropertyWriteBack;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                TooltipTitle = cmd.Name,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.ChangeCategoryCmd);
            id = ElementId.VaultChangeCategoryTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                TooltipTitle = cmd.Name,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.ChangeStateCmd);
            id = ElementId.VaultChangeStateTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                TooltipTitle = cmd.Name,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.GetCheckoutCmd);
            id = ElementId.VaultGetCheckoutTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                TooltipTitle = cmd.Name,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.ReviseCmd);
            id = ElementId.VaultReviseTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.GetLatestCmd);
            // Kept so that RefreshRevisionTop below can reuse Get Latest's text after cmd has been
            // reassigned several times.
            Impl getLatestCmd = cmd;
            id = ElementId.VaultGetLatest;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.CheckInCmd);
            id = ElementId.VaultCheckinTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.CheckoutCmd);
            id = ElementId.VaultCheckoutTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.UndoCheckoutCmd);
            id = ElementId.VaultUndoCheckoutTop;
            // Undo checkout, show details and options set Size.Standard explicitly. Get Latest,
            // check-in and check-out in the same panel leave it unset.
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                Size = Size.Standard,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.GetFileDetailsCmd);
            id = ElementId.VaultShowDetailsTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                Size = Size.Standard,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.OptionCmd);
            id = ElementId.VaultOption;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                Size = Size.Standard,
                ShortcutKey = GetShortcutKey(id)
            });

            // Combines Get Latest's name and tooltips with RefreshSystemProperty's icons. It takes
            // Get Latest's slot in the upgrade status panel.
            Impl cmd2 = CmdManager.GetCommand(Id.RefreshSystemProperty);
            id = ElementId.RefreshRevisionTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = getLatestCmd.AlternativeName,
                Description = getLatestCmd.Tooltip,
                DetailedDescription = getLatestCmd.TooltipEx,
                SmallIcon = cmd2.SmallIcon,
                LargeIcon = cmd2.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.DataMapping);
            id = ElementId.VaultDataMapping;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                TooltipTitle = cmd.Name,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.DataCard);
            id = ElementId.VaultDataCardTop;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                Orientation = Orientation.Horizontal,
                Size = Size.Standard,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.RevisionBlockCommand);
            id = ElementId.VaultRevisionBlock;
            // The only element given a TooltipIcon. No shortcut is defined for VaultRevisionBlock,
            // so ShortcutKey is null.
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                Orientation = Orientation.Horizontal,
                Size = Size.Standard,
                TooltipIcon = cmd.TooltipIcon,
                ShortcutKey = GetShortcutKey(ElementId.VaultRevisionBlock)
            });

            cmd = CmdManager.GetCommand(Id.ChangeLocationCommand);
            id = ElementId.VaultMapFolders;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.AlternativeName,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                Orientation = Orientation.Horizontal,
                Size = Size.Standard,
                ShortcutKey = GetShortcutKey(id)
            });

            cmd = CmdManager.GetCommand(Id.GotoWorkspaceCmd);
            id = ElementId.VaultGotoWorkspace;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                Orientation = Orientation.Horizontal,
                Size = Size.Standard,
                ShortcutKey = GetShortcutKey(id)
            });

            // The content-center login and logout and connection options are plain UIElements from
            // Resource. They appear only in the Vault server app menu.
            id = ElementId.ContentLoginCmdIntName;
            _elementsMap.Add(id, new UIElement(id)
            {
                DisplayName = Resource.CmdContentCenterLoginName,
                Description = Resource.CmdContentCenterLoginTooltip,
                SmallIcon = Resource.ContentLogIn16,
                LargeIcon = Resource.ContentLogIn32,
                ShortcutKey = GetShortcutKey(id)
            });

            id = ElementId.ContentLogoutCmdIntName;
            _elementsMap.Add(id, new UIElement(id)
            {
                DisplayName = Resource.CmdContentCenterLogoutName,
                Description = Resource.CmdContentCenterLogoutTooltip,
                SmallIcon = Resource.ContentLogOut16,
                LargeIcon = Resource.ContentLogOut32,
                ShortcutKey = GetShortcutKey(id)
            });

            id = ElementId.StatusCmdIntName;
            // Built from Resource; used both in the access panel's slide-out and in the Vault
            // server app menu.
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = Resource.CmdConnectionStatusName,
                Description = Resource.CmdConnectionStatusTooltip,
                DetailedDescription = Resource.CmdConnectionStatusTooltipEx,
                SmallIcon = Resource.ConnectionStatus16,
                LargeIcon = Resource.ConnectionStatus32,
                ShortcutKey = GetShortcutKey(id),
                Size = Size.Standard,
                Orientation = Orientation.Horizontal
            });

            id = ElementId.ConnOptionsCmdIntName;
            _elementsMap.Add(id, new UIElement(id)
            {
                DisplayName = Resource.CmdConnectionOptionsName,
                Description = Resource.CmdConnectionOptionsTooltip,
                SmallIcon = Resource.ConnectionOptions16,
                LargeIcon = Resource.ConnectionOptions32,
                ShortcutKey = GetShortcutKey(id)
            });

            // Appears only in the Vault server app menu.
            cmd = CmdManager.GetCommand(Id.AddProject);
            id = ElementId.VaultAddProject;
            _elementsMap.Add(id, new RibbonButton(id)
            {
                DisplayName = cmd.Name,
                Description = cmd.Tooltip,
                DetailedDescription = cmd.TooltipEx,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(id)
            });
        }

        //caller: this.DefineUIElements
        private UIElement CreateUIElementVariant(ElementId srcelementId, ElementId elementId)
        {
            // The indexer throws if srcelementId has not been added yet; the null check only
            // catches a null value stored under it. The copy is returned without being added to
            // _elementsMap, so the caller stores it.
            UIElement orgElement = _elementsMap[srcelementId];
            if (orgElement == null)
                return null;

            UIElement element = new UIElement(elementId, orgElement);
            HashSet<ElementId> ids;

            // The set is created on first use. Being a HashSet, it registers a repeated source and
            // variant pair only once.
            if (!_idToVariants.TryGetValue(srcelementId, out ids))
            {
                ids = new HashSet<ElementId>();
                _idToVariants[srcelementId] = ids;
            }

            ids.Add(elementId);
            return element;
        }

        public IEnumerable<KeyValuePair<ElementId, HashSet<ElementId>>> GetUIElementVariants()
        {
            // Returns the live dictionary. After construction it holds two sources,
            // VaultOpenFromVault and VaultPlaceFromVault, each with one variant.
            return _idToVariants;
        }

        //caller: this.DefineRibbons
        private void DefineVaultTabs()
        {
            // A single access panel instance goes into both tabs.
            RibbonPanel accessPanel = CreateAccessPanel();

            #region Vault tab
            ElementId id = ElementId.id_TabVault;
            RibbonTab vaultTab = new RibbonTab(id)
            {
                DisplayName = Resource.RibbonVaultTabName,
                ShortcutKey = GetShortcutKey(id)
            };
            // Both tabs start hidden and share a display name; nothing in this class makes either
            // visible.
            vaultTab.Visible = false;

            vaultTab.Add(accessPanel);
            vaultTab.Add(CreateFileStatusPanel());
            #endregion
            #region Vault Upgrade tab
            ElementId id2 = ElementId.id_TabVault_Upgrade;
            RibbonTab vaultUpgradeTab = new RibbonTab(id2)
            {
                DisplayName = Resource.RibbonVaultTabName,
                ShortcutKey = GetShortcutKey(id2)
            };
            vaultUpgradeTab.Visible = false;

            vaultUpgradeTab.Add(accessPanel);
            // The upgrade tab swaps in the alternate status panel and adds the control panel,
            // which the plain tab lacks.
            vaultUpgradeTab.Add(CreateFileStatusPayForPanel());
            vaultUpgradeTab.Add(CreateVaultControlPanel());
            #endregion

            // This one list, holding both tabs, is attached to every document-type path below.
            List<UIElement> elements = new List<UIElement>();
            elements.Add(vaultTab);
            elements.Add(vaultUpgradeTab);

            _ribbonsWhereVaultTabExists.Add(
                CreateElementLocationInfo(elements, @"ZeroDoc/id_AddInsTab"));
            _ribbonsWhereVaultTabExists.Add(
                CreateElementLocationInfo(elements, @"Part/id_AddInsTab"));
            _ribbonsWhereVaultTabExists.Add(
                CreateElementLocationInfo(elements, @"Assembly/id_AddInsTab"));
            // Drawing and UnknownDocument anchor on id_GetStarted; the other document types anchor
            // on id_AddInsTab.
            _ribbonsWhereVaultTabExists.Add(
                CreateElementLocationInfo(elements, @"Drawing/id_GetStarted"));
            _ribbonsWhereVaultTabExists.Add(
                CreateElementLocationInfo(elements, @"Presentation/id_AddInsTab"));
            _ribbonsWhereVaultTabExists.Add(
                CreateElementLocationInfo(elements, @"iFeatures/id_AddInsTab"));
            _ribbonsWhereVaultTabExists.Add(
                CreateElementLocationInfo(elements, @"UnknownDocument/id_GetStarted"));
        }

        //caller: this.DefineVaultTabs
        //        this.DefineRibbonButtonsInOtherTabs
        private Tuple<ElementLocation, List<UIElement>> CreateElementLocationInfo(List<UIElement> elements, string path,
            bool insertBefore = true)
        {
            // Wraps a list of elements with its path and insert flag, without checking the path.
            // The overload below does the same for a single element.
            ElementLocation location = new ElementLocation(path, insertBefore);
            return new Tuple<ElementLocation, List<UIElement>>(location, elements);
        }

        //caller: this.DefineAppMenus
        //        this.DefineHelpMenus
        private Tuple<ElementLocation, UIElement> CreateElementLocationInfo(UIElement element, string path,
            bool insertBefore = true)
        {
            // Single-element form, used for help and app-menu entries.
            ElementLocation location = new ElementLocation(path, insertBefore);
            return new Tuple<ElementLocation, UIElement>(location, element);
        }

        //caller: this.DefineVaultTabs
        private RibbonPanel CreateVaultControlPanel()
        {
            #region Vault control panel
            ElementId id = ElementId.id_PanelZ_VaultControl;
            RibbonPanel vaultControlPanel = new RibbonPanel(id)
            {
                DisplayName = Resource.RibbonControlPanelFileName,
                ShortcutKey = GetShortcutKey(id)
            };

            // Elements are the shared instances from _elementsMap, so one object, such as
            // VaultCheckinTop, can sit in several panels and the app menu at once.
            vaultControlPanel.Add(_elementsMap[ElementId.VaultPropertyWriteBack]);
            vaultControlPanel.Add(UIElement.Separator);
            vaultControlPanel.Add(_elementsMap[ElementId.VaultChangeCategoryTop]);
            vaultControlPanel.Add(_elementsMap[ElementId.VaultChangeStateTop]);
            vaultControlPanel.Add(_elementsMap[ElementId.VaultGetCheckoutTop]);
            vaultControlPanel.Add(_elementsMap[ElementId.VaultReviseTop]);
            #endregion

            return vaultControlPanel;
        }

        //caller: this.DefineVaultTabs
        private RibbonPanel CreateFileStatusPanel()
        {
            #region File status panel
            ElementId id = ElementId.id_PanelZ_VaultStatus;
            RibbonPanel fileStatusPanel = new RibbonPanel(id)
            {
                DisplayName = Resource.RibbonFileStatusPanelName,
                ShortcutKey = GetShortcutKey(id)
            };

            // Plain Vault tab layout: Get Latest, separator, then check-in, check-out, undo,
            // details and options.
            fileStatusPanel.Add(_elementsMap[ElementId.VaultGetLatest]);
            fileStatusPanel.Add(UIElement.Separator);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultCheckinTop]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultCheckoutTop]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultUndoCheckoutTop]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultShowDetailsTop]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultOption]);
            #endregion

            return fileStatusPanel;
        }

        //caller: this.DefineVaultTabs
        private RibbonPanel CreateFileStatusPayForPanel()
        {
            #region File status panel
            ElementId id = ElementId.id_PanelZ_VaultStatusUpgrade;
            RibbonPanel fileStatusPanel = new RibbonPanel(id)
            {
                DisplayName = Resource.RibbonFileStatusPanelName,
                ShortcutKey = GetShortcutKey(id)
            };

            // Upgrade layout: RefreshRevisionTop replaces Get Latest, data mapping and data card
            // are added, and show details is dropped. The panel keeps the same display name under
            // a different id.
            fileStatusPanel.Add(_elementsMap[ElementId.RefreshRevisionTop]);
            fileStatusPanel.Add(UIElement.Separator);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultCheckinTop]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultCheckoutTop]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultDataMapping]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultUndoCheckoutTop]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultDataCardTop]);
            fileStatusPanel.Add(_elementsMap[ElementId.VaultOption]);
            #endregion

            return fileStatusPanel;
        }

        //caller: this.DefineVaultTabs
        private RibbonPanel CreateAccessPanel()
        {
            #region Access panel
            // The panel id doubles as the shortcut lookup key.
            RibbonPanel accessPanel = new RibbonPanel(ElementId.id_PanelZ_VaultAccess)
            {
                DisplayName = Resource.RibbonAccessPanelFileName,
                ShortcutKey = GetShortcutKey(ElementId.id_PanelZ_VaultAccess)
            };
            accessPanel.Add(_elementsMap[ElementId.VaultLaunchVaultExplorer]);
            accessPanel.Add(UIElement.Separator);
            accessPanel.Add(_elementsMap[ElementId.LoginCmdIntName]);
            accessPanel.Add(_elementsMap[ElementId.LogoutCmdIntName]);
            accessPanel.Add(_elementsMap[ElementId.VaultOpenFromVault]);
            accessPanel.Add(_elementsMap[ElementId.VaultPlaceFromVault]);

            // These three commands are added to the slide-out, not directly to the panel.
            RibbonSlideOutControls slideOutControls = new RibbonSlideOutControls(ElementId.id_SlideOutControl);
            slideOutControls.Add(_elementsMap[ElementId.StatusCmdIntName]);
            slideOutControls.Add(_elementsMap[ElementId.VaultMapFolders]);
            slideOutControls.Add(_elementsMap[ElementId.VaultGotoWorkspace]);

            accessPanel.Add(slideOutControls);
            #endregion

            return accessPanel;
        }

        public virtual void Build()
        {
            // Runs the hooks in a fixed order: help menus, ribbon, app menus. The base help and
            // ribbon hooks do nothing.
            BuildHelpMenus();
            BuildRibbon();
            BuildAppMenus();
        }

        protected virtual void BuildHelpMenus()
        {
        }

        protected virtual void BuildRibbon()
        {
        }

        protected virtual void BuildAppMenus()
        {
            throw new System.Exception("The method or operation is not implemented.");
        }

        protected bool InitialEnabled(ElementId id)
        {
            // True only for VaultServer; for example, LoginCmdIntName yields false.
            return id == ElementId.VaultServer;
        }

        //caller: this.ctor
        private void DefineAppMenus()
        {
            #region Upper Application menu
            Impl cmd = CmdManager.GetCommand(Id.FileOpenCmd);
            // Uses the app-menu copy of Open from Vault, anchored on CCV2OpenButton under
            // AppFileOpenCmd with insertBefore false.
            _appMenus.Add(CreateElementLocationInfo(
                _elementsMap[ElementId.VaultOpenFromVault_AppMenu],
                @"AppFileOpenCmd/CCV2OpenButton",
                false));


            cmd = CmdManager.GetCommand(Id.LaunchVaultExplorerCmd);
            // The submenu borrows Launch Explorer's icons, with text taken from Resource.
            UIElementContainer vaultServerMenu = new UIElementContainer(ElementId.VaultServer)
            {
                DisplayName = Resource.AppMenuVaultServer,
                Description = Resource.AppMenuVaultServer,
                SmallIcon = cmd.SmallIcon,
                LargeIcon = cmd.BigIcon,
                ShortcutKey = GetShortcutKey(ElementId.VaultServer)
            };

            // Added before its children are filled in. The list holds a reference to the
            // container, so the Add calls below still show up through AppMenuItems.
            _appMenus.Add(CreateElementLocationInfo(
                vaultServerMenu,
                @"AppiPropertiesWrapperCmd",
                true));

            // Children in order: Vault and content-center login and logout, status and options, a
            // separator, check-in, check-out, undo and add project, another separator, then Launch
            // Explorer.
            vaultServerMenu.Add(_elementsMap[ElementId.LoginCmdIntName]);
            vaultServerMenu.Add(_elementsMap[ElementId.LogoutCmdIntName]);
            vaultServerMenu.Add(_elementsMap[ElementId.ContentLoginCmdIntName]);
            vaultServerMenu.Add(_elementsMap[ElementId.ContentLogoutCmdIntName]);
            vaultServerMenu.Add(_elementsMap[ElementId.StatusCmdIntName]);
            vaultServerMenu.Add(_elementsMap[ElementId.ConnOptionsCmdIntName]);
            vaultServerMenu.Add(UIElement.Separator);
            vaultServerMenu.Add(_elementsMap[ElementId.VaultCheckinTop]);
            vaultServerMenu.Add(_elementsMap[ElementId.VaultCheckoutTop]);
            vaultServerMenu.Add(_elementsMap[ElementId.VaultUndoCheckoutTop]);
            vaultServerMenu.Add(_elementsMap[ElementId.VaultAddProject]);
            vaultServerMenu.Add(UIElement.Separator);
            vaultServerMenu.Add(_elementsMap[ElementId.VaultLaunchVaultExplorer]);
            #endregion
        }

        //caller: this.ctor
        private void DefineHelpMenus()
        {
            #region Help menu
            // The only help entry, anchored on AppMenuHelpTopicsCmd with insertBefore false.
            _helpMenus.Add(CreateElementLocationInfo(
                _elementsMap[ElementId.VaultHelp],
                @"AppMenuHelpTopicsCmd",
                false));
            #endregion
        }

        protected IEnumerable<Tuple<ElementLocation, UIElement>> AppMenuItems
        {
            // Exposes the live list filled by DefineAppMenus, not a copy.
            get { return _appMenus; }
        }

        protected IEnumerable<Tuple<ElementLocation, UIElement>> HelpMenuItems
        {
            get
            {
                // Exposes the live list filled by DefineHelpMenus.
                return _helpMenus;
            }
        }

        protected IEnumerable<Tuple<ElementLocation, List<UIElement>>> RibbonsWhereVaultTabExists
        {
            // Exposes the live list with tab placements first, then the button placements from
            // DefineRibbonButtonsInOtherTabs.
            get { return _ribbonsWhereVaultTabExists; }
        }

        //caller: this.DefineUIElements
        public string GetShortcutKey(ElementId id)
        {
            // TryGetValue sets the out value to null on a miss, so this empty-string start never
            // survives. For example, VaultAddProject has no entry and returns null.
            string ret = string.Empty;
            _idToShortcutKey.TryGetValue(id, out ret);
            return ret;
        }
    }
}
