/*
 * Resolves and validates licenses for licensed types. GetLicense first tries a key saved in the
 * LicenseContext, then asks the provider, which must implement ILicenseKeySource. At run time it
 * may retry with the public key token of the calling assembly, found by walking the stack.
 * ValidateKey and ValidateLicenseFile split a key at its first CRLF into data and base64
 * signature, then check them with LicenseSigner against a public RSA key. ValidateLicenseFile
 * reads that key from the shared ResourceSet, which SetResourceSet must install before any lookup
 * returns something.
 */
using System;
using System.Text;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Globalization;
using System.Reflection;
using System.Resources;

namespace ChartFX.WinForms.Internal
{
	internal struct LicenseHelper
	{
		internal const string crlf = "\r\n";

		internal static bool IsJavaEdition = false;

		/// <summary>
		/// Returns the token as lowercase hex, two digits per byte, or null for a null assembly or
		/// missing token. If reading the name throws SecurityException, the token is cut from
		/// FullName between "PublicKeyToken=" and the next comma or the end.
		/// </summary>
		internal static String GetPublicKeyTokenHex (Assembly assembly)
		{
			if (assembly == null)
				return null;

			try {
				AssemblyName assemblyName = assembly.GetName ();
				byte[] token = assemblyName.GetPublicKeyToken ();
				if (token == null)
					return null;

				StringBuilder publicKeyToken = new StringBuilder (token.Length);
				for (int i = 0; i < token.Length; i++)
					publicKeyToken.Append(token[i].ToString("x2", CultureInfo.InvariantCulture));
				return publicKeyToken.ToString();
			} catch (System.Security.SecurityException) {
				string fullname = assembly.FullName;
				int startPKT = fullname.IndexOf ("PublicKeyToken=");
				if (startPKT != -1)
				{
					startPKT += "PublicKeyToken=".Length;
					int endPKT = fullname.IndexOf (',', startPKT);
					if (endPKT == -1)
						endPKT = fullname.Length;
					return fullname.Substring (startPKT, endPKT - startPKT); 
				}
			}
			return null;
		}
		
		/// <summary>
		/// Finds the first frame of a constructor declared by type, skips the frames after it that
		/// belong to that type's assembly, and examines the callers beyond. With publicKeyToken
		/// null, the first caller decides: its token, or null if it has none. Otherwise it returns
		/// the first caller token equal to publicKeyToken, or null.
		/// </summary>
		internal static string GetCallerAssemblyKey (Type type, string publicKeyToken)
		{
			System.Diagnostics.StackTrace trace = new System.Diagnostics.StackTrace ();

			Assembly typeAssembly = null;
			int n = 0;
			for (; n < trace.FrameCount; n++) {
				MethodBase constructor = trace.GetFrame (n).GetMethod ();
				if (! constructor.DeclaringType.Equals (type))
					continue;
				if (! constructor.IsConstructor)
					continue;

				typeAssembly = constructor.DeclaringType.Assembly;
				// Steps past the constructor frame so the skipping loop starts at its caller.
				n++;
				break;
			}
			if (typeAssembly == null)
				return null;

			while (n < trace.FrameCount && trace.GetFrame (n).GetMethod ().DeclaringType.Assembly == typeAssembly)
				n++;

			for (; n < trace.FrameCount; n++) {
				Assembly userAssembly = trace.GetFrame (n).GetMethod ().DeclaringType.Assembly;
				string thisPublicKeyToken = GetPublicKeyTokenHex (userAssembly);
				if (thisPublicKeyToken == null) {
					if (publicKeyToken == null)
						return null;
				} else if (publicKeyToken == null || publicKeyToken == thisPublicKeyToken) {
					return thisPublicKeyToken;
				}
			}
			return null;
		}

