/*
 * Tracks, per toolbar, the dialog controls placed on it and keeps each control's container window
 * parented to and positioned on the toolbar window. EXCommandBarItem holds one toolbar's window
 * handles and a list of EXControlItem entries. When the toolbar window is not yet known, a 500 ms
 * timer searches the host window's children for it, then installs a hook and shows the controls.
 * Show and Hide move every container onto or off the toolbar window under a redraw lock, while
 * SizeChanged and the timer recompute positions. The two adapter classes only declare which host
 * application they serve.
 */
namespace ObroVik.ToolbarControls
{
	#region Using directives
		using System;
		using System.ComponentModel;
		using System.Collections;
		using System.Reflection;
		using System.Drawing;
		using System.Text;
		using System.Windows.Forms;
		using System.Runtime.InteropServices;
	#endregion

	internal class EXCommandBarItem : CollectionBase, IDisposable 
	{ 
		private bool disposed;
		/// <summary>
		/// Set only while Show or Hide is running, so a nested call made during reparenting returns
		/// at once instead of starting again.
		/// </summary>
		private bool locked;
		internal bool visible;
		private ADXAdapterManager owner;
		private Object commandBar;
		private string commandBarName;
		private IntPtr hostWindowHWND;
		private IntPtr commandBarHWND;
		private System.Windows.Forms.Timer timer;
		private EXCommandBarHook hook;
		private IntPtr lastFocused;
		private IntPtr lastActive;
		private bool isWordEditor;
		private bool needSetFocus;
		/// <summary>
		/// 1 when the bar is docked left or right, so it runs vertically; 0 for top, bottom or
		/// floating.
		/// </summary>
		internal int location;
		internal bool isFloating;

		internal EXCommandBarItem(ADXAdapterManager owner, Object commandBar,
			IntPtr hostWindowHWND, IntPtr commandBarHWND)
		{
			this.visible = false;
			this.disposed = false;
			this.locked = false;
			this.lastFocused = IntPtr.Zero;
			this.lastActive = IntPtr.Zero;
		    this.owner = owner;
			this.commandBar = commandBar;
			// The bar is a late-bound object, so its name and position are read by reflection; the
			// name is later matched against window titles to find the bar's window.
			this.commandBarName = (string) commandBar.GetType().InvokeMember("CommandBarName",
				BindingFlags.GetProperty, null, commandBar, null);
			ADXMsoBarPosition position = (ADXMsoBarPosition)
				commandBar.GetType().InvokeMember("Position", BindingFlags.GetProperty, null, commandBar, null);
			this.location = ((position == ADXMsoBarPosition.adxMsoBarLeft) || 
				(position == ADXMsoBarPosition.adxMsoBarRight)) ? 1: 0;
			this.isFloating = (position == ADXMsoBarPosition.adxMsoBarFloating);
			this.hostWindowHWND = hostWindowHWND;
			this.needSetFocus = false;
			this.isWordEditor = false;
			// Reading the class name is allowed to fail; isWordEditor then stays false.
			try
			{
				StringBuilder className = new StringBuilder(260);
				Win32API.GetClassName(this.hostWindowHWND, className, 260);
				// The class name is upper-cased before comparing, so case differences in the host
				// window class do not matter.
				this.isWordEditor = (className.ToString().ToUpper() == "OPUSAPP");
			}
			catch
			{}
			this.commandBarHWND = commandBarHWND;
			// The hook needs a real window, so without a handle it is created later in
			// timerElapsed.
			if (commandBarHWND != IntPtr.Zero)
				this.hook = new EXCommandBarHook(this, commandBarHWND);
			else
				this.hook = null;
			this.timer = new System.Windows.Forms.Timer();
			this.timer.Enabled = false;
			this.timer.Interval = 500;
			this.timer.Tick += new System.EventHandler(this.timerElapsed);
			// With no bar window yet, the timer starts now so the first search runs about 500 ms
			// after construction.
			if (commandBarHWND == IntPtr.Zero) this.timer.Enabled = true;
		}

		~EXCommandBarItem() { Dispose(); }

