/*
 * Builds the Inventor user interface for the add-in from element descriptions: application menu
 * items, ribbon tabs, panels and buttons, and help menu entries. Each build method walks a list of
 * (location, element) pairs and resolves the location path against Inventor's command control
 * collections. It then hands each element to GetOrCreateButtonDefintion, which reuses a button
 * definition registered under the element's id string or creates one under _clientId. Tabs created
 * by BuildRibbon are cached per element id in _vaultRibbonTabs, and
 * GetRibbonTabsToBeSetAsInvisible reads that cache, so BuildRibbon must run before it. Failures
 * while placing controls or setting key tips are caught and either written to debug output or
 * ignored.
 */
using Connectivity.InventorAddin.EdmAddin.UI;
using Inventor;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Linq;
using stdole;

namespace Connectivity.InventorAddin.EdmAddin
{
    /// <summary>
    /// Inventor-specific builder that overrides the app menu, ribbon and help menu build steps and
    /// keeps the Inventor application and client id used for every definition it registers.
    /// </summary>
    public class InventorUIInfo : UIInfo
    {
        /// <summary>
        /// Client id passed to every button definition, ribbon tab and ribbon panel this class
        /// creates.
        /// </summary>
        private string _clientId = null;
        private Inventor.Application _inventorApp = null;
        private System.Collections.Generic.Dictionary<string, Inventor.RibbonPanel> _ribbonPanels = new System.Collections.Generic.Dictionary<string, Inventor.RibbonPanel>();
        /// <summary>
        /// Created Inventor tabs per element id. An entry is appended for each ribbon a tab is
        /// built into and on each BuildRibbon run, and the entry is null when RibbonTabs.Add
        /// returned null.
        /// </summary>
        private System.Collections.Generic.Dictionary<UI.ElementId, List<Inventor.RibbonTab>> _vaultRibbonTabs = new System.Collections.Generic.Dictionary<UI.ElementId, List<Inventor.RibbonTab>>();

        public InventorUIInfo(Inventor.Application inventorApp, string clientId)
        {
            _inventorApp = inventorApp;
            _clientId = clientId;
        }

        protected override void BuildAppMenus()
        {
            Inventor.UserInterfaceManager uiManager = _inventorApp.UserInterfaceManager;
            CommandControls fileBrowserControls = uiManager.FileBrowserControls;

            // Iterates a copy of AppMenuItems, so the loop does not depend on that collection
            // staying unchanged while controls are added.
            var itemsToAdd = new List<System.Tuple<ElementLocation, UIElement>>(AppMenuItems);
            foreach (var i in itemsToAdd)
            {
                if (i == null)
                    continue;

                ElementLocation elemLocation = i.Item1;
                UIElement element = i.Item2;
                // A container becomes a popup whose children are then added beneath it; anything
                // else is a single button or separator.
                if (element is UIElementContainer)
                    BuildAppMenuItemContainer(fileBrowserControls, element as UIElementContainer, elemLocation);
                else
                    BuildAppMenuItem(fileBrowserControls, element, elemLocation);
            }
        }

        private static stdole.IPictureDisp IconToPicture(System.Drawing.Icon icon)
        {
            return Support.IconToIPicture(icon);
        }

        /// <summary>
        /// Returns null for excluded ids, so callers skip those elements. A definition already
        /// registered under IdInString is returned unchanged, which lets repeated builds and
        /// RebuildRibbon reuse it. Enabled and the tooltip are only set when the definition is
        /// first created.
        /// </summary>
        private ButtonDefinition GetOrCreateButtonDefintion(UIElement element)
        {
            if (IsExcludedElement(element.Id))
                return null;

            ControlDefinitions controlDefs = _inventorApp.CommandManager.ControlDefinitions;
            Inventor.ButtonDefinition btnDef = GetButtonDefinition(controlDefs, element.IdInString);
            if (btnDef != null)
                return btnDef;

            // AddButtonDefinition takes IPictureDisp images, so both icons are converted before
            // creation.
            stdole.IPictureDisp iconSmall = IconToPicture(element.SmallIcon);
            stdole.IPictureDisp iconLarge = IconToPicture(element.LargeIcon);

            btnDef = controlDefs.AddButtonDefinition(element.DisplayName,
                                                        element.IdInString,
                                                        CommandTypesEnum.kQueryOnlyCmdType,
                                                        _clientId,
                                                        element.Description,
                                                        "",
                                                        iconSmall,
                                                        iconLarge,
                                                        ButtonDisplayEnum.kDisplayTextInLearningMode);

            if (btnDef != null)
            {
                btnDef.Enabled = InitialEnabled(element.Id);
                btnDef.ProgressiveToolTip.Title = element.TooltipTitle;
                btnDef.ProgressiveToolTip.Description = element.Description;
                btnDef.ProgressiveToolTip.IsProgressive = true;
                btnDef.ProgressiveToolTip.ExpandedDescription = element.DetailedDescription ?? string.Empty;
                if (element.TooltipIcon != null)
                    btnDef.ProgressiveToolTip.Image = IconToPicture(element.TooltipIcon);
            }

            return btnDef;
        }

