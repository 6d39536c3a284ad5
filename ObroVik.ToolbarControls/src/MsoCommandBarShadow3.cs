/*
 * The container window of one control on a command bar: a borderless form that holds the
 * add-in's WinForms control (read late-bound from the control object's Control property).
 * EXCommandBarItem parents it to the bar's window and shows or hides it; SetLocation puts it
 * where the control's place on the bar (ControlObj, in screen coordinates) is, in the bar's
 * client coordinates. Disposing it gives the WinForms control back undisposed.
 */
namespace ObroVik.ToolbarControls
{
	#region Using directives
		using System;
		using System.Reflection;
		using System.Windows.Forms;
	#endregion

	internal class MsoCommandBarShadow3 : Form
	{
		private EXControlItem item;
		private Control control;

		internal MsoCommandBarShadow3(EXControlItem item)
		{
			this.item = item;
			this.FormBorderStyle = FormBorderStyle.None;
			this.ShowInTaskbar = false;
			this.StartPosition = FormStartPosition.Manual;
			this.control = (Control) item.ADXControl.GetType().InvokeMember("Control",
				BindingFlags.GetProperty, null, item.ADXControl, null);
			if (this.control != null)
			{
				this.ClientSize = this.control.Size;
				this.control.Location = System.Drawing.Point.Empty;
				this.Controls.Add(this.control);
			}
		}

		/// <summary>
		/// The window of the control held, IntPtr.Zero when there is none.
		/// </summary>
		internal IntPtr WindowHandle
		{
			get { return (this.control == null) ? IntPtr.Zero : this.control.Handle; }
		}

		/// <summary>
		/// Moves the container to its stored offset on the bar; when none is stored (Point.Empty),
		/// the offset is first computed from the control's place on the bar.
		/// </summary>
		internal void SetLocation()
		{
			if (this.item == null) return;
			if (this.item.OffsetOfCommandBar.IsEmpty)
			{
				ICommandBarControl aControl = (ICommandBarControl) this.item.ADXControl.GetType().InvokeMember("ControlObj",
					BindingFlags.GetProperty, null, this.item.ADXControl, null);
				if (aControl == null) return;
				Win32API.POINT p = new Win32API.POINT(aControl.Left, aControl.Top);
				Win32API.ScreenToClient(this.item.Owner.CommandBarHWND, ref p);
				this.item.OffsetOfCommandBar = (System.Drawing.Point) p;
			}
			this.Location = this.item.OffsetOfCommandBar;
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// The control belongs to the add-in: it leaves the container before the container
				// disposes its children.
				if (this.control != null) this.Controls.Remove(this.control);
				this.control = null;
				this.item = null;
			}
			base.Dispose(disposing);
		}
	}
}