		public static LicenseInfo GetLicense (LicenseContext context, Type type, object instance, bool log, LicenseProvider provider)
		{
			string encryptedKey = null;
			LicenseFlags reason = LicenseFlags.None;
			LicenseUsageMode usageMode = LicenseUsageMode.Runtime;
			bool checkCaller = false;

			if (context != null)
				usageMode = context.UsageMode;

			// Outside design time, a key saved in the context is returned directly. The saved key
			// is only read when an entry assembly exists.
			if (usageMode != LicenseUsageMode.Designtime) {
				if (context != null && Assembly.GetEntryAssembly () != null)
					encryptedKey = context.GetSavedLicenseKey (type, null);

				if (encryptedKey != null)
					return new LicenseInfo (type, encryptedKey, false, LicenseFlags.None);

				checkCaller = usageMode == LicenseUsageMode.Runtime;
			}

			// A provider that is not an ILicenseKeySource makes this cast throw.
			ILicenseKeySource source = (ILicenseKeySource)provider;
			encryptedKey = source.GetLicense (type, null, ref reason);

			string caller = null;
			// The caller fallback runs only at run time, after neither the context nor the
			// provider supplied a key.
			if (encryptedKey == null && checkCaller) {
				caller = GetCallerAssemblyKey (type, null);
				if (caller != null)
					encryptedKey = source.GetLicense (type, caller, ref reason);
			}

			if (encryptedKey != null) {
				LicenseInfo license = new LicenseInfo (type, encryptedKey, true, LicenseFlags.None);

				if (caller != null) {
					// A key obtained for a caller is accepted only if its text contains "caller="
					// followed by that token. The license is then flagged CallerLicense and its
					// key text cleared.
					if (license.GetLicenseKey () == null || license.GetLicenseKey ().IndexOf ("caller=" + caller) == -1)
						return null;

					license.SetStatusFlags (license.GetStatusFlags () | LicenseFlags.CallerLicense);
					license.ClearLicenseKey ();
					return license;
				}

				// A key obtained without a caller is rejected if it names any caller.
				if (license.GetLicenseKey () != null && license.GetLicenseKey ().IndexOf ("caller=") != -1)
					return null;

				// A run-time license flagged CallerCheck is dropped unless
				// GetCallerAssemblyKey(type, "") finds a match.
				if (usageMode == LicenseUsageMode.Runtime && (license.GetStatusFlags () & LicenseFlags.CallerCheck) != 0
					&& GetCallerAssemblyKey (type, "") == null)
					license = null;

				// At design time the key is stored in the context, where GetSavedLicenseKey can
				// find it.
				if (context != null && usageMode == LicenseUsageMode.Designtime) {
					context.SetSavedLicenseKey (type, encryptedKey);
					if (license != null && context.GetService (typeof (IDesignerHost)) != null)
						license.CheckReminder ();
				}

				if (license != null)
					return license;
			}

			// Failures reaching here return null only when log is false, otherwise throw; the
			// caller mismatches above return null even when log is true.
			if (!log)
				return null;

			string runMode = usageMode == LicenseUsageMode.Designtime ? "Design Time" : "Run Time";
			throw new LicenseException (type, instance, "Couldn't get " + runMode + " license for '" + type.FullName + "'");
		}

		public static void SetResourceSet (ResourceSet value)
		{
			resources = value;
		}

		public static Object GetResourceObject (string name)
		{
			return resources == null ? null : resources.GetObject (name);
		}

		/// <summary>
		/// With one LicensedAttribute, the name is namespace, attribute value and name joined by
		/// dots; otherwise the full type name plus name; for a null type, the name alone. Example:
		/// type A.B.Chart with value X and name License.xml gives A.B.X.License.xml.
		/// </summary>
		public static string GetLocalizedString (Type type, string name)
		{
			string fullname;
			if (type == null)
				fullname = name;
			else {
				object[] attributes = type.GetCustomAttributes (typeof (LicensedAttribute), true);
				if (attributes != null && attributes.Length == 1) {
					LicensedAttribute attribute = (LicensedAttribute)attributes[0];
					fullname = type.Namespace + "." + attribute.GetValue () + "." + name; 
				}
				else 
					fullname = type.FullName + "." + name;
			}

			return (string)GetResourceObject (fullname);
		}

		private static bool AuthenticLicense (string publicXmlKey, string key, string key2, ref LicenseFlags reason)
		{
			using (LicenseSigner crypter = new LicenseSigner (publicXmlKey, 0)) {
				return crypter.VerifySignature (key, key2, ref reason);
			}
		}
		
		/// <summary>
		/// A key without CRLF yields a null signature, which VerifySignature rejects with
		/// InvalidEncoding.
		/// </summary>
		internal static bool ValidateKey (string publicXmlKey, string encryptedKey, out string strippedKey, ref LicenseFlags reason)
		{
			string key2;
			GetEncryptedKey (encryptedKey, out strippedKey, out key2);

			return AuthenticLicense (publicXmlKey, strippedKey, key2, ref reason);
		}
		
		/// <summary>
		/// Unlike ValidateKey, a missing signature is reported as SignatureMissing. A DataMismatch
		/// against the edition's key triggers a second check with the alternate key resource, and
		/// alternate becomes true whatever that check returns.
		/// </summary>
		internal static bool ValidateLicenseFile (Type requestedType, string encryptedKey, out string strippedKey, out bool alternate, ref LicenseFlags reason)
		{
			alternate = false;
			string key2;
			GetEncryptedKey (encryptedKey, out strippedKey, out key2);

			if (key2 == null) {
				reason = LicenseFlags.SignatureMissing;
				return false;
			}

			string publicXmlKey = IsJavaEdition ? "LicenseJava.xml" : "License.xml";
			bool ok = AuthenticLicense (GetLocalizedString (requestedType, publicXmlKey), strippedKey, key2, ref reason);
			
			if (!ok && reason == LicenseFlags.DataMismatch) {
				reason = LicenseFlags.None;
				alternate = true;
				ok = AuthenticLicense (GetLocalizedString (null, "SysaVo.AlternateLicense.xml"), strippedKey, key2, ref reason);
			}
			return ok;
		}

		/// <summary>
		/// Splits at the first CRLF: the text before it goes to publicKeyToken, the text after its
		/// two characters to caller, which stays null without a CRLF. Example: "abc\r\ndef" gives
		/// "abc" and "def".
		/// </summary>
		private static void GetEncryptedKey (string encryptedKey, out string publicKeyToken, out string caller)
		{
			int atIndex = encryptedKey.IndexOf (crlf);
			publicKeyToken = atIndex < 0 ? encryptedKey : encryptedKey.Substring (0, atIndex);
			caller = null; 

			if (atIndex >= 0) {
				caller = encryptedKey.Substring ( atIndex + 2);
			}
		}

		static ResourceSet resources;
	}
}
