/*
 * Derives border width and title bar height from a form's outer size minus its client size.
 */
using System.Windows.Forms;

internal static class FormBorderMetrics
{
	public static int TitleBarHeight( Form form )
	{
		return form.Height - form.ClientSize.Height - 2 * BorderWidth( form );
	}

	public static int BorderWidth( Form form )
	{
		return ( form.Width - form.ClientSize.Width ) / 2;
	}
}
