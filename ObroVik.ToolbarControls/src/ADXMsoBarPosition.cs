/*
 * Where a command bar sits, as its late-bound Position property reports it (the values of
 * Office's MsoBarPosition). EXCommandBarItem treats left and right bars as vertical.
 */
namespace ObroVik.ToolbarControls
{
	public enum ADXMsoBarPosition
	{
		adxMsoBarLeft = 0,
		adxMsoBarTop = 1,
		adxMsoBarRight = 2,
		adxMsoBarBottom = 3,
		adxMsoBarFloating = 4
	}
}
