/*
 * Builds a machine fingerprint from WMI queries and compares it with a stored one.
 * ComputeFingerprint runs its queries in order through RunQuery, which appends each selected value
 * and a '?' separator to one shared StringBuilder. Per-record handlers can skip records or capture
 * the Windows directory, and that directory chooses the disk for the last query. Matches splits
 * both fingerprints on '?' and handles the leading adapter-address list, which ends at an empty
 * field, apart from the fixed fields after it.
 */
using System;
using System.Globalization;
using System.Management;
using System.Runtime.InteropServices;
using System.Text;

[StructLayout(LayoutKind.Sequential, Pack = 1, Size = 1)]
internal struct MachineFingerprint
{
	private delegate void RecordHandler(MachineFingerprint.QueryContext context);

	private enum QueryOptions
	{
		None,
		FirstOnly,
		TrimValues
	}

	/// <summary>
	/// One instance is reused for every record of a query. The handler reads Record and sets
	/// SkipRecord or WindowsDirectory.
	/// </summary>
	private class QueryContext : EventArgs
	{
		internal ManagementObject Record;
		internal bool SkipRecord;
		internal object WindowsDirectory;
	}

	/// <summary>
	/// Always appends '?', even when reading or trimming fails, so a missing value still leaves an
	/// empty field and the field positions stay aligned.
	/// </summary>
	private static void AppendProperty(ManagementObject record, string property, StringBuilder builder, MachineFingerprint.QueryOptions options)
	{
		try
		{
			string text = (string)record[property];
			if ((options & MachineFingerprint.QueryOptions.TrimValues) != MachineFingerprint.QueryOptions.None)
			{
				text = text.Trim();
			}
			builder.Append(text);
		}
		catch
		{
		}
		builder.Append("?");
	}
	/// <summary>
	/// With FirstOnly set, every record the handler keeps is appended and the list is closed by an
	/// extra '?', which leaves an empty field. Without FirstOnly, only the first kept record is
	/// appended. Returns the captured directory when a handler is given, otherwise null.
	/// </summary>
	private static object RunQuery(string query, string property, string secondProperty, StringBuilder builder, MachineFingerprint.QueryOptions options, MachineFingerprint.RecordHandler handler)
	{
		ManagementObjectSearcher managementObjectSearcher = new ManagementObjectSearcher("root\\cimv2", query);
		MachineFingerprint.QueryContext c = null;
		if (handler != null)
		{
			c = new MachineFingerprint.QueryContext();
		}
		foreach (ManagementObject managementObject in managementObjectSearcher.Get())
		{
			if (handler != null)
			{
				c.Record = managementObject;
				handler.Invoke(c);
				if (c.SkipRecord)
				{
					continue;
				}
			}
			MachineFingerprint.AppendProperty(managementObject, property, builder, options);
			if (secondProperty != null)
			{
				MachineFingerprint.AppendProperty(managementObject, secondProperty, builder, options);
			}
			if ((options & MachineFingerprint.QueryOptions.FirstOnly) == MachineFingerprint.QueryOptions.None)
			{
				break;
			}
		}
		if ((options & MachineFingerprint.QueryOptions.FirstOnly) != MachineFingerprint.QueryOptions.None)
		{
			builder.Append("?");
		}
		managementObjectSearcher.Dispose();
		return (handler == null) ? null : c.WindowsDirectory;
	}
	private static void FilterAdapter(MachineFingerprint.QueryContext context)
	{
		string text;
		string text2;
		try
		{
			text = (string)context.Record["Manufacturer"];
			text2 = (string)context.Record["MACAddress"];
		}
		catch
		{
			context.SkipRecord = true;
			return;
		}
		// Keeps an adapter only when both the manufacturer and the MAC address are non-empty and
		// the manufacturer lacks one excluded prefix. A read failure also skips it.
		context.SkipRecord = !(text != null && text.Length != 0 && text2 != null && text2.Length != 0) || text.StartsWith("VMware");
	}
	private static void CaptureWindowsDirectory(MachineFingerprint.QueryContext context)
	{
		try
		{
			context.WindowsDirectory = (string)context.Record["WindowsDirectory"];
		}
		catch
		{
		}
	}
	internal static string GetFallbackId()
	{
		return "Web";
	}
	internal static string ComputeFingerprint()
	{
		string text = null;
		StringBuilder stringBuilder = new StringBuilder();
		try
		{
			// Adapter addresses come first, for example 'M1?M2??', so Matches finds the end of the
			// list at the first empty field.
			MachineFingerprint.RunQuery("select MACAddress,Manufacturer from win32_networkadapter where Manufacturer<>'Microsoft'", "MACAddress", null, stringBuilder, MachineFingerprint.QueryOptions.FirstOnly, new MachineFingerprint.RecordHandler(MachineFingerprint.FilterAdapter));
			MachineFingerprint.RunQuery("select Manufacturer,Model from win32_computersystem", "Manufacturer", "Model", stringBuilder, MachineFingerprint.QueryOptions.TrimValues, null);
			text = (MachineFingerprint.RunQuery("select WindowsDirectory,SerialNumber,InstallDate from win32_operatingsystem", "SerialNumber", "InstallDate", stringBuilder, MachineFingerprint.QueryOptions.None, new MachineFingerprint.RecordHandler(MachineFingerprint.CaptureWindowsDirectory)) as string);
			if (text != null)
			{
				// The first two characters of the Windows directory, such as 'C:', select that
				// local fixed disk (DriveType 3) for its volume serial.
				string text2 = string.Format(CultureInfo.CurrentCulture, "select VolumeSerialNumber from win32_logicaldisk where DriveType=3 and Name='{0}{1}'", new object[]
				{
					text[0],
					text[1]
				});
				MachineFingerprint.RunQuery(text2, "VolumeSerialNumber", null, stringBuilder, MachineFingerprint.QueryOptions.None, null);
			}
		}
		catch
		{
			return null;
		}
		return stringBuilder.ToString();
	}
	/// <summary>
	/// When flags holds iy.s, the value compared is GetFallbackId's constant rather than a live
	/// fingerprint. If no fingerprint could be built, the result is true unless iy.t is set.
	/// </summary>
	internal static bool Matches(iy flags, string expected, ref iy mismatch)
	{
		string text;
		if ((flags & iy.s) != 0)
		{
			text = MachineFingerprint.GetFallbackId();
		}
		else
		{
			text = MachineFingerprint.ComputeFingerprint();
		}
		if (text == null)
		{
			return (flags & iy.t) == 0;
		}
		if (text == expected)
		{
			return true;
		}
		char[] separator = new char[]
		{
			'?'
		};
		string[] array = expected.Split(separator);
		char[] separator2 = new char[]
		{
			'?'
		};
		string[] array2 = text.Split(separator2);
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
		// num3 and num4 become the index of the first empty field, which ends the address list.
		// With no empty field they stay 0 and no addresses are compared.
		int num3 = 0;
		int num4 = 0;
		for (int i = 0; i < num; i++)
		{
			if (array[i].Length == 0)
			{
				num3 = i;
				break;
			}
		}
		for (int i = 0; i < num2; i++)
		{
			if (array2[i].Length == 0)
			{
				num4 = i;
				break;
			}
		}
		for (int i = 0; i < num3; i++)
		{
			string strA = array[i];
			for (int j = 0; j < num4; j++)
			{
				if (strA == array2[j])
				{
					return true;
				}
			}
		}
		// Without a shared address, the fields after the list are compared in pairs, ignoring
		// case, until either side runs out. Example: 'M1?M2??A?B?' against 'M3??A?C?' has no
		// shared address and A equals A, but B differs from C at position 2, so mismatch gains
		// 2<<20 and the result is false.
		int num5 = 1;
		CultureInfo invariantCulture = CultureInfo.InvariantCulture;
		int k = num3 + 1;
		int l = num4 + 1;
		while (k < num && l < num2)
		{
			if (string.Compare(array[k], array2[l], true, invariantCulture) != 0)
			{
				mismatch |= (iy)(num5 << 20);
				return false;
			}
			k++;
			l++;
			num5++;
		}
		return true;
	}
}