        /// <summary>
        /// Looks up a control definition by internal name. Any exception from the lookup, or a
        /// definition that is not a ButtonDefinition, yields null, which makes the caller create a
        /// new one.
        /// </summary>
        private Inventor.ButtonDefinition GetButtonDefinition(Inventor.ControlDefinitions controlDefinitions, string id)
        {
            Inventor.ButtonDefinition btnDef = null;
            try
            {
                btnDef = controlDefinitions[id] as Inventor.ButtonDefinition;
            }
            catch (Exception)
            {
            }
            return btnDef;
        }

        /// <summary>
        /// Places one element in parentControls. With ElementLocation.Ignore the control is
        /// appended with no target name; otherwise the location path picks the nested collection
        /// and the sibling control it is inserted before or after. Returns null when no button
        /// definition exists, for example when the id is excluded.
        /// </summary>
        private CommandControl BuildAppMenuItem(CommandControls parentControls, UIElement element, ElementLocation elementLocation)
        {
            // Locate target container control
            string controlInternalName = null;
            CommandControls targetCommandControls = null;
            if (elementLocation == ElementLocation.Ignore)
                targetCommandControls = parentControls;
            else
            {
                System.Tuple<string, CommandControls> result = LocateTargetContainerControl(parentControls, elementLocation);
                controlInternalName = result.Item1;
                targetCommandControls = result.Item2;
            }

            // Runs before the separator check, so a separator whose id is excluded is not added at
            // all.
            ButtonDefinition btnDef = GetOrCreateButtonDefintion(element);
            if (btnDef != null)
            {
                CommandControl cmdControl = null;
                // A container gets a popup with an empty ObjectCollection that
                // BuildAppMenuItemContainer fills through ChildControls. The separator test below
                // compares references, because UIElement does not overload ==, so only the shared
                // UIElement.Separator instance becomes a separator.
                if (element is UIElementContainer)
                {
                    TransientObjects tObjects = _inventorApp.TransientObjects;
                    ObjectCollection objCol = tObjects.CreateObjectCollection();
                    cmdControl = targetCommandControls.AddPopup(btnDef, objCol, true, true, controlInternalName, elementLocation.InsertBefore);
                }
                else
                    if (element == UIElement.Separator)
                        cmdControl = targetCommandControls.AddSeparator(controlInternalName, true);
                    else
                        cmdControl = targetCommandControls.AddButton(btnDef,
                                                                        true,
                                                                        true,
                                                                        controlInternalName,
                                                                        elementLocation.InsertBefore);

                if (cmdControl != null)
                {
                    // An exception while assigning the KeyTip is ignored, and the control stays in
                    // place.
                    try
                    {
                        cmdControl.KeyTip = (element.ShortcutKey);
                    }
                    catch (Exception)
                    {
                        
                    }
                }
                return cmdControl;
            }

            return null;
        }

        /// <summary>
        /// Builds the container's own popup first, then appends each child into that popup's
        /// ChildControls in Items order with no target position. Children go through
        /// BuildAppMenuItem, so a nested container gets only an empty popup and not its own
        /// children.
        /// </summary>
        private CommandControl BuildAppMenuItemContainer(CommandControls parentControls, UIElementContainer elementContainer, ElementLocation elementContainerLocation)
        {
            CommandControl vaultTopLevelMenu = BuildAppMenuItem(parentControls, elementContainer, elementContainerLocation);
            if (vaultTopLevelMenu == null)
                return null;
            foreach (var uiElem in elementContainer.Items)
                BuildAppMenuItem(vaultTopLevelMenu.ChildControls, uiElem, ElementLocation.Ignore);
            return vaultTopLevelMenu;
        }

