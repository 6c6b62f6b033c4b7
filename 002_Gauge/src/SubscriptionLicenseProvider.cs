/*
 * Supplies components with a single process-wide SubscriptionLicense and reads license keys from
 * the registry. GetLicense builds the license through ak.a, rebuilds it at design time when iy.y
 * is set, and otherwise reuses it, swapping in a revalidated clone when iy.u is set. Every
 * returned license has just been checked against the requesting type.
 */
using System;
using System.IO;
using System.ComponentModel;
using System.Security;
using System.Text;
using Microsoft.Win32;

internal sealed class SubscriptionLicenseProvider : LicenseProvider, ILicenseKeyReader
{
	internal static SubscriptionLicense CurrentLicense;

	public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
	{
		// A cached license is rebuilt only at design time and only when it carries iy.y.
		if (SubscriptionLicenseProvider.CurrentLicense == null || ((SubscriptionLicenseProvider.CurrentLicense.GetStateFlags() & iy.y) != 0 && context.UsageMode == LicenseUsageMode.Designtime))
		{
			SubscriptionLicenseProvider.CurrentLicense = ak.a(context, type, instance, allowExceptions, this);
		}
		else if (context != null && context.UsageMode == LicenseUsageMode.Designtime)
		{
			context.SetSavedLicenseKey(type, SubscriptionLicenseProvider.CurrentLicense.LicenseKey);
		}
		else if ((SubscriptionLicenseProvider.CurrentLicense.GetStateFlags() & iy.u) != 0)
		{
			SubscriptionLicenseProvider.CurrentLicense.SetStateFlags(SubscriptionLicenseProvider.CurrentLicense.GetStateFlags() | iy.aa);
			SubscriptionLicenseProvider.CurrentLicense = SubscriptionLicenseProvider.CurrentLicense.Revalidate(true, false);
		}
		// Runs on every call, so iy.ao flags from any caller accumulate on the shared instance.
		SubscriptionLicenseProvider.CurrentLicense.ValidateCaller(type);
		return SubscriptionLicenseProvider.CurrentLicense;
	}
	private string ReadLicenseFile(string path)
	{
		if (!File.Exists(path))
		{
			return null;
		}
		StreamReader streamReader = null;
		string text = null;
		string result;
		try
		{
			streamReader = File.OpenText(path);
			// Skips to the first blank line and joins the lines after it with CRLF. With no blank
			// line, ReadLine returns null and the length test throws, so the catch leaves text
			// null and the result is null.
			while (true)
			{
				text = streamReader.ReadLine();
				if (text.Length == 0)
				{
					break;
				}
			}
			StringBuilder stringBuilder = new StringBuilder();
			stringBuilder.Append(streamReader.ReadLine());
			while (true)
			{
				string text2 = streamReader.ReadLine();
				if (text2 == null || text2.Length == 0)
				{
					break;
				}
				stringBuilder.Append("\r\n");
				stringBuilder.Append(text2);
			}
			text = stringBuilder.ToString();
		}
		catch
		{
		}
		finally
		{
			if (streamReader != null)
			{
				streamReader.Close();
			}
		}
		if (!LicenseUtil.IsBlank(text))
		{
			result = text;
		}
		else
		{
			result = null;
		}
		return result;
	}
	string ILicenseKeyReader.ReadKey(Type type, string subKey, ref iy result)
	{
		// The key is the default value of HKCR Licenses\<name>, with an optional subkey. Failures
		// go to result: iy.ae for a security error, iy.al for any other open error, iy.u for a
		// missing key, iy.am for an empty value and iy.an for a read error. Success leaves result
		// unchanged.
		string text = ak.a(type, "License.txt");
		string text2 = "Licenses\\" + text;
		RegistryKey registryKey = null;
		if (subKey != null)
		{
			text2 = text2 + "\\" + subKey;
		}
		try
		{
			registryKey = Registry.ClassesRoot.OpenSubKey(text2);
		}
		catch (Exception ex)
		{
			if (ex is SecurityException)
			{
				result = iy.ae;
			}
			else
			{
				result = iy.al;
			}
			return null;
		}
		if (registryKey == null)
		{
			result = iy.u;
			return null;
		}
		string value;
		try
		{
			string text3 = (string)registryKey.GetValue(null);
			registryKey.Close();
			if (text3 == null)
			{
				result = iy.am;
			}
			value = text3;
		}
		catch
		{
			result = iy.an;
			value = null;
		}
		return value;
	}
}
