/*
 * Watches one command bar's window: it subclasses the window and, whenever the bar's size
 * changes (WM_SIZE), tells its EXCommandBarItem, which places the controls again.
 */
namespace ObroVik.ToolbarControls
{
	#region Using directives
		using System;
		using System.Windows.Forms;
	#endregion

	internal class EXCommandBarHook : NativeWindow, IDisposable
	{
		private const int WM_SIZE = 0x0005;
		private EXCommandBarItem owner;

		internal EXCommandBarHook(EXCommandBarItem owner, IntPtr commandBarHWND)
		{
			this.owner = owner;
			this.AssignHandle(commandBarHWND);
		}

		protected override void WndProc(ref Message m)
		{
			base.WndProc(ref m);
			if (m.Msg == WM_SIZE && this.owner != null)
				this.owner.SizeChanged();
		}

		public void Dispose()
		{
			this.owner = null;
			if (this.Handle != IntPtr.Zero) this.ReleaseHandle();
		}
	}
}
