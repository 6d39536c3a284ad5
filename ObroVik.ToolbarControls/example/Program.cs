/*
 * Uses an adapter as an add-in would: a combo box of projects goes on the add-in's
 * "Project Tools" command bar. A form stands in for Outlook's explorer window. The adapter's
 * manager builds the bar's item and the combo box's container; once the message loop runs, the
 * bar item's timer looks for the bar's window among the explorer's children every 500 ms.
 * See ../README.md for where this stops off Windows.
 */
namespace ObroVik.ToolbarControls.Example
{
	#region Using directives
		using System;
		using System.Windows.Forms;
		using ObroVik.ToolbarControls;
	#endregion

	/// <summary>
	/// The add-in's command bar, read late-bound by the library.
	/// </summary>
	public class ProjectToolsBar
	{
		public string CommandBarName
		{
			get { return "Project Tools"; }
		}
		public ADXMsoBarPosition Position
		{
			get { return ADXMsoBarPosition.adxMsoBarTop; }
		}
	}

	/// <summary>
	/// The place a control holds on the bar, in screen coordinates.
	/// </summary>
	public class BarPlace : ICommandBarControl
	{
		private int left;
		private int top;

		public BarPlace(int left, int top)
		{
			this.left = left;
			this.top = top;
		}
		public int Left
		{
			get { return this.left; }
		}
		public int Top
		{
			get { return this.top; }
		}
	}

	/// <summary>
	/// What the add-in gives the adapter: the WinForms control and its place on the bar.
	/// </summary>
	public class BarControl
	{
		private Control control;
		private ICommandBarControl controlObj;

		public BarControl(Control control, ICommandBarControl controlObj)
		{
			this.control = control;
			this.controlObj = controlObj;
		}
		public Control Control
		{
			get { return this.control; }
		}
		public ICommandBarControl ControlObj
		{
			get { return this.controlObj; }
		}
	}

	internal static class Program
	{
		[STAThread]
		private static void Main()
		{
			Form explorer = new Form();
			explorer.Text = "Inbox - Explorer";
			ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter();
			explorer.FormClosed += delegate { adapter.Dispose(); };

			ComboBox projects = new ComboBox();
			projects.DropDownStyle = ComboBoxStyle.DropDownList;
			projects.Items.AddRange(new object[] { "Office move", "Website", "Annual report" });
			projects.SelectedIndex = 0;

			// The bar's window is not known yet (IntPtr.Zero): the bar item will look for it.
			adapter.AddControl(new ProjectToolsBar(), new BarControl(projects, new BarPlace(300, 120)),
				explorer.Handle, IntPtr.Zero);
			Console.WriteLine("{0}: \"{1}\" is held by a {2}", adapter, projects.Text, projects.Parent.GetType().Name);
			Console.WriteLine("Looking for the \"Project Tools\" bar among the explorer's child windows every 500 ms");

			Application.Run(explorer);
		}
	}
}