        /// <summary>
        /// Every token but the last names a control whose ChildControls becomes the next
        /// collection, and the last token is returned as the target control name. For 'A/B/C' the
        /// walk goes into A and then B and returns ('C', B's child controls). A single token 'A'
        /// returns ('A', parentControls). If a container is null the walk stops and the last
        /// collection reached is used.
        /// </summary>
        private Tuple<string, CommandControls> LocateTargetContainerControl(CommandControls parentControls, ElementLocation targetControlPath)
        {
            CommandControls containerControls = parentControls;

            IList<string> tokenizedPath = targetControlPath.TokenizedPath;
            string controlInternalName;
            if (tokenizedPath.Count > 1)
            {
                for (int count = 0; count < tokenizedPath.Count - 1; count++)
                {
                    CommandControl parentControl = containerControls[tokenizedPath[count]];
                    if (parentControl == null)
                    {
                        System.Diagnostics.Debug.WriteLine("Container control not found: " + tokenizedPath[count]);
                        break;
                    }
                    containerControls = parentControl.ChildControls;
                }
            }

            controlInternalName = tokenizedPath[tokenizedPath.Count - 1];

            return new Tuple<string, CommandControls>(controlInternalName, containerControls);
        }

        /// <summary>
        /// Public entry that re-runs BuildRibbon, called from UIHelper.OnResetRibbonInterface.
        /// Button definitions from the earlier build are reused.
        /// </summary>
        public void RebuildRibbon()
        {
            BuildRibbon();
        }

        /// <summary>
        /// For each (location, elements) entry, token 0 of the location names the Inventor ribbon,
        /// token 1 a tab and token 2 a panel. Tab elements are created as new tabs positioned
        /// relative to tab token 1 and then cached. Any other element becomes a button inside that
        /// existing tab and panel.
        /// </summary>
        protected override void BuildRibbon()
        {
            Inventor.UserInterfaceManager uiManager = _inventorApp.UserInterfaceManager;

            //Add the UI to each ribbon specified
            foreach (var vaultTabInRibbon in RibbonsWhereVaultTabExists)
            {
                ElementLocation rootPosition = vaultTabInRibbon.Item1;
                var ribbonPath = rootPosition.TokenizedPath;
                string ribbonId = ribbonPath[0];
                Inventor.Ribbon ribbon = uiManager.Ribbons[ribbonId];

                // Excluded ribbons, which UIHelper.Init sets for LT, are skipped entirely.
                if (IsExcludedRibbon(ribbon.InternalName))
                    continue;

                var elements = new List<UIElement>(vaultTabInRibbon.Item2);

                foreach (var element in elements)
                {
                    if (element == null)
                        continue;

                    if (element is UI.RibbonTab)
                    {
                        var ribbonTab = element as UI.RibbonTab;

                        // if the createdRibbonTab is not created, it will represented by null in the CreatWhileNeeded map.
                        var createdRibbonTab = BuildRibbonTabAndContents(ribbon, ribbonPath[1], ribbonTab);

                        // Cache created RibbonTab
                        CacheCreatedRibbonTab(ribbonTab.Id, createdRibbonTab);
                    }
                    else
                        BuildRibbonButton(ribbon, element, ribbonPath, rootPosition.InsertBefore);
                }
            }
        }

        /// <summary>
        /// Appends to the list for elementId and creates the list on first use. The list is never
        /// cleared here, so each build adds another entry.
        /// </summary>
        private void CacheCreatedRibbonTab(UI.ElementId elementId, Inventor.RibbonTab ribbonTab)
        {
            List<Inventor.RibbonTab> ribbonTabs;
            _vaultRibbonTabs.TryGetValue(elementId, out ribbonTabs);
            if (ribbonTabs == null)
            {
                ribbonTabs = new List<Inventor.RibbonTab>();
                _vaultRibbonTabs[elementId] = ribbonTabs;
            }

            ribbonTabs.Add(ribbonTab);
        }