		public void Dispose() 
		{
			if (!this.disposed)
			{
				this.disposed = true;
				if (this.hook != null) this.hook.Dispose();
				// Runs before owner.Remove so the controls are released while the manager still
				// knows this bar.
				Clear();
				this.timer.Dispose();
				this.owner.Remove(this);
				this.owner = null;
				this.commandBar = null;
				this.hostWindowHWND = IntPtr.Zero;
				this.commandBarHWND = IntPtr.Zero;
			}
			GC.SuppressFinalize(this);
		}
	
		internal EXControlItem this[int index] 
		{
			get { return (EXControlItem) this.List[index]; }
		}
	    internal EXControlItem Items(int index) 
		{ 
			return this[index]; 
		}
		internal void Remove(EXControlItem control)
		{
			if(this.List.IndexOf(control) != -1) this.List.Remove(control);
		}
		internal void Clear() 
		{
			// Ends only because each EXControlItem.Dispose removes itself from this list; item 0
			// is always the next one left.
			while (this.List.Count > 0)
				this[0].Dispose();
		}
		internal void AddControlItem(Object control)
		{
			EXControlItem item = new EXControlItem(this, control);
			this.List.Add(item);
			// Only a bar with a known window can have its earlier controls lined up now; otherwise
			// positions wait for Show.
			if (this.commandBarHWND != IntPtr.Zero) this.AdjustControlsBefore(item);
		}

		internal EXControlItem IndexOf(object control) 
		{
			foreach(EXControlItem item in this)
				if (item.ADXControl == control) return item;
			return null;
		}
		/// <summary>
		/// Matches on Container.WindowHandle, while IndexOfChildHandle below matches on
		/// Container.Handle.
		/// </summary>
		internal EXControlItem IndexOf(IntPtr formHWND) 
		{
			foreach(EXControlItem item in this)
				if (item.Container.WindowHandle == formHWND) return item;
			return null;
		}

		internal EXControlItem IndexOfChildHandle(IntPtr hwnd) 
		{
			foreach(EXControlItem item in this)
				if (item.Container.Handle == hwnd) return item;
			return null;
		}

		/// <summary>
		/// Wraps around: with 3 items, forward from index 2 gives index 0 and backward from index 0
		/// gives index 2. Returns null when this is the only item.
		/// </summary>
		internal EXControlItem GetNextControl(EXControlItem controlItem, bool forward)
		{
			if (this.Count == 1) return null;
			int newIndex = this.List.IndexOf(controlItem);
			if (forward)
			{
				newIndex ++;
				if (newIndex >= this.Count) newIndex = 0;
			}
			else
			{
				newIndex --;
				if (newIndex < 0) newIndex = this.Count - 1;
			}
			return this[newIndex];
		}
		/// <summary>
		/// Coalesces requests: any number of calls before the next tick give one repositioning
		/// pass.
		/// </summary>
		internal void SetLocationLater() 
		{
			if (this.timer.Enabled) return;
			this.timer.Enabled = true;
		}
		private bool EnumChildWindowsCallback(IntPtr hwnd, int lParam)
		{
			StringBuilder className = new StringBuilder(260);
			StringBuilder windowName = new StringBuilder(260);
			Win32API.GetClassName(hwnd, className, 260);
			Win32API.GetWindowText(hwnd, windowName, 260);
			if (className.ToString().ToUpper() == "MSOCOMMANDBAR" && windowName.ToString() == this.commandBarName)
			{
				this.commandBarHWND = hwnd;
				// Returning false stops the enumeration at the first child whose class and title
				// both match.
				return false;
			}
			return true;
		}
		private void timerElapsed(object sender, System.EventArgs e) 
		{
			if (!this.timer.Enabled) return;
			// Disabled first so each tick runs once; only the not-found branch re-arms it.
			this.timer.Enabled = false;
			if (this.commandBarHWND == IntPtr.Zero)
			{
				Win32API.EnumChildWindows(this.HostWindowHWND, 
					new Win32API.EnumChildWindowsDelegate(this.EnumChildWindowsCallback), 0);
				if (this.commandBarHWND != IntPtr.Zero)
				{
					this.hook = new EXCommandBarHook(this, this.commandBarHWND);
					this.Show();
				}
				else
					this.timer.Enabled = true;
			}
			else
			foreach(EXControlItem item in this)
				item.Container.SetLocation();
		}

