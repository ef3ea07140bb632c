/*
 * Describes UI items independently of Inventor. A UIElement carries the id, text, icons and
 * shortcut of one command, UIElementContainer adds an ordered child list, and the ribbon
 * subclasses mark tabs, panels, slide-out areas and buttons with size and orientation.
 * ElementLocation holds a slash-separated target path and an insert-before flag, which the builder
 * splits into tokens to find where a control goes. Elements compare equal by id string, while the
 * single shared Separator instance is recognised by reference.
 */
using System;
using System.Collections.Generic;

namespace Connectivity.InventorAddin.EdmAddin.UI
{
    public class UIElement : IEquatable<UIElement>
    {
        private string _toolTipTitle = null;
        /// <summary>
        /// Builders detect separators by reference to this object, so another element created with
        /// the separator id is not treated as a separator there.
        /// </summary>
        public static readonly UIElement Separator;

        static UIElement()
        {
            Separator = new UIElement(UI.ElementId.Seperator);
        }

        /// <summary>
        /// Text fields start empty and Visible starts true; the icons and TooltipIcon start null.
        /// </summary>
        public UIElement(ElementId id)
        {
            Id = id;
            IdInString = Id.ToString();
            DisplayName = "";
            ShortDisplayName = "";
            Description = "";
            DetailedDescription = "";
            ShortcutKey = "";
            Visible = true;
        }

        /// <summary>
        /// Copies only names, descriptions and icons from src. ShortcutKey and TooltipIcon stay
        /// null, Visible stays false, and TooltipTitle falls back to DisplayName.
        /// </summary>
        public UIElement(ElementId id, UIElement src)
        {
            Id = id;
            IdInString = Id.ToString();
            MakePartialCopy(src);
        }

        private void MakePartialCopy(UIElement src)
        {
            DisplayName = src.DisplayName;
            ShortDisplayName = src.ShortDisplayName;
            Description = src.Description;
            DetailedDescription = src.DetailedDescription;
            SmallIcon = src.SmallIcon;
            LargeIcon = src.LargeIcon;
        }

        /// <summary>
        /// Requires the exact same runtime type, so a RibbonButton never equals a plain UIElement
        /// through this overload, while the typed Equals below compares only IdInString.
        /// </summary>
        public override bool Equals(object right)
        {
            if (right == null)
                return false;

            if (object.ReferenceEquals(this, right))
                return true;

            if (this.GetType() != right.GetType())
                return false;

            return Equals(right as UIElement);
        }

        public bool Equals(UIElement right)
        {
            if (right == null)
                return false;
            else
                return this.IdInString == right.IdInString;
        }

        /// <summary>
        /// Hashes IdInString to stay consistent with Equals.
        /// </summary>
        public override int GetHashCode()
        {
            return IdInString != null ? IdInString.GetHashCode() : 0;
        }

        public ElementId Id { get; private set; }
        public string IdInString { get; private set; }
        public string DisplayName { get; set; }
        public string ShortDisplayName { get; set; }
        /// <summary>
        /// Falls back to DisplayName until a title is set; assigning null restores the fallback.
        /// </summary>
        public string TooltipTitle
        {
            get
            {
                return _toolTipTitle ?? DisplayName;
            }
            set
            {
                _toolTipTitle = value;
            }
        }
        public string Description { get; set; }
        public string DetailedDescription { get; set; }
        public System.Drawing.Icon LargeIcon { get; set; }
        public System.Drawing.Icon SmallIcon { get; set; }
        public string ShortcutKey { get; set; }
        public System.Drawing.Icon TooltipIcon { get; set; }
        public bool Visible { get; set; }
    }

    public class UIElementContainer : UIElement
    {
        private List<UIElement> _elements = new List<UIElement>();

        public UIElementContainer(ElementId id) : base(id) { }

        public void Add(UIElement element)
        {
            _elements.Add(element);
        }

        /// <summary>
        /// Returns the live list in insertion order, which is the order in which builders add
        /// controls.
        /// </summary>
        public IEnumerable<UIElement> Items
        {
            get
            {
                return _elements;
            }
        }
    }

    public class RibbonButton : UIElement
    {
        /// <summary>
        /// Defaults to a large, vertical button that shows its text.
        /// </summary>
        public RibbonButton(ElementId id) : base(id)
        {
            ShowText = true;
            Orientation = UI.Orientation.Vertical;
            Size = UI.Size.Large;
        }

        public bool ShowText { get; set; }
        public UI.Orientation Orientation { get; set; }
        public UI.Size Size { get; set; }
    }

    public class RibbonTab : UIElementContainer
    {
        public RibbonTab(ElementId id) : base(id) { }
    }

    public class RibbonPanel : UIElementContainer
    {
        public RibbonPanel(ElementId id) : base(id) { }
    }

    public class RibbonSlideOutControls : UIElementContainer
    {
        public RibbonSlideOutControls(ElementId id) : base(id) { }
    }

    public class ElementLocation
    {
        public static readonly ElementLocation Ignore;
        /// <summary>
        /// Set to '/' by default; TokenizedPath reads it on the first access for each location.
        /// </summary>
        public static char PathDelimiter;

        static ElementLocation()
        {
            PathDelimiter = '/';
            // Has an empty path. Builders compare against it by reference to append controls
            // without a target position.
            Ignore = new ElementLocation(string.Empty);
        }

        public string Path { get; private set; }

        public bool InsertBefore { get; private set; }

        public System.Collections.Generic.List<string> _tokenizedPath = null;

        /// <summary>
        /// insertBefore defaults to true.
        /// </summary>
        public ElementLocation(string path, bool insertBefore = true)
        {
            Path = path;
            InsertBefore = insertBefore;
        }

        /// <summary>
        /// Splits Path on the first access and caches the tokens: 'a/b/c' gives ['a','b','c'], and
        /// an empty path gives one empty token. Each call returns a new read-only wrapper over the
        /// cached list.
        /// </summary>
        public System.Collections.ObjectModel.ReadOnlyCollection<string> TokenizedPath
        {
            get
            {
                if (_tokenizedPath == null)
                {
                    _tokenizedPath = new System.Collections.Generic.List<string>(Path.Split(PathDelimiter));
                }

                return _tokenizedPath.AsReadOnly();
            }
        }
    }
}
