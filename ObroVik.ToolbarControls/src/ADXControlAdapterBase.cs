/*
 * The base of the toolbox components that place WinForms controls on an Office application's
 * command bars. Each adapter owns one ADXAdapterManager, which keeps an EXCommandBarItem for every
 * command bar that holds the adapter's controls; AddControl hands a control to it, and disposing
 * the adapter releases every bar and control container.
 */
namespace ObroVik.ToolbarControls
{
	#region Using directives
		using System;
		using System.ComponentModel;
	#endregion

	public abstract class ADXControlAdapter : Component
	{
		private ADXAdapterManager manager;
		private object owner;

		protected ADXControlAdapter()
		{
			this.manager = new ADXAdapterManager();
			this.owner = null;
		}

		/// <summary>
		/// Sites the adapter in the designer container. Container.Add ignores a component that is
		/// already sited in that container, so the derived classes' own container.Add(this) after
		/// this constructor does not add it twice.
		/// </summary>
		protected ADXControlAdapter(IContainer container) : this()
		{
			container.Add(this);
		}

		/// <summary>
		/// For an adapter created in code by owner; dummy only tells this constructor apart from
		/// the IContainer one.
		/// </summary>
		protected ADXControlAdapter(object owner, int dummy) : this()
		{
			this.owner = owner;
		}

		internal abstract ADXOfficeHostApp HostType { get; }

		internal ADXAdapterManager Manager
		{
			get { return this.manager; }
		}
		internal object Owner
		{
			get { return this.owner; }
		}

		/// <summary>
		/// Places control on commandBar, a bar of the host window hostWindowHWND. Both objects are
		/// read late-bound: the bar's CommandBarName and Position, the control's ControlObj (its
		/// ICommandBarControl on the bar) and Control (the WinForms control shown there).
		/// commandBarHWND is the bar's window if known; with IntPtr.Zero the bar's window is looked
		/// for among the host window's children every 500 ms. A control already on that bar is
		/// not added again.
		/// </summary>
		public void AddControl(object commandBar, object control, IntPtr hostWindowHWND, IntPtr commandBarHWND)
		{
			this.manager.Add(commandBar, control, hostWindowHWND, commandBarHWND);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && this.manager != null)
			{
				this.manager.Dispose();
				this.manager = null;
			}
			base.Dispose(disposing);
		}
	}
}
