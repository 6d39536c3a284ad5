// Tests of the toolbar-controls library's rules. Every bar here has no window yet (IntPtr.Zero),
// so no test reaches user32, which exists only on Windows; each test disposes what it builds, so
// no bar item's 500 ms search timer outlives it.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ObroVik.ToolbarControls;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ObroVik.ToolbarControls.Tests
{
	/// <summary>
	/// Stands for a command bar. The adapter reads it late-bound through CommandBarName and
	/// Position. The manager matches bars by reference, so tests must pass the same Bar instance
	/// each time.
	/// </summary>
	public class Bar
	{
		public Bar(string name, ADXMsoBarPosition position) { CommandBarName = name; Position = position; }
		public string CommandBarName { get; private set; }
		public ADXMsoBarPosition Position { get; private set; }
	}

	/// <summary>
	/// A fixed place on the bar at screen point (300, 120). SetLocation reads it only when no
	/// offset is stored for the control yet.
	/// </summary>
	public class Place : ICommandBarControl
	{
		public int Left { get { return 300; } }
		public int Top { get { return 120; } }
	}

	public class BarControl
	{
		/// <summary>
		/// Each instance makes its own TextBox. Two BarControl objects are therefore always two
		/// distinct controls, and only passing one object twice counts as a duplicate.
		/// </summary>
		public BarControl() { Control = new TextBox(); ControlObj = new Place(); }
		public Control Control { get; private set; }
		public ICommandBarControl ControlObj { get; private set; }
	}

	public class ToolbarRulesTests
	{
		/// <summary>
		/// This bar is shared by every test. Each test makes its own adapter, and with it its own
		/// manager, so items never carry over between tests.
		/// </summary>
		private static readonly Bar Tools = new Bar("Tools", ADXMsoBarPosition.adxMsoBarTop);

		/// <summary>
		/// Adds every control to bar in host window IntPtr.Zero and returns that bar's item. With
		/// no controls given, no item is created and the result is null.
		/// </summary>
		private static EXCommandBarItem BarWith(ADXControlAdapter adapter, Bar bar, params BarControl[] controls)
		{
			foreach (BarControl control in controls)
				adapter.AddControl(bar, control, IntPtr.Zero, IntPtr.Zero);
			return adapter.Manager.IndexOf(bar, IntPtr.Zero);
		}

		[Fact]
		public void GetNextControl_wraps_around_both_ways()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				EXCommandBarItem item = BarWith(adapter, Tools, new BarControl(), new BarControl(), new BarControl());
				// With three controls, stepping forward from the last gives the first, and
				// stepping back from the first gives the last.
				Assert.Same(item[0], item.GetNextControl(item[2], true));
				Assert.Same(item[2], item.GetNextControl(item[0], false));
			}
		}

		[Fact]
		public void GetNextControl_gives_null_for_the_only_control()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				EXCommandBarItem item = BarWith(adapter, Tools, new BarControl());
				// With one control there is no other to step to, so null is expected rather than
				// the control itself.
				Assert.Null(item.GetNextControl(item[0], true));
			}
		}

		[Fact]
		public void Clear_ends_with_every_control_released()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				BarControl[] controls = { new BarControl(), new BarControl(), new BarControl() };
				EXCommandBarItem item = BarWith(adapter, Tools, controls);
				item.Clear();
				// The item is a collection of its control items; after Clear it holds none and no
				// TextBox has a parent left.
				Assert.Empty(item);
				foreach (BarControl control in controls)
					Assert.Null(control.Control.Parent);
			}
		}

		[Fact]
		public void A_bar_item_is_dropped_from_the_manager_when_disposed()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				EXCommandBarItem item = BarWith(adapter, Tools, new BarControl());
				item.Dispose();
				// The item's Dispose calls the manager's Remove, so the manager is empty and a
				// lookup of the same bar and window gives null.
				Assert.Empty(adapter.Manager);
				Assert.Null(adapter.Manager.IndexOf(Tools, IntPtr.Zero));
			}
		}

		[Fact]
		public void The_manager_keeps_one_bar_item_per_command_bar_and_host_window()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				Bar other = new Bar("Other", ADXMsoBarPosition.adxMsoBarTop);
				BarWith(adapter, Tools, new BarControl(), new BarControl());
				BarWith(adapter, other, new BarControl());
				// Same bar but host window 1, so the match on bar and window fails and a third
				// item is made: Tools@0, Other@0, Tools@1.
				adapter.AddControl(Tools, new BarControl(), new IntPtr(1), IntPtr.Zero);
				Assert.Equal(3, adapter.Manager.Count);
				Assert.Equal(2, adapter.Manager.IndexOf(Tools, IntPtr.Zero).Count);
				Assert.Single(adapter.Manager.IndexOf(other, IntPtr.Zero));
				Assert.Single(adapter.Manager.IndexOf(Tools, new IntPtr(1)));
			}
		}

		[Fact]
		public void A_control_already_on_a_bar_is_not_added_again()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				BarControl control = new BarControl();
				// The second Add finds the control already on the item and adds nothing, so the
				// item keeps one control.
				EXCommandBarItem item = BarWith(adapter, Tools, control, control);
				Assert.Single(item);
			}
		}

		[Theory]
		[InlineData(ADXMsoBarPosition.adxMsoBarLeft, 1, false)]
		[InlineData(ADXMsoBarPosition.adxMsoBarRight, 1, false)]
		[InlineData(ADXMsoBarPosition.adxMsoBarTop, 0, false)]
		[InlineData(ADXMsoBarPosition.adxMsoBarBottom, 0, false)]
		[InlineData(ADXMsoBarPosition.adxMsoBarFloating, 0, true)]
		public void Only_left_and_right_bars_run_vertically(ADXMsoBarPosition position, int location, bool floating)
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				EXCommandBarItem item = BarWith(adapter, new Bar("Side", position), new BarControl());
				// Left and right give location 1, the other three give 0; only the floating
				// position sets isFloating.
				Assert.Equal(location, item.location);
				Assert.Equal(floating, item.isFloating);
			}
		}

		[Fact]
		public void Each_control_is_held_by_its_own_container()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				BarControl first = new BarControl(), second = new BarControl();
				EXCommandBarItem item = BarWith(adapter, Tools, first, second);
				// The manager hands each control its own MsoCommandBarShadow3, which adds the
				// TextBox to its Controls and so becomes its parent.
				Assert.Same(item[0].Container, first.Control.Parent);
				Assert.Same(item[1].Container, second.Control.Parent);
				Assert.NotSame(item[0].Container, item[1].Container);
			}
		}

		[Fact]
		public void An_item_is_found_by_its_controls_window_and_by_its_containers_window()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				BarControl control = new BarControl();
				EXCommandBarItem item = BarWith(adapter, Tools, new BarControl(), control);
				Assert.Same(item[1], item.IndexOf(control.Control.Handle));
				Assert.Same(item[1], item.IndexOfChildHandle(item[1].Container.Handle));
			}
		}

		[Fact]
		public void Disposing_a_control_item_gives_the_control_back_undisposed()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				BarControl control = new BarControl();
				EXCommandBarItem item = BarWith(adapter, Tools, control);
				MsoCommandBarShadow3 container = item[0].Container;
				// The container's Dispose removes the TextBox before disposing its children, so
				// the TextBox ends unparented but not disposed.
				item[0].Dispose();
				Assert.Empty(item);
				Assert.True(container.IsDisposed);
				Assert.Null(control.Control.Parent);
				Assert.False(control.Control.IsDisposed);
			}
		}

		[Fact]
		public void A_container_with_a_stored_offset_is_placed_there()
		{
			using (ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter())
			{
				EXCommandBarItem item = BarWith(adapter, Tools, new BarControl());
				// A non-empty offset makes SetLocation skip ControlObj and ScreenToClient and move
				// the container straight to (50, 20).
				item[0].OffsetOfCommandBar = new Point(50, 20);
				item[0].Container.SetLocation();
				Assert.Equal(new Point(50, 20), item[0].Container.Location);
			}
		}

		[Fact]
		public void Disposing_the_adapter_releases_every_bar_and_control()
		{
			// There is no using block because the test disposes the adapter itself. The manager is
			// read beforehand because the adapter's Dispose sets its manager field to null.
			ADXOutlookControlAdapter adapter = new ADXOutlookControlAdapter();
			BarControl control = new BarControl();
			ADXAdapterManager manager = adapter.Manager;
			BarWith(adapter, Tools, control);
			BarWith(adapter, new Bar("Other", ADXMsoBarPosition.adxMsoBarTop), new BarControl());
			adapter.Dispose();
			Assert.Empty(manager);
			Assert.Null(control.Control.Parent);
		}

		[Fact]
		public void An_adapter_given_a_container_is_sited_once_and_disposed_with_it()
		{
			Container components = new Container();
			// The base constructor already sites the adapter in components. Single checks that the
			// derived constructor's own Add did not site it a second time.
			ADXExcelControlAdapter adapter = new ADXExcelControlAdapter(components);
			ADXAdapterManager manager = adapter.Manager;
			BarWith(adapter, Tools, new BarControl());
			Assert.Single(components.Components);
			// Disposing the container disposes the adapter it holds, which disposes the manager
			// and with it every bar item.
			components.Dispose();
			Assert.Empty(manager);
		}
	}
}
