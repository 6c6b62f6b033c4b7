/*
 * Builds a machine fingerprint from root\cimv2 queries made through System.Management loaded by
 * reflection, and compares it with a stored string. ComputeFingerprint runs four queries in a
 * fixed order through RunQuery, and each one appends fields ending in '?' to one shared
 * StringBuilder. An optional handler can skip objects or capture a value. The captured Windows
 * directory selects the disk for the last query. MatchesLicenseVersion splits both strings on '?'
 * and accepts any shared value in the leading adapter group; otherwise it compares the later
 * fields in pairs.
 */
namespace ChartFX.WinForms.Internal
{
	using System;
	using System.Collections;
	using System.Globalization;
	using System.Reflection;
	using System.Text;
	/// <summary>
	/// Builds a '?'-separated fingerprint from DRAVEVIO data. System.Management is loaded by reflection,
	/// so the assembly is only needed when a fingerprint is taken.
	/// </summary>
	internal struct HardwareFingerprint
	{
		private class ManagementObjectWrapper
		{
			/// <summary>
			/// Resolved by reflection on first construction and then shared by all wrappers.
			/// </summary>
			private static Type managementObjectType;
			private object instance;
			/// <summary>
			/// Reads the property through the Item indexer. InvokeMember wraps any failure in a
			/// TargetInvocationException for the caller.
			/// </summary>
			public object GetProperty(string A_0)
			{
				return ManagementObjectWrapper.managementObjectType.InvokeMember("Item", BindingFlags.GetProperty | BindingFlags.Public | BindingFlags.Instance, null, this.instance, new object[]
				{
					A_0
				});
			}
			public ManagementObjectWrapper(object A_0)
			{
				if (ManagementObjectWrapper.managementObjectType == null)
				{
					Assembly assembly = Assembly.Load("System.Management, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a");
					ManagementObjectWrapper.managementObjectType = assembly.GetType("System.Management.ManagementObject");
				}
				if (A_0 != null)
				{
					this.instance = A_0;
					return;
				}
				// A null argument creates an empty ManagementObject instead of wrapping a query
				// result.
				this.instance = Activator.CreateInstance(ManagementObjectWrapper.managementObjectType, null);
			}
		}
		private class DravevioSearcher : IDisposable
		{
			private static Type searcherType;
			private object searcher;
			public DravevioSearcher(string A_0, string A_1)
			{
				if (DravevioSearcher.searcherType == null)
				{
					Assembly assembly = Assembly.Load("System.Management, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a");
					DravevioSearcher.searcherType = assembly.GetType("System.Management.ManagementObjectSearcher");
				}
				this.searcher = Activator.CreateInstance(DravevioSearcher.searcherType, new object[]
				{
					A_0,
					A_1
				});
			}
			/// <summary>
			/// Because this is an iterator, Get runs only when enumeration starts, and each result
			/// is wrapped as it is yielded.
			/// </summary>
			public IEnumerable EnumerateObjects()
			{
				IEnumerable collection = (IEnumerable)DravevioSearcher.searcherType.InvokeMember("Get", BindingFlags.Public | BindingFlags.Instance | BindingFlags.InvokeMethod, null, this.searcher, null);
				foreach (object item in collection)
				{
					yield return new ManagementObjectWrapper(item);
				}
			}
			public void Dispose()
			{
				((IDisposable)this.searcher).Dispose();
			}
		}
		/// <summary>
		/// These values are tested as bit flags: Enumerate is 1 and Trim is 2, so Default (0) also
		/// means that no bit is set.
		/// </summary>
		private enum QueryOptions
		{
			Default,
			Enumerate,
			Trim
		}
		private delegate void ResultHandler(QueryResultArgs A_0);
		private class QueryResultArgs : EventArgs
		{
			internal ManagementObjectWrapper Wrapper;
			internal bool Excluded;
			internal object Value;
			public QueryResultArgs()
			{
			}
		}
		/// <summary>
		/// Appends '?' even when the read or cast throws, so each requested property always takes
		/// exactly one field. For example, "Acme " with Trim gives "Acme?", and a failed read gives
		/// "?".
		/// </summary>
		private static void AppendProperty(ManagementObjectWrapper A_0, string A_1, StringBuilder A_2, QueryOptions A_3)
		{
			try
			{
				string text = (string)A_0.GetProperty(A_1);
				if ((A_3 & QueryOptions.Trim) != QueryOptions.Default)
				{
					text = text.Trim();
				}
				A_2.Append(text);
			}
			catch
			{
			}
			A_2.Append("?");
		}
		/// <summary>
		/// Without Enumerate, only the first object that is not excluded is used. With Enumerate,
		/// every such object is appended and a closing '?' leaves an empty field that marks the end
		/// of the group. The same args object is passed for every object, so Value returns whatever
		/// the last handler call left there.
		/// </summary>
		private static object RunQuery(string A_0, string A_1, string A_2, StringBuilder A_3, QueryOptions A_4, ResultHandler A_5)
		{
			using (DravevioSearcher searcher = new DravevioSearcher("root\\cimv2", A_0))
			{
				QueryResultArgs e = null;
				if (A_5 != null)
				{
					e = new QueryResultArgs();
				}
				foreach (object current in searcher.EnumerateObjects())
				{
					ManagementObjectWrapper wrapper = (ManagementObjectWrapper)current;
					if (A_5 != null)
					{
						e.Wrapper = wrapper;
						A_5(e);
						if (e.Excluded)
						{
							continue;
						}
					}
					HardwareFingerprint.AppendProperty(wrapper, A_1, A_3, A_4);
					if (A_2 != null)
					{
						HardwareFingerprint.AppendProperty(wrapper, A_2, A_3, A_4);
					}
					if ((A_4 & QueryOptions.Enumerate) == QueryOptions.Default)
					{
						break;
					}
				}
				// For example, two adapters with values A and B give "A?B??".
				if ((A_4 & QueryOptions.Enumerate) != QueryOptions.Default)
				{
					A_3.Append("?");
				}
				if (A_5 != null)
				{
					return e.Value;
				}
			}
			return null;
		}
		/// <summary>
		/// Excludes an adapter that has no manufacturer or MAC address, or whose manufacturer
		/// starts with a fixed vendor prefix. Any read error also excludes it.
		/// </summary>
		private static void ExcludeVirtualAdapter(QueryResultArgs A_0)
		{
			try
			{
				string a = (string)A_0.Wrapper.GetProperty("Manufacturer");
				string a2 = (string)A_0.Wrapper.GetProperty("MACAddress");
				A_0.Excluded = (a == null || a.Length == 0 || a2 == null || a2.Length == 0 || a.StartsWith("VMware"));
			}
			catch
			{
				A_0.Excluded = true;
			}
		}
		/// <summary>
		/// Excluded stays false, so the object's serial number and install date are still appended.
		/// A failed read leaves Value unchanged.
		/// </summary>
		private static void CaptureWindowsDirectory(QueryResultArgs A_0)
		{
			try
			{
				A_0.Value = (string)A_0.Wrapper.GetProperty("WindowsDirectory");
			}
			catch
			{
			}
		}
		internal static string GetEdition()
		{
			return "Web";
		}
		/// <summary>
		/// The order is adapters, computer system, operating system, then the system volume; stored
		/// strings are compared field by field in that order. Any exception discards the whole
		/// string and returns null.
		/// </summary>
		internal static string ComputeFingerprint()
		{
			StringBuilder stringBuilder = new StringBuilder();
			string result;
			try
			{
				HardwareFingerprint.RunQuery("select MACAddress,Manufacturer from win32_networkadapter where Manufacturer<>'Microsoft'", "MACAddress", null, stringBuilder, QueryOptions.Enumerate, new ResultHandler(HardwareFingerprint.ExcludeVirtualAdapter));
				HardwareFingerprint.RunQuery("select Manufacturer,Model from win32_computersystem", "Manufacturer", "Model", stringBuilder, QueryOptions.Trim, null);
				string windowsDirectory = (string)HardwareFingerprint.RunQuery("select WindowsDirectory,SerialNumber,InstallDate from win32_operatingsystem", "SerialNumber", "InstallDate", stringBuilder, QueryOptions.Default, new ResultHandler(HardwareFingerprint.CaptureWindowsDirectory));
				if (windowsDirectory != null)
				{
					// Uses the first two characters of the directory, so "C:\Windows" gives
					// Name='C:'. DriveType=3 restricts the query to local disks.
					string query = string.Format(CultureInfo.CurrentCulture, "select VolumeSerialNumber from win32_logicaldisk where DriveType=3 and Name='{0}{1}'", windowsDirectory[0], windowsDirectory[1]);
					HardwareFingerprint.RunQuery(query, "VolumeSerialNumber", null, stringBuilder, QueryOptions.Default, null);
				}
				result = stringBuilder.ToString();
			}
			catch
			{
				result = null;
			}
			return result;
		}
		/// <summary>
		/// The current value is the fixed edition string when flag s is set, and the computed
		/// fingerprint otherwise. If that value is null, the result depends only on flag t.
		/// </summary>
		internal static bool MatchesLicenseVersion(LicenseFlags A_0, string A_1, ref LicenseFlags A_2)
		{
			string text;
			if ((A_0 & LicenseFlags.s) != 0)
			{
				text = HardwareFingerprint.GetEdition();
			}
			else
			{
				text = HardwareFingerprint.ComputeFingerprint();
			}
			if (text == null)
			{
				return (A_0 & LicenseFlags.t) == 0;
			}
			if (text == A_1)
			{
				return true;
			}
			string[] array = A_1.Split(new char[]
			{
				'?'
			});
			string[] array2 = text.Split(new char[]
			{
				'?'
			});
			// Field counts leave out the empty element produced by a trailing '?'. For example,
			// "A?B??X?Y?" splits into 6 parts, so num is 5.
			int num = array.Length - 1;
			if (array[num].Length != 0)
			{
				num++;
			}
			int num2 = array2.Length - 1;
			if (array2[num2].Length != 0)
			{
				num2++;
			}
			// Finds the first empty field, which is the end of the adapter group; in the example
			// num3 is 2. If there is none, the value stays 0, which skips the adapter match.
			int num3 = 0;
			for (int i = 0; i < num; i++)
			{
				if (array[i].Length == 0)
				{
					num3 = i;
					break;
				}
			}
			int num4 = 0;
			for (int i = 0; i < num2; i++)
			{
				if (array2[i].Length == 0)
				{
					num4 = i;
					break;
				}
			}
			// One adapter value shared by both strings is enough to accept the match.
			for (int i = 0; i < num3; i++)
			{
				string b = array[i];
				for (int j = 0; j < num4; j++)
				{
					if (b == array2[j])
					{
						return true;
					}
				}
			}
			// The fields after the adapter group are compared case-insensitively in pairs until
			// either list runs out, so extra fields on either side are ignored. The first mismatch
			// ORs 1 << (19 + its 1-based index) into A_2 and returns false. For example, a
			// mismatch on the second pair sets 1 << 21.
			int num5 = 1;
			CultureInfo invariantCulture = CultureInfo.InvariantCulture;
			int k = num3 + 1;
			int l = num4 + 1;
			while (k < num && l < num2)
			{
				if (string.Compare(array[k], array2[l], true, invariantCulture) != 0)
				{
					A_2 |= (LicenseFlags)(num5 << 20);
					return false;
				}
				k++;
				l++;
				num5++;
			}
			return true;
		}
	}
}
