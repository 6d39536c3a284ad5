/*
 * The Office application whose command bars an adapter serves; each adapter class returns its
 * own value from ADXControlAdapter.HostType.
 */
namespace ObroVik.ToolbarControls
{
	public enum ADXOfficeHostApp
	{
		ohaExcel = 0,
		ohaOutlook = 1
	}
}
