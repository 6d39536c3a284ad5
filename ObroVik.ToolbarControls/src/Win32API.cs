/*
 * The user32 calls that the toolbar classes make to find a command bar's window, reparent the
 * control containers onto it and place them. user32 exists only on Windows.
 */
namespace ObroVik.ToolbarControls
{
	#region Using directives
		using System;
		using System.Text;
		using System.Runtime.InteropServices;
	#endregion

	internal sealed class Win32API
	{
		private Win32API() {}

		[StructLayout(LayoutKind.Sequential)]
		internal struct POINT
		{
			internal int x;
			internal int y;

			internal POINT(int x, int y)
			{
				this.x = x;
				this.y = y;
			}

			public static explicit operator System.Drawing.Point(POINT p)
			{
				return new System.Drawing.Point(p.x, p.y);
			}
		}

		/// <summary>
		/// Called for each child window; returning false stops the enumeration.
		/// </summary>
		internal delegate bool EnumChildWindowsDelegate(IntPtr hwnd, int lParam);

		[DllImport("user32.dll", CharSet = CharSet.Auto)]
		internal static extern int GetClassName(IntPtr hWnd, StringBuilder lpClassName, int nMaxCount);

		[DllImport("user32.dll", CharSet = CharSet.Auto)]
		internal static extern int GetWindowText(IntPtr hWnd, StringBuilder lpString, int nMaxCount);

		[DllImport("user32.dll")]
		internal static extern bool EnumChildWindows(IntPtr hWndParent, EnumChildWindowsDelegate lpEnumFunc, int lParam);

		/// <summary>
		/// Stops hWndLock from redrawing; IntPtr.Zero releases the lock.
		/// </summary>
		[DllImport("user32.dll")]
		internal static extern bool LockWindowUpdate(IntPtr hWndLock);

		[DllImport("user32.dll")]
		internal static extern IntPtr SetParent(IntPtr hWndChild, IntPtr hWndNewParent);

		[DllImport("user32.dll")]
		internal static extern bool IsWindowVisible(IntPtr hWnd);

		[DllImport("user32.dll")]
		internal static extern bool ScreenToClient(IntPtr hWnd, ref POINT lpPoint);
	}
}
