/*
 * Holds an optional font override that falls back to the ambient display's font, or to a default
 * font without an ambient; replacing or disposing passes the held font to ChartUtilities.Dispose.
 */
namespace ChartFX.WinForms.Internal
{
	using System;
	using System.Drawing;

	public struct AmbientFont : IDisposable 
	{
		Font font;

		public Font Get(IAmbientDisplay ambient) 
		{
			if (font != null)
				return font;
			if (ambient == null)
				return ChartUtilities.GetDefaultFont();
			return ambient.AmbientFont;
		}

		public bool IsFromAmbient 
		{
			get 
			{
				return (font == null);
			}
		}

		public void Set(Font font) 
		{
			// Setting the same instance again must not release the font that stays held.
			if (this.font == font)
				return;
			ChartUtilities.Dispose(ref this.font, false);
			this.font = font;
		}

		public void Serialize(string tagName, IPersistBase pers) 
		{
			pers.Serialize (tagName, ref this.font);
		}

		public void Dispose() 
		{
			ChartUtilities.Dispose(ref this.font, false);
		}
	}
}
