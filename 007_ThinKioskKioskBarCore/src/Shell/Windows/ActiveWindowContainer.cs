/*
 * An ObservableList of WindowInformation whose Add, Remove and Clear hide the base versions and
 * route to AddItem, RemoveItem and RemoveAll, with lookup by native handle.
 */
using PrileRex.Core.DataModel;

namespace ThinKiosk.KioskBar.Core.Shell.Windows
{
	sealed class ActiveWindowContainer : ObservableList<WindowInformation>
	{
        public ActiveWindowContainer() { }

		public int IndexOf(WindowHandle handle)
		{
			// Matching goes through WindowInformation.Equals, which compares native handle values,
			// so a fresh WindowHandle for the same window finds the stored entry.
			return FindIndex(item => item.Equals(handle));
		}

		public new void Add(WindowInformation item)
		{
			AddItem(item);
		}

		public new void Remove(WindowInformation item)
		{
			RemoveItem(item);
		}

		public new void Clear()
		{
			RemoveAll();
		}
	}
}
