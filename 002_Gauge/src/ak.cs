using System;
using System.ComponentModel;
using System.Reflection;
using ChartFX.WinForms.Internal;

/// <summary>
/// The gauge's licence helper. It finds, checks and loads the gauge's licence the way the chart's
/// LicenseHelper does for the chart, and hands the key checks to that helper.
/// </summary>
internal static class ak
{
	/// <summary>The hex public key token of an assembly, or null when it has none.</summary>
	internal static string a(Assembly assembly)
	{
		return LicenseHelper.GetPublicKeyTokenHex(assembly);
	}

	/// <summary>The key token of the first signed assembly that called the licensed type's constructor.</summary>
	internal static string b(Type type, string publicKeyToken)
	{
		return LicenseHelper.GetCallerAssemblyKey(type, publicKeyToken);
	}

	/// <summary>The licensed type's resource string of that name.</summary>
	internal static string a(Type type, string name)
	{
		return LicenseHelper.GetLocalizedString(type, name);
	}

	/// <summary>
	/// Checks the key's signature; gives the key's data (base64) when it holds, else null with the
	/// failure in flags.
	/// </summary>
	internal static string a(Type type, string licenseKey, out string data, out bool alternate, ref iy flags)
	{
		if (!LicenseHelper.ValidateLicenseFile(type, licenseKey, out data, out alternate, ref flags))
			return null;
		return data;
	}

	/// <summary>
	/// Loads the gauge's licence: at run time the key saved in the context, else the key the
	/// provider reads. With no key the gauge has no licence: the call throws when exceptions are
	/// allowed and returns null when they are not.
	/// </summary>
	internal static SubscriptionLicense a(LicenseContext context, Type type, object instance, bool allowExceptions, LicenseProvider provider)
	{
		LicenseUsageMode usageMode = context != null ? context.UsageMode : LicenseUsageMode.Runtime;
		string key = null;
		if (usageMode != LicenseUsageMode.Designtime && context != null && Assembly.GetEntryAssembly() != null)
			key = context.GetSavedLicenseKey(type, null);

		iy reason = 0;
		if (key == null)
			key = ((ILicenseKeyReader)provider).ReadKey(type, null, ref reason);

		if (key != null)
		{
			SubscriptionLicense license = new SubscriptionLicense(type, key, usageMode == LicenseUsageMode.Runtime, reason);
			if (context != null && usageMode == LicenseUsageMode.Designtime)
				context.SetSavedLicenseKey(type, key);
			return license;
		}

		if (!allowExceptions)
			return null;

		string runMode = usageMode == LicenseUsageMode.Designtime ? "Design Time" : "Run Time";
		throw new LicenseException(type, instance, "Couldn't get " + runMode + " license for '" + type.FullName + "'");
	}
}
