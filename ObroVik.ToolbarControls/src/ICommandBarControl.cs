/*
 * The Office control that holds a dialog control's place on a command bar; a control object's
 * ControlObj property returns it. Left and Top are screen coordinates.
 */
namespace ObroVik.ToolbarControls
{
	public interface ICommandBarControl
	{
		int Left { get; }
		int Top { get; }
	}
}
