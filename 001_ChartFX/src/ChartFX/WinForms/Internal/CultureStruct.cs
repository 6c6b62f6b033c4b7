/*
 * Holds an optional culture override that falls back to the ambient's culture, or to the current
 * culture without one, and persists it by name; AmbientUtils hands an ambient only to objects that
 * implement the matching interface.
 */
namespace ChartFX.WinForms.Internal
{
	using System;
	using System.Globalization;

	public struct AmbientCulture 
	{
		private CultureInfo culture;

		public bool IsFromAmbient 
		{
			get 
			{
				return (culture == null);
			}
		}

		public CultureInfo Get(IAmbient ambient) 
		{
			if (this.culture != null)
				return this.culture;
			if (ambient == null)
				return CultureInfo.CurrentCulture;
			return ambient.Culture;
		}

		public void Set(CultureInfo culture) 
		{
			this.culture = culture;
		}


		public void Serialize(string tagName, bool saving, IPersistBase pers) 
		{
			// On save the name is written; on load whatever the persister left becomes the
			// culture, and null clears the override back to ambient.
			String tempCulture = this.culture == null ? null : this.culture.Name;
			pers.Serialize(tagName, ref tempCulture);
			if (saving)
				return;
			if (tempCulture != null) {
				this.culture = new CultureInfo(tempCulture);
				return;
			}
			this.culture = null;
		}
		
	}

	public sealed class AmbientUtils 
	{
		private AmbientUtils() { }

		public static void SetAmbient(object obj, IAmbient ambient)
		{
			if (obj == null)
				return;
			IRequiresAmbient req = obj as IRequiresAmbient;
			if (req != null)
				req.SetAmbient(ambient);
		}

		public static void SetFrameAmbient(object obj, IFrameAmbient ambient)
		{
			if (obj == null)
				return;
			IRequiresFrameAmbient req = obj as IRequiresFrameAmbient;
			if (req != null)
				req.SetAmbient(ambient);
		}

	}
}
