/*
 * Gives FileVersionInfo fields app-facing names: the title joins ProductName and FileVersion with
 * a space, BoxText reuses it, and the other two return LegalTrademarks and FileDescription.
 */
using System.Diagnostics;

namespace CommonLib
{
	public static class FileVersionInfoExtensionMethods
	{
		public static string ProgramTitle( this FileVersionInfo info )
		{
			return info.ProductName + " " + info.FileVersion.ToString();
		}

		public static string BoxText( this FileVersionInfo info )
		{
			return info.ProgramTitle();
		}

		public static string LicenseMode( this FileVersionInfo info )
		{
			return info.LegalTrademarks;
		}

		public static string ProgramSelector( this FileVersionInfo info )
		{
			return info.FileDescription;
		}
	}
}
