/*
 * Exposes the Inventor UI builder through one lazily created instance. Init must run first: it
 * wraps the Inventor application in an InventorUIInfo, and for LT it excludes certain commands and
 * ribbons. The other methods turn string ids into ElementId values and forward them to the
 * builder. OnEnvironmentChange hides the cached Vault tabs on active ribbons for consumers without
 * the Full flag.
 */
using Connectivity.InventorAddin.EdmAddin.UI;
using System;
using System.Collections.Generic;

namespace Connectivity.InventorAddin.EdmAddin
{
    public class UIHelper
    {
        private static UIHelper _instance = null;
        private InventorUIInfo _uiBuilder = null;

        /// <summary>
        /// Created on first access; the private constructor keeps every caller on this one
        /// instance.
        /// </summary>
        public static UIHelper Instance
        {
            get
            {
                if (_instance == null)
                    _instance = new UIHelper();
                return _instance;
            }
        }

        private UIHelper()
        {
        }

        /// <summary>
        /// Only the first call has any effect, so isLT and clientId cannot be changed afterwards.
        /// The other methods dereference _uiBuilder and so need this call first.
        /// </summary>
        public void Init(bool isLT, object inventorApp, string clientId)
        {
            if (_uiBuilder != null)
                return;

            if (!(inventorApp is Inventor.Application))
                throw new ArgumentException("Parameter inventorApp should be an Inventor.Application object");

            _uiBuilder = new InventorUIInfo(inventorApp as Inventor.Application, clientId);
            if (isLT)
            {
                // For LT, these commands are left out of every build and the Assembly and
                // Presentation ribbons are skipped.
                List<ElementId> excludedElems = new List<ElementId>();
                excludedElems.Add(ElementId.ContentLoginCmdIntName);
                excludedElems.Add(ElementId.ContentLogoutCmdIntName);
                excludedElems.Add(ElementId.ConnOptionsCmdIntName);
                excludedElems.Add(ElementId.VaultPlaceFromVault);
                excludedElems.Add(ElementId.VaultMapFolders);

                _uiBuilder.SetExcludedElementIds(excludedElems);

                _uiBuilder.AddExcludedInventorRibbon("Assembly");
                _uiBuilder.AddExcludedInventorRibbon("Presentation");
            }

        }

        public IEnumerable<KeyValuePair<ElementId, HashSet<ElementId>>> GetCommandVariants()
        {
            return _uiBuilder.GetUIElementVariants();
        }

        public string GetShortCutKey(string idInString)
        {
            // Enum.Parse is case-sensitive and throws for a name that is not an ElementId member.
            ElementId id = (ElementId)Enum.Parse(typeof(ElementId), idInString);
            return _uiBuilder.GetShortcutKey(id);
        }

        public void BuildUI()
        {
            _uiBuilder.Build();
        }

        public void OnResetRibbonInterface()
        {
            _uiBuilder.RebuildRibbon();
        }

        public void OnRibbonTabVisibilityChanged(string toBeHiddenTabId, string toBeVisibleTabId)
        {
            ElementId toBeHiddenTabElemId = (ElementId)Enum.Parse(typeof(ElementId), toBeHiddenTabId);
            ElementId toBeVisibleTabElemId = (ElementId)Enum.Parse(typeof(ElementId), toBeVisibleTabId);

            _uiBuilder.OnRibbonTabVisibilityChanged(toBeHiddenTabElemId, toBeVisibleTabElemId);
        }

        /// <summary>
        /// Returns at once for consumers with the Full flag. Otherwise each returned tab whose
        /// ribbon is active is hidden. Any exception is swallowed, including the
        /// KeyNotFoundException raised when BuildRibbon has not cached the Vault tabs.
        /// </summary>
        public void OnEnvironmentChange(Inventor.Environment inventorEnvironment, Inventor.EventTimingEnum beforeOrAfter, TypesOfRibbonConsumer typesOfRibbonConsumer)
        {
            // Set the VID tab to be visible with a hide or show variation if VIGEOMETRY is being connected to. Otherwise dont modify the VID visibility, as the VIGEOMETRY will
            // already set it's preference for which period to remain 
            if (typesOfRibbonConsumer.HasFlag(TypesOfRibbonConsumer.Full))
                return; // handle these cases in the Super-ADdIN in the app.plugin project only.

            try
            {
                List<Inventor.RibbonTab> listRibbonToBeSetAsInvisible = _uiBuilder.GetRibbonTabsToBeSetAsInvisible(typesOfRibbonConsumer);
                if (listRibbonToBeSetAsInvisible == null)
                    return;

                foreach (Inventor.RibbonTab tab in listRibbonToBeSetAsInvisible)
                {
                    if (tab.Parent.Active)
                        tab.Visible = false; 
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
