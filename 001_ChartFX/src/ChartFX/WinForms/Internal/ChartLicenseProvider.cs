/*
 * Supplies component licenses through the .NET LicenseProvider model and caches one LicenseInfo in
 * a static field that every caller shares. GetLicense builds that cache through LicenseHelper,
 * passing itself as the ILicenseKeySource argument. The explicit ILicenseKeySource.GetLicense
 * reads a key from a registry subkey and reports each lookup outcome through a ref flags argument.
 * Whichever branch runs, the cached license is checked against the caller's type before it is
 * returned.
 */
namespace ChartFX.WinForms.Internal
{
	using System;
	using System.ComponentModel;
	using System.Text;
	internal sealed class ChartLicenseProvider : LicenseProvider, ILicenseKeySource
	{
		internal static LicenseInfo SharedLicense;
		private static object SyncRoot = new object();
		public override License GetLicense(LicenseContext A_0, Type A_1, object A_2, bool A_3)
		{
			// A rebuild is needed when nothing is cached, or when the cache has flag y set and the
			// request is at design time. The same test runs again inside the lock so that
			// concurrent callers do not each build their own license.
			if (SharedLicense == null || ((SharedLicense.GetStatusFlags() & LicenseFlags.y) != 0 && A_0.UsageMode == LicenseUsageMode.Designtime))
			{
				object obj = ChartLicenseProvider.SyncRoot;
				System.Threading.Monitor.Enter(obj);
				try
				{
					if (SharedLicense == null || ((SharedLicense.GetStatusFlags() & LicenseFlags.y) != 0 && A_0.UsageMode == LicenseUsageMode.Designtime))
					{
						SharedLicense = LicenseHelper.GetLicense(A_0, A_1, A_2, A_3, this);
					}
				}
				finally
				{
					System.Threading.Monitor.Exit(obj);
				}
			}
			else if (A_0 != null && A_0.UsageMode == LicenseUsageMode.Designtime)
			{
				// At design time a usable cached key is recorded in the context, which is how a
				// design-time key is kept for later runtime use.
				A_0.SetSavedLicenseKey(A_1, SharedLicense.LicenseKey);
			}
			else if ((SharedLicense.GetStatusFlags() & LicenseFlags.u) != 0)
			{
				// When flag u is set, the current instance is marked with aa, and then the static
				// field is pointed at a copy made by GetLicenseCopy(true, false).
				LicenseInfo o = SharedLicense;
				o.SetStatusFlags(o.GetStatusFlags() | LicenseFlags.aa);
				SharedLicense = SharedLicense.GetLicenseCopy(true, false);
			}
			SharedLicense.CheckCallerAssembly(A_1);
			return SharedLicense;
		}
		/// <summary>
		/// Returns the lines after the first empty line, up to the next empty line or the end of
		/// the file, joined with CRLF. For example, the lines "h", "", "K1", "K2", "" give
		/// "K1\r\nK2". A missing file gives null. A read error is swallowed, and the result then
		/// goes through ChartUtilities.c before it is returned.
		/// </summary>
		private static string ReadLicenseFile(string A_0)
		{
			if (!System.IO.File.Exists(A_0))
			{
				return null;
			}
			System.IO.StreamReader streamReader = null;
			string text = null;
			try
			{
				try
				{
					streamReader = System.IO.File.OpenText(A_0);
					do
					{
						text = streamReader.ReadLine();
					}
					while (text.Length != 0);
					StringBuilder stringBuilder = new StringBuilder();
					stringBuilder.Append(streamReader.ReadLine());
					string text2 = streamReader.ReadLine();
					while (text2 != null && text2.Length != 0)
					{
						stringBuilder.Append("\r\n");
						stringBuilder.Append(text2);
						text2 = streamReader.ReadLine();
					}
					text = stringBuilder.ToString();
				}
				catch
				{
				}
			}
			finally
			{
				if (streamReader != null)
				{
					streamReader.Close();
				}
			}
			if (ChartUtilities.c(text))
			{
				return null;
			}
			return text;
		}
		/// <summary>
		/// Passes the file name through LicenseHelper.GetLocalizedString for the requested type and
		/// uses the result as a registry subkey name, with A_1 as an optional nested subkey.
		/// </summary>
		string ILicenseKeySource.GetLicense(Type A_0, string A_1, ref LicenseFlags A_2)
		{
			string text = "License.txt";
			text = LicenseHelper.GetLocalizedString(A_0, text);
			return ChartLicenseProvider.FindRegistryLicense(text, A_1, A_0, ref A_2);
		}
		/// <summary>
		/// Opens HKEY_CLASSES_ROOT\Licenses\A_0, or Licenses\A_0\A_1, and returns the key's default
		/// value. Flag ae means a security exception while opening, al means any other open
		/// failure, u means the key is absent and a type was given, am means there is no default
		/// value, and an means the read failed.
		/// </summary>
		internal static string FindRegistryLicense(string A_0, string A_1, Type A_2, ref LicenseFlags A_3)
		{
			string text = "Licenses\\" + A_0;
			if (A_1 != null)
			{
				text = text + "\\" + A_1;
			}
			Microsoft.Win32.RegistryKey registryKey = null;
			try
			{
				registryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(text);
			}
			catch (Exception ex)
			{
				if (ex is System.Security.SecurityException)
				{
					A_3 = LicenseFlags.ae;
				}
				else
				{
					A_3 = LicenseFlags.al;
				}
				return null;
			}
			// If the key is absent and A_2 is null, registryKey stays null and GetValue throws
			// inside the next try, so the result is null with flag an.
			if (registryKey == null && A_2 != null)
			{
				A_3 = LicenseFlags.u;
				return null;
			}
			try
			{
				string text2 = (string)registryKey.GetValue(null);
				registryKey.Close();
				if (text2 == null)
				{
					A_3 = LicenseFlags.am;
				}
				return text2;
			}
			catch
			{
				A_3 = LicenseFlags.an;
				return null;
			}
		}
	}
}
