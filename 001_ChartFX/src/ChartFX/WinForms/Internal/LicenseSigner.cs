/*
 * Wraps an RSACryptoServiceProvider that signs and verifies license data with SHA-1. The key comes
 * from a newly created provider, an XML file or an XML string, and the provider is asked not to
 * persist it. SignToBase64 and SignStream write an optional base64 data part and CRLF, then the
 * base64 signature; VerifySignature checks such a pair. Dispose clears the key and leaves the
 * instance without one.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Globalization;

namespace ChartFX.WinForms.Internal
{
	internal sealed class LicenseSigner : IDisposable
	{
		public LicenseSigner ()
		{
			csp = CreateKey ();
		}

		public LicenseSigner (string xmlFileName)
		{
			csp = CreateFromFile (xmlFileName);
		}

		/// <summary>
		/// The int argument is not used. The key is read from an XML string, and csp stays null if
		/// it can't be parsed.
		/// </summary>
		public LicenseSigner (string privateKey, int priv)
		{
			csp = CreateFromXml (privateKey);
		}

		private static RSACryptoServiceProvider CreateKey ()
		{
			CspParameters cspParameters = new CspParameters ();
			cspParameters.KeyContainerName = LicenseSigner.KeyContainerName;
			cspParameters.Flags = CspProviderFlags.UseMachineKeyStore;
			RSACryptoServiceProvider rsa;
			// permanentKey chooses which constructor is tried first, the named machine-store
			// container or the default one. The other serves as the fallback, and null is returned
			// if both throw.
			if (LicenseSigner.permanentKey)
			{
				try {
					rsa = new RSACryptoServiceProvider (cspParameters);
				} catch {
					try {
						rsa = new RSACryptoServiceProvider ();
					} catch {
						return null;
					}
				}
			} else {
				try {
					rsa = new RSACryptoServiceProvider ();
				} catch {
					try {
						rsa = new RSACryptoServiceProvider (cspParameters);
					} catch {
						return null;
					}
				}
			}
			try {
				// A failure to set PersistKeyInCsp is ignored, so the provider is still returned.
				rsa.PersistKeyInCsp = false;
			} catch {
			}
			return rsa;
		}
		
		private static string ReadFile (string path)
		{
			StreamReader stream = File.OpenText (path);
			string xml = stream.ReadToEnd ();
			stream.Close ();
			return xml;
		}

		private static RSACryptoServiceProvider CreateFromXml (string xml)
		{
			RSACryptoServiceProvider csp = CreateKey ();
			try {
				csp.FromXmlString (xml);
				return csp;
			} catch {
				return null;
			}
		}
		
		private static RSACryptoServiceProvider CreateFromFile (string path)
		{
			string xml = ReadFile (path);
			return CreateFromXml (xml);
		}

		private static void CreateXml (RSACryptoServiceProvider csp, string pathPublic, string pathPrivate)
		{
			StreamWriter stream = File.CreateText (pathPublic);
			stream.Write(csp.ToXmlString(false));
			stream.Close ();
			
			stream = File.CreateText (pathPrivate);
			stream.Write(csp.ToXmlString(true));
			stream.Close ();
		}

		public void Dispose ()
		{
			if (csp != null)
			{
				csp.Clear ();
				csp = null;
			}
		}

		public void SaveKeyFiles (string pathPublic, string pathPrivate)
		{
			CreateXml (csp, pathPublic, pathPrivate);
		}
		
		/// <summary>
		/// The signature covers the SHA-1 hash of buffer. With newLines, the output is base64 data,
		/// CRLF, then base64 signature; otherwise only the signature.
		/// </summary>
		public string SignToBase64 (byte[] buffer, bool newLines)
		{
			SHA1CryptoServiceProvider sha = new SHA1CryptoServiceProvider ();
			byte[] hash = csp.SignData (buffer, sha);

			StringWriter writer = new StringWriter (CultureInfo.CurrentCulture);
            String b64 = Convert.ToBase64String(hash);
			if (newLines) {
				writer.Write (Convert.ToBase64String (buffer));
				writer.Write ("\r\n");
			}
			writer.Write (b64);
			writer.Close ();
			sha.Clear ();
			return writer.ToString ();
		}

		/// <summary>
		/// Reads Length bytes from position 0 with a single Read call, then signs them.
		/// </summary>
		public string SignStream (Stream stream, bool newLines)
		{
			int length = (int)stream.Length;
			byte[] buffer = new byte[length];
			stream.Position = 0;
			stream.Read (buffer, 0, length);
			return SignToBase64 (buffer, newLines);
		}

		/// <summary>
		/// Decodes both strings, hashes the decoded data with SHA-1 and checks the signature over
		/// that hash. It returns false with InvalidEncoding for bad or null base64, Sha1Missing,
		/// DataMismatch or VerificationFailure. With no key it returns false and leaves reason
		/// unchanged.
		/// </summary>
		public bool VerifySignature (string b64hash, string b64signature, ref LicenseFlags reason)
		{
			SHA1CryptoServiceProvider sha;
			byte[] hash, signature;

			try {
                hash = Convert.FromBase64String(b64hash);
                signature = Convert.FromBase64String(b64signature);
			} catch {
				reason = LicenseFlags.InvalidEncoding;
				return false;
			}

			try {
				sha = new SHA1CryptoServiceProvider ();
			} catch {
				reason = LicenseFlags.Sha1Missing;
				return false;
			}

			bool ok = false;
			if (csp != null)
			{
				try {
					byte[] newHash = sha.ComputeHash (hash);
					ok = csp.VerifyHash(newHash, null, signature);
					if (!ok)
						reason = LicenseFlags.DataMismatch;
				} catch {
					reason = LicenseFlags.VerificationFailure;
				}
			}
			sha.Clear ();
			return ok;
		}

		internal static string KeyContainerName = "SysaVo_ChartFX";
		private static bool permanentKey = false;

		RSACryptoServiceProvider csp;
	}
}