        /// <summary>
        /// Adds a button to the existing tab ribbonPath[1] and panel ribbonPath[2], and returns
        /// silently if either is missing. Path length chooses the position. 'R/T/P' appends to the
        /// panel's CommandControls. 'R/T/P/C' finds control C and either appends into C's children
        /// or places the button after C. 'R/T/P/C/D' places it before or after D inside C's
        /// children, according to insertBefore.
        /// </summary>
        private void BuildRibbonButton(Inventor.Ribbon ribbon, UIElement element, ReadOnlyCollection<string> ribbonPath, bool insertBefore)
        {
            // Item1 - Ribbon
            // Item2 - Tab Name
            // Item3 - panel name
            Inventor.RibbonTab ribbonTab = ribbon.RibbonTabs[ribbonPath[1]];
            if (ribbonTab == null)
                return;

            //but check if the ribbonpanel does (using the Ribbon variable passed in)
            Inventor.RibbonPanel ribbonPanel = ribbonTab.RibbonPanels[ribbonPath[2]];
            if (ribbonPanel == null)
                return;

            ButtonDefinition btnDef = GetOrCreateButtonDefintion(element);
            if (btnDef == null)
                return;

            // Elements that are not RibbonButtons are added with large icons; a RibbonButton is
            // large only when its Size is Large.
            var buttonElement = element as UI.RibbonButton;
            CommandControl commandControl = null;
            if (ribbonPath.Count >= 4)
            {
                try
                {
                    CommandControls indexableCommandControls = null;

                    // if path[3] points to a RibbonPanelControl (a panel control inside a ribbon panel).
                    CommandControl targetCommandControlPointedByPath3 = null;

                    // if path[3] points to a CommandControl, firstly search the CommandControls of the RibbonPanel.
                    indexableCommandControls = ribbonPanel.CommandControls;
                    targetCommandControlPointedByPath3 = FindCommandControl(indexableCommandControls, ribbonPath[3]);

                    // if not found in the CommandControls of the RibbonPanel, search again in the RibbonPanel SlideOutControls.
                    if (targetCommandControlPointedByPath3 == null)
                    {
                        // The slide-out is searched only when the visible panel controls have no
                        // match, so a name present in both resolves to the visible control.
                        indexableCommandControls = ribbonPanel.SlideoutControls;
                        targetCommandControlPointedByPath3 = FindCommandControl(indexableCommandControls, ribbonPath[3]);
                    }

                    // if path has been found, insert the custom command relative to it. 
                    if (targetCommandControlPointedByPath3 != null)
                    {
                        if (ribbonPath.Count == 4)
                        {
                            // but if targetCommandControlPointedByPath3 points to a PanelControl, insert to its ChildControls. 
                            if (targetCommandControlPointedByPath3.ChildControls != null)
                            {
                                commandControl = targetCommandControlPointedByPath3.ChildControls.AddButton(btnDef,
                                                                                                            buttonElement != null ? buttonElement.Size == UI.Size.Large : true,
                                                                                                            true,
                                                                                                            "",
                                                                                                            false);
                            }
                            else //add the button to the panel page based on path[3]
                            {
                                commandControl = indexableCommandControls.AddButton(btnDef,
                                                                                    buttonElement != null ? buttonElement.Size == UI.Size.Large : true,
                                                                                    true,
                                                                                    ribbonPath[3],
                                                                                    false);
                            }
                        }
                        else
                            commandControl = targetCommandControlPointedByPath3.ChildControls.AddButton(btnDef,
                                                                                                        buttonElement != null ? buttonElement.Size == UI.Size.Large : true,
                                                                                                        true,
                                                                                                        ribbonPath[4],
                                                                                                        insertBefore);
                    }
                    else
                        System.Diagnostics.Debug.WriteLine("COMMANDS FOR PANEL " + ribbonPath[3] + " COULD NOT BE FOUND; check UI for Vault");
                }
                catch (Exception)
                {
                    // Any exception while resolving or inserting is only logged with the full
                    // path; commandControl stays null, so no key tip is set.
                    System.Diagnostics.Debug.WriteLine("Adding item to ribbon panel failed. The path is " + string.Join(@"\", ribbonPath.ToArray()));
                }
            }
            else //insert the button at the top
            {
                commandControl = ribbonPanel.CommandControls.AddButton(btnDef,
                                                                        buttonElement != null ? buttonElement.Size == UI.Size.Large : true,
                                                                        true,
                                                                        "",
                                                                        false);
            }

            // The key tip is applied only for a RibbonButton with a non-empty ShortcutKey whose
            // control was actually added.
            if (commandControl != null && buttonElement != null && !string.IsNullOrEmpty(buttonElement.ShortcutKey))
                commandControl.KeyTip = buttonElement.ShortcutKey;
        }

        /// <summary>
        /// Linear search by InternalName over the collection's enumerator; returns the first match
        /// or null.
        /// </summary>
        private Inventor.CommandControl FindCommandControl(CommandControls commandControls, string cmdInternalname)
        {
            System.Collections.IEnumerator enumerator = commandControls.GetEnumerator();
            while (enumerator.MoveNext())
            {
                //if the control's internal name matches the element name on path[3], return it
                CommandControl cmdCtrl = enumerator.Current as CommandControl;
                if (cmdCtrl.InternalName == cmdInternalname)
                    return cmdCtrl;
            }
            return null;
        }

        /// <summary>
        /// Creates a non-contextual tab under _clientId next to tabToBeInsertedBefore, then builds
        /// each child panel. Visibility is applied only when the owning ribbon is active. An
        /// exception in that block skips the remaining assignments there, is logged, and panel
        /// building continues. Returns null without building anything when Add returns null.
        /// </summary>
        private Inventor.RibbonTab BuildRibbonTabAndContents(Inventor.Ribbon ribbon, string tabToBeInsertedBefore, UI.RibbonTab toBeCreatedRibbonTab)
        {
            Inventor.RibbonTab createdTab = ribbon.RibbonTabs.Add(toBeCreatedRibbonTab.DisplayName,
                                                toBeCreatedRibbonTab.IdInString,
                                                _clientId,
                                                tabToBeInsertedBefore,
                                                false,
                                                false);
            if (createdTab == null)
                return createdTab;

            try
            {
                if (createdTab.Parent.Active)
                    createdTab.Visible = toBeCreatedRibbonTab.Visible;
                createdTab.KeyTip = toBeCreatedRibbonTab.ShortcutKey;
            }
            catch (Exception e)
            {
                System.Diagnostics.Debug.WriteLine(e.ToString()); 
            }

            // Every item of the tab description is treated as a panel.
            foreach (var ribbonPanel in toBeCreatedRibbonTab.Items)
            {
                UI.RibbonPanel rp = ribbonPanel as UI.RibbonPanel;
                BuildRibbonPanelAndContents(createdTab, rp);
            }

            createdTab.Contextual = false;

            return createdTab;
        }

        /// <summary>
        /// Appends the panel to the tab with no target position and sets its slide-out key tip when
        /// a shortcut is given. Its items are then built in order.
        /// </summary>
        private void BuildRibbonPanelAndContents(Inventor.RibbonTab createdRibbonTab,
                                                 UI.RibbonPanel toBeCreatedRibbonPanel)
        {
            Inventor.RibbonPanel createdRibbonPanel = createdRibbonTab.RibbonPanels.Add(toBeCreatedRibbonPanel.DisplayName,
                                                                toBeCreatedRibbonPanel.IdInString,
                                                                _clientId,
                                                                "",
                                                                false);

            if (createdRibbonPanel == null)
                return;

            if (!string.IsNullOrEmpty(toBeCreatedRibbonPanel.ShortcutKey))
                createdRibbonPanel.SlideOutKeyTip = toBeCreatedRibbonPanel.ShortcutKey;

            foreach (UIElement element in toBeCreatedRibbonPanel.Items)
                BuildRibbonPanelContents(createdRibbonPanel, element);
        }

        /// <summary>
        /// A slide-out container sends its items to the panel's slide-out area, and anything else
        /// goes to the visible controls. Slide-out items go straight to
        /// InsertRibbonButtonIntoParentControl, so a separator or nested container there is not
        /// added as a control.
        /// </summary>
        private void BuildRibbonPanelContents(Inventor.RibbonPanel createdRibbonPanel, UIElement element)
        {
            if (element == Connectivity.InventorAddin.EdmAddin.UI.UIElement.Separator)
            {
                createdRibbonPanel.CommandControls.AddSeparator("", false);
            }
            else if (element is RibbonSlideOutControls)
            {
                var slideOutControls = element as RibbonSlideOutControls;
                foreach (var ribbonButtonOrFlyoutElement in slideOutControls.Items)
                    InsertRibbonButtonIntoParentControl(createdRibbonPanel.SlideoutControls, ribbonButtonOrFlyoutElement);
            }
            else
                InsertRibbonButtonIntoParentControl(createdRibbonPanel.CommandControls, element);
        }

        /// <summary>
        /// Adds a control only for RibbonButton elements. A button definition is still created for
        /// other element types before they are skipped.
        /// </summary>
        private void InsertRibbonButtonIntoParentControl(CommandControls parentControl, UIElement element)
        {
            ButtonDefinition buttonDefinition = GetOrCreateButtonDefintion(element);
            UI.RibbonButton rbButton = element as UI.RibbonButton;
            if (buttonDefinition == null || rbButton == null)
                return;

            var cmdControl = parentControl.AddButton(buttonDefinition,
                                                     rbButton != null ? rbButton.Size == UI.Size.Large : true,
                                                     true,
                                                     "",
                                                     false);
            if (cmdControl != null && !string.IsNullOrEmpty(element.ShortcutKey))
                cmdControl.KeyTip = element.ShortcutKey;

        }

        /// <summary>
        /// Adds each help item as a small button without text. Its target is the location's full
        /// Path string, not its tokens, and it goes before or after that control according to
        /// InsertBefore.
        /// </summary>
        protected override void BuildHelpMenus()
        {
            Inventor.CommandControls helpControls = _inventorApp.UserInterfaceManager.HelpControls;

            foreach (var i in HelpMenuItems)
            {
                var elementLocation = i.Item1;
                var element = i.Item2;

                //NOTE : because we are adding to the Help Menu we
                    //create the button that we are going to add to the
                    //designated location in the menu
                ButtonDefinition btnDef = GetOrCreateButtonDefintion(element);
                if (btnDef != null)
                    helpControls.AddButton(btnDef, false, false, elementLocation.Path, elementLocation.InsertBefore);
            }
        }

        /// <summary>
        /// Moves the hidden tab's configured shortcut key onto the tab being shown in every
        /// non-excluded ribbon. The hidden tab gets a placeholder KeyTip chosen to differ from the
        /// visible tab's current one, so the two do not share a key tip. Tabs are looked up by
        /// ElementId name, which matches the IdInString used when they were created. If a ribbon
        /// lacks either tab, the exception is logged and the next ribbon is processed.
        /// </summary>
        public void OnRibbonTabVisibilityChanged(UI.ElementId toBeHiddenTabId, UI.ElementId toBeVisibleTabId)
        {
            // To lock VID to this ribbon consumer, save off the shortcut key of the Tab being hidden. 
            // Before the VID tab appears once any Vault ribbons are visible, must switch the LBr consumer's shortcut key to the one that was on the Vault ribbon consumer. 
            string tabToBeVisibleShortcutKey = GetShortcutKey(toBeHiddenTabId);

            foreach (Inventor.Ribbon ribbon in _inventorApp.UserInterfaceManager.Ribbons)
            {
                if (IsExcludedRibbon(ribbon.InternalName))
                    continue;

                try
                {
                    var tabToBeHidden = ribbon.RibbonTabs[toBeHiddenTabId.ToString()];
                    var tabToBeVisible = ribbon.RibbonTabs[toBeVisibleTabId.ToString()];

                    // VID theoretically wants to be visible. To force to prefer the Vault consumers, switch VID's KeyTip to something it isnt using.
                    if (tabToBeVisible.KeyTip == @"!@#")
                        tabToBeHidden.KeyTip = @"!@&";
                    else
                        tabToBeHidden.KeyTip = @"!@#";

                    tabToBeVisible.KeyTip = tabToBeVisibleShortcutKey;
                }
                catch (Exception e)
                {
                    System.Diagnostics.Debug.WriteLine(e.ToString()); 
                }
            }
        }

        /// <summary>
        /// Returns the cached tabs to hide for a consumer type: the id_TabVault and
        /// id_TabVault_Upgrade lists for None, and an empty list for Full or any other value. For
        /// None, both ids must already have been cached by BuildRibbon, or the dictionary indexer
        /// throws KeyNotFoundException.
        /// </summary>
        public List<Inventor.RibbonTab> GetRibbonTabsToBeSetAsInvisible(TypesOfRibbonConsumer ribbonConsumerType)
        {
            List<Inventor.RibbonTab> listRibbonWaitToHide = new List<Inventor.RibbonTab>();
            switch (ribbonConsumerType)
            {
                case TypesOfRibbonConsumer.None:
                    listRibbonWaitToHide.AddRange(_vaultRibbonTabs[ElementId.id_TabVault]);
                    listRibbonWaitToHide.AddRange(_vaultRibbonTabs[ElementId.id_TabVault_Upgrade]);
                    break;
                case TypesOfRibbonConsumer.Full:
                    break;
            }

            return listRibbonWaitToHide;
        }
}
}
