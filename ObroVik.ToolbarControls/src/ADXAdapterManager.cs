/*
 * Owned by one adapter; keeps an EXCommandBarItem for each command bar (in a given host window) that
 * holds the adapter's controls. Add creates the bar's item on first use and puts the control on
 * it; an item leaves this list when it is disposed (EXCommandBarItem.Dispose calls Remove), and
 * disposing the manager disposes every item.
 */
namespace ObroVik.ToolbarControls
{
	#region Using directives
		using System;
		using System.Collections;
	#endregion

	internal class ADXAdapterManager : CollectionBase, IDisposable
	{
		private bool disposed;

		internal ADXAdapterManager()
		{
			this.disposed = false;
		}

		public void Dispose()
		{
			if (!this.disposed)
			{
				this.disposed = true;
				// Ends only because each EXCommandBarItem.Dispose removes itself from this list.
				while (this.List.Count > 0)
					this[0].Dispose();
			}
		}

		internal EXCommandBarItem this[int index]
		{
			get { return (EXCommandBarItem) this.List[index]; }
		}

		/// <summary>
		/// The item of commandBar in the host window hostWindowHWND, or null. Outlook shows a bar
		/// of the same name in each explorer and inspector, so the window is part of the match.
		/// </summary>
		internal EXCommandBarItem IndexOf(object commandBar, IntPtr hostWindowHWND)
		{
			foreach(EXCommandBarItem item in this)
				if (item.CommandBar == commandBar && item.HostWindowHWND == hostWindowHWND) return item;
			return null;
		}

		internal EXControlItem Add(object commandBar, object control, IntPtr hostWindowHWND, IntPtr commandBarHWND)
		{
			EXCommandBarItem item = this.IndexOf(commandBar, hostWindowHWND);
			if (item == null)
			{
				item = new EXCommandBarItem(this, commandBar, hostWindowHWND, commandBarHWND);
				this.List.Add(item);
			}
			if (item.IndexOf(control) == null) item.AddControlItem(control);
			return item.IndexOf(control);
		}

		internal void Remove(EXCommandBarItem item)
		{
			if (this.List.IndexOf(item) != -1) this.List.Remove(item);
		}
	}
}