		internal void Show()
		{
			if (this.visible || this.locked) return;
			try
			{
				this.visible = true;
				this.locked = true;
				// Stops the host window from redrawing while containers are reparented, so no
				// half-placed controls are painted; the finally block always releases the lock.
				Win32API.LockWindowUpdate(this.HostWindowHWND);
				foreach(EXControlItem item in this)
				{
					// Makes the container a child of the bar window so it moves and clips with the
					// toolbar.
					Win32API.SetParent(item.Container.Handle, this.CommandBarHWND);
					item.Container.Show();
					// An empty offset means no stored position, so the container computes its own
					// place.
					if (item.OffsetOfCommandBar.IsEmpty)
						item.Container.SetLocation();
				}
			}
			catch {}
			finally 
			{
				Win32API.LockWindowUpdate(IntPtr.Zero);
				this.locked = false;
			}
		}

		internal void Hide(bool setFocus)
		{
			if (!this.visible || this.locked) return;
			try
			{
				this.visible = false;
				this.locked = true;
				Win32API.LockWindowUpdate(this.HostWindowHWND);
				foreach(EXControlItem item in this)
				{
					item.Container.Hide();
					// A zero parent turns the container back into a top-level window, detaching it
					// from the toolbar.
					Win32API.SetParent(item.Container.Handle, IntPtr.Zero);
				}
			}
			catch {}
			finally 
			{
				Win32API.LockWindowUpdate(IntPtr.Zero);
				this.locked = false;
			}
		}
		/// <summary>
		/// Unlike Hide, ignores the visible and locked flags and takes no redraw lock, so it always
		/// detaches every container.
		/// </summary>
		internal void HideBeforeDispose() 
		{
			try
			{
				this.visible = false;
				foreach(EXControlItem item in this)
				{
					item.Container.Hide();
					Win32API.SetParent(item.Container.Handle, IntPtr.Zero);
				}
			}
			catch {}
		}
		internal void SizeChanged()
		{
			try 
			{
				Win32API.LockWindowUpdate(this.HostWindowHWND);
				foreach(EXControlItem item in this)
				{
					// Clearing the stored offset forces SetLocation to compute a fresh position
					// for the new bar size.
					item.OffsetOfCommandBar = System.Drawing.Point.Empty;
					item.Container.SetLocation();
				}
			
			}
			catch {}
			finally 
			{
				Win32API.LockWindowUpdate(IntPtr.Zero);
			}
		}
		/// <summary>
		/// Walks the controls added before item, stopping when it reaches item. Each control
		/// object's Left and Top are screen coordinates; converting them to the bar's client
		/// coordinates gives the container position. For example, a control at screen (300, 120) on
		/// a bar whose client origin is at (250, 100) gets offset (50, 20). A container moves only
		/// when that offset changed.
		/// </summary>
		private void AdjustControlsBefore(EXControlItem item)
		{
			if (Win32API.IsWindowVisible(this.commandBarHWND))
			for (int i = 0; i < this.Count; i++)
			{
				if (this[i] == item)
					return;
				ICommandBarControl aControl = (ICommandBarControl) this[i].ADXControl.GetType().InvokeMember("ControlObj",
					BindingFlags.GetProperty, null, this[i].ADXControl, null);
				if (aControl != null)
				try
				{			
					Win32API.POINT p = new Win32API.POINT(aControl.Left, aControl.Top);
					Win32API.ScreenToClient(this.commandBarHWND, ref p);
					if(this[i].OffsetOfCommandBar != (System.Drawing.Point) p)
					{
						this[i].OffsetOfCommandBar = (System.Drawing.Point) p;
						this[i].Container.Location = (System.Drawing.Point) p;
					}
				}
				catch {}
			}
		}

