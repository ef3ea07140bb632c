/*
 * Declares a flags enum whose values 0, 1 and 2 use separate bits, so Minimal and Full can combine
 * into 3.
 */
using System;
using System.IO;

using Inventor;

using VDF = Autodesk.DataManagement.Client.Framework;

using Connectivity.Application.VaultBase;
using Path = System.IO.Path;


namespace Connectivity.InventorAddin.EdmAddin
{
    [Flags]
    public enum TypesOfRibbonConsumer
    {
    	None = 0,

		Minimal = 1,

		Full = 2
    }
}
