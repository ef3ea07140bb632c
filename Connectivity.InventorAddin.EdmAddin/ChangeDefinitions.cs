/*
 * Holds the internal and display name of a command and reports, through CreateChangeDefinition,
 * whether the add-in server has transcripting on. The derived classes add only constructors that
 * pass the Inventor application to the base, so they differ from one another only by type.
 */
using System;

namespace Connectivity.InventorAddin.EdmAddin
{
    /// <summary>
    /// The transcript (journal) entry of a command: while transcripting is on, each command is
    /// recorded under its internal name through the native transcript wrapper. Without the
    /// wrapper there is nothing to record with, and the definition stays unregistered.
    /// </summary>
    internal class EdmChangeDefinition
    {
        protected readonly Inventor.Application m_InventorApplication;

        public EdmChangeDefinition(Inventor.Application inventorApplication)
        {
            m_InventorApplication = inventorApplication;
        }

        /// <summary>
        /// Both names stay null until CreateChangeDefinition runs, and only that method can set
        /// them.
        /// </summary>
        public string InternalName { get; private set; }
        public string DisplayName { get; private set; }

        public bool CreateChangeDefinition(string internalName, string displayName)
        {
            InternalName = internalName;
            DisplayName = displayName;
            // The names are stored before this result is read, so they are set even when the
            // method returns false. The result depends only on the add-in server's transcripting
            // flag, not on the names passed in.
            return EdmAddInServer.IsTranscriptingOn;
        }
    }

    internal class EdmStatusChangeDefinition : EdmChangeDefinition
    {
        public EdmStatusChangeDefinition(Inventor.Application inventorApplication) : base(inventorApplication) { }
    }

    internal class EdmConnOptionsChangeDefinition : EdmChangeDefinition
    {
        public EdmConnOptionsChangeDefinition(Inventor.Application inventorApplication) : base(inventorApplication) { }
    }

    internal class EdmLoginChangeDefinition : EdmChangeDefinition
    {
        public EdmLoginChangeDefinition(Inventor.Application inventorApplication) : base(inventorApplication) { }
    }

    internal class EdmLogoutChangeDefinition : EdmChangeDefinition
    {
        public EdmLogoutChangeDefinition(Inventor.Application inventorApplication) : base(inventorApplication) { }
    }

    internal class VaultLoginChangeDefinition : EdmChangeDefinition
    {
        public VaultLoginChangeDefinition(Inventor.Application inventorApplication) : base(inventorApplication) { }
    }

    internal class VaultLogoutChangeDefinition : EdmChangeDefinition
    {
        public VaultLogoutChangeDefinition(Inventor.Application inventorApplication) : base(inventorApplication) { }
    }

    internal class ContentLoginChangeDefinition : EdmChangeDefinition
    {
        public ContentLoginChangeDefinition(Inventor.Application inventorApplication) : base(inventorApplication) { }
    }

    internal class ContentLogoutChangeDefinition : EdmChangeDefinition
    {
        public ContentLogoutChangeDefinition(Inventor.Application inventorApplication) : base(inventorApplication) { }
    }
}