		internal ADXAdapterManager Owner
		{
			get { return this.owner; }
		}
		internal EXCommandBarHook Hook
		{
			get { return this.hook; }
		}
		internal object CommandBar
		{
			get { return this.commandBar; }
		}
		internal string CommandBarName
		{
			get { return this.commandBarName; }
		}
		internal IntPtr HostWindowHWND
		{
			get { return this.hostWindowHWND; }
		}
		internal IntPtr CommandBarHWND
		{
			get { return this.commandBarHWND; }
			set { this.commandBarHWND = value; }
		}
		internal bool IsWordMail
		{
			get { return this.isWordEditor; }
		}
		internal IntPtr LastFocused
		{
			get { return this.lastFocused; }
			set { this.lastFocused = value; }
		}
		internal IntPtr LastActive
		{
			get { return this.lastActive; }
			set { this.lastActive = value; }
		}
		internal bool NeedSetFocus
		{
			get { return this.needSetFocus; }
			set { this.needSetFocus = value; }
		}
	}
	internal class EXControlItem : IDisposable
	{
		private bool disposed;
		private Object control;
		private EXCommandBarItem owner;
		private MsoCommandBarShadow3 container;
		private System.Drawing.Point offsetOfCommandBar;
		private System.Drawing.Size size;
		
		internal EXControlItem(EXCommandBarItem owner, Object control)
		{
			this.disposed = false;
			this.owner = owner;
			this.control = control;
			this.offsetOfCommandBar = System.Drawing.Point.Empty;
			this.size = System.Drawing.Size.Empty;
			// Each control gets its own container window, created here and released in Dispose.
			this.container = new MsoCommandBarShadow3(this);
			}
		~EXControlItem() { Dispose(); }
		public void Dispose() 
		{
			if (!this.disposed)
			{
				this.disposed = true;
				// Leaves the owner's list first, which lets EXCommandBarItem.Clear advance to the
				// next item.
				this.owner.Remove(this);
				if(this.container != null)
					this.container.Dispose();
				this.owner = null;
				this.control= null;
			}
			GC.SuppressFinalize(this);
		}

		internal Object ADXControl
		{
			get {return this.control;}
		}
			
		internal EXCommandBarItem Owner
		{
			get {return this.owner;}
        }
		internal MsoCommandBarShadow3 Container
		{
			get {return this.container;}
		}
		/// <summary>
		/// Position of the container in the bar's client coordinates; Point.Empty means not yet
		/// known.
		/// </summary>
		internal System.Drawing.Point OffsetOfCommandBar
		{
			get {return this.offsetOfCommandBar;}
			set {this.offsetOfCommandBar = value;}
		}
		internal System.Drawing.Size Size
		{
			get {return this.size;}
			set {this.size = value;}
		}
	}

    [ToolboxItem(true)]
    [DesignTimeVisible(true)]
    [ToolboxBitmap(typeof(ADXOutlookControlAdapter), "ADXOutlookControlAdapter.bmp")]
	[ComVisible(false)]
	public class ADXOutlookControlAdapter : ADXControlAdapter
	{
		public ADXOutlookControlAdapter()
		{
			InitializeComponent();
		}

		public ADXOutlookControlAdapter(IContainer container) : base(container)
		{
			// Registers with the designer container so the component is disposed with it.
			container.Add(this);
			InitializeComponent();
		}

		private void InitializeComponent()
		{
		}

		public ADXOutlookControlAdapter(object owner, int dummy) : 
			base(owner, dummy)
		{}

		public override string ToString()
		{ 
			// Fixed string that identifies the adapter and its host.
			return "ADXControlAdapter.ohaOutlook";
		}
		internal override ADXOfficeHostApp HostType 
		{ 
			get 
			{ 
				return ADXOfficeHostApp.ohaOutlook;
			
			}
		}
	}

    [ToolboxItem(true)]
    [DesignTimeVisible(true)]
    [ToolboxBitmap(typeof(ADXExcelControlAdapter), "ADXExcelControlAdapter.bmp")]
	[ComVisible(false)]
	public class ADXExcelControlAdapter : ADXControlAdapter
	{
		public ADXExcelControlAdapter()
		{
			InitializeComponent();
		}

		public ADXExcelControlAdapter(IContainer container)  : base(container)
		{
			// Registers with the designer container so the component is disposed with it.
			container.Add(this);
			InitializeComponent();
		}

		private void InitializeComponent()
		{
				}
		public ADXExcelControlAdapter(object owner, int dummy) : 
			base(owner, dummy)
		{}

		public override string ToString()
		{ 
			return "ADXControlAdapter.ohaExcel";
		}
		internal override ADXOfficeHostApp HostType 
		{ 
			get 
			{ 
				// Tells the base adapter which host application these toolbars belong to.
				return ADXOfficeHostApp.ohaExcel;
			
			}
		}
	}
}
