/*
 * Expands info-string masks into display text for one series and point. It also reports license
 * status and reads localized resource strings. When no mask is given, BuildInfoString takes one
 * from the gallery attributes or from a named text found by LookupText. It then walks the mask
 * character by character, copying literal text and replacing %-tokens with values, labels, totals
 * and percentages from the active data. LookupText prefers propertyBag entries and loads local
 * resources on first use.
 */
using System;
using System.Globalization;
using System.Resources;
using System.Text;
using System.Threading;

namespace ChartFX.WinForms
{
	public partial class Chart
	{
		//-----------------------------------------------------------------------------
		// DISPLAY
		//-----------------------------------------------------------------------------

		private string BuildInfoString(string mask, HitType hitType, int series, int point, ChartFX.WinForms.Internal.GetInfoStringFlag flags, string lineBreak)
		{
			// Negative indices are clamped to 0, so a hit outside any series or point still reads
			// series 0, point 0.
			series = Math.Max(series, 0);
			point = Math.Max(point, 0);
			ChartFX.WinForms.Internal.IData data = activeDataValues;
			SeriesAttributes attributes = GetSeriesAttributes(series);
			Axis axisX = attributes.AxisX;
			Axis axisY = attributes.AxisY;
			Gallery gallery = attributes.Gallery;
			ChartFX.WinForms.Internal.GalleryProp prop = attributes.TypeProp;
			CultureInfo culture = Culture;
			ValueFormat xFormat = axisX.GetActiveFormat();
			ValueFormat yFormat = axisY.GetActiveFormat();
			// Percentages follow the Y axis decimals; for example, Decimals 2 gives "N2", so
			// 12.345 prints as 12.35 in the chart culture.
			string percentFormat = "N" + yFormat.Decimals.ToString(CultureInfo.InvariantCulture);

			// Ini values are used only when YFrom has data and the gallery declares UseIniValues.
			bool useIni = data.YFrom.HasData && (prop & ChartFX.WinForms.Internal.GalleryProp.UseIniValues) != 0;
			bool hasX = data.X.HasData;

			if (mask == null) {
				if ((prop & ChartFX.WinForms.Internal.GalleryProp.InfoString) != 0) {
					// The numeric value of hitType becomes the base attribute flags, with XData
					// and IniData added on top.
					ChartFX.WinForms.Internal.GalleryAttrFlag attrFlags = (ChartFX.WinForms.Internal.GalleryAttrFlag)hitType;
					if (hasX)
						attrFlags |= ChartFX.WinForms.Internal.GalleryAttrFlag.XData;
					if (useIni)
						attrFlags |= ChartFX.WinForms.Internal.GalleryAttrFlag.IniData;
					mask = (string)attributes.GalleryType.GetAttr((int)attributes.Gallery, ChartFX.WinForms.Internal.GalleryAttribute.InfoString, (int)attrFlags, null);
				} else {
					string maskName;
					// Fallback masks are tested in priority order: percentage, ini, XY, between,
					// default; the first match wins.
					if ((prop & ChartFX.WinForms.Internal.GalleryProp.Percentage) != 0)
						maskName = "Mask.Percentage";
					else if (useIni)
						maskName = "Mask.Ini";
					else if (hasX)
						maskName = "Mask.XY";
					else if (hitType == HitType.Between)
						maskName = "Mask.Between";
					else
						maskName = "Mask.Default";
					mask = LookupText(maskName);
				}
			}

			object numSeriesPaint = attributes.GalleryType.GetAttr((int)attributes.Gallery, ChartFX.WinForms.Internal.GalleryAttribute.NumSeriesPaint, null, null);
			// The group width used by digit-suffixed tokens comes from NumSeriesPaint when the
			// gallery supplies it, else from RequiredSeries.
			int seriesPerGroup = (numSeriesPaint != null) ? (int)numSeriesPaint : attributes.RequiredSeries;

			// Totals are computed lazily on the first token that needs them and then reused for
			// the rest of the mask; the series total is computed again when the series changes.
			double seriesTotal = Hidden;
			int seriesTotalIndex = -1;
			double pointTotal = Hidden;
			double unusedLow, unusedHigh;
			// Each token kind keeps its own offset, which grows each time that token repeats; for
			// example, "%v %v" reads point and point+1.
			int vIndex = 0, xIndex = 0, fromIndex = 0, legendIndex = 0, keyIndex = 0;
			int pos = 0;
			int length = mask.Length;
			bool multiGallery = globalAttributes.HasMultiFlag(ChartFX.WinForms.Internal.MultiFlag.Gallery);
			int pointCount = data.Points;
			int groupStart = -1;
			int originalSeries = series;
			StringBuilder sb = new StringBuilder(128);

			while (pos < length) {
				bool skipSeparators = false;
				char ch = mask[pos];
				if (ch != '%') {
					if (lineBreak != null && ch == '\n')
						sb.Append(lineBreak);
					else
						sb.Append(ch);
				} else {
					pos++;
					ch = (pos < length) ? mask[pos] : '\0';
					// A lowercase hex digit after '%' is not a token; the default case writes it
					// back as literal text.
					bool isHex = (ch >= '0' && ch <= '9') || (ch >= 'a' && ch <= 'f');
					series = originalSeries;

					// A non-hex token followed by a digit, such as "%v2", picks a series inside
					// the current group.
					if (!isHex && pos + 1 < length) {
						char next = mask[pos + 1];
						if (char.IsDigit(next)) {
							if (groupStart == -1) {
								if (!multiGallery) {
									// With 3 series per group and series 7, groupStart is 6, so
									// "%v2" reads series 7.
									groupStart = series / seriesPerGroup * seriesPerGroup;
								} else {
									groupStart = series;
									// With several galleries, the group starts at the first of the
									// adjacent preceding series that share this gallery.
									while (groupStart > 0 && GetSeriesAttributes(groupStart - 1).Gallery == gallery)
										groupStart--;
								}
							}
							int offset = next - '1';
							pos++;
							// A digit beyond the group width ends expansion and returns the text
							// built so far.
							if (offset >= seriesPerGroup)
								return sb.ToString();
							series = groupStart + offset;
							// Choosing a series explicitly restarts every repeat offset for the
							// tokens that follow.
							vIndex = xIndex = fromIndex = legendIndex = keyIndex = 0;
						}
					}

					string text = null;
					double value = Hidden;
					ValueFormat format = yFormat;
					bool isText = false;
					ChartFX.WinForms.Internal.ILabelCollection labels;

					switch (ch) {
						case '%':
							sb.Append('%');
							break;
						case 'L':
							if (pointAttributes != null) {
								PointAttributes pointAttr = pointAttributes.FindStored(series, point);
								if (pointAttr != null)
									text = pointAttr.Text;
								if (text == null) {
									pointAttr = pointAttributes.FindStored(-1, point);
									if (pointAttr != null)
										text = pointAttr.Text;
								}
							}
							isText = true;
							break;
						case 'N':
							sb.Append(point);
							break;
						case 'S':
							sb.Append(series);
							break;
						case 'P':
						case 'T':
							if (DataValues.IsHiddenValue(pointTotal))
								pointTotal = data.GetPointTotal(point, out unusedLow, out unusedHigh);
							if (ch == 'T') {
								value = pointTotal;
							} else {
								// A zero total yields 0 instead of dividing; for example, Y 25
								// with a point total of 200 gives 12.5.
								double pointPercent = (pointTotal == 0.0) ? 0.0 : data.Y[series, point] / pointTotal * 100.0;
								sb.Append(pointPercent.ToString(percentFormat, culture));
							}
							break;
						case 'p':
						case 't':
							// The total is recomputed when a digit-suffixed token has switched to
							// another series.
							if (DataValues.IsHiddenValue(seriesTotal) || seriesTotalIndex != series) {
								seriesTotal = data.GetSeriesTotal(series, out unusedLow, out unusedHigh);
								seriesTotalIndex = series;
							}
							if (ch == 't') {
								value = seriesTotal;
							} else {
								double seriesPercent = (seriesTotal == 0.0) ? 0.0 : data.Y[series, point] / seriesTotal * 100.0;
								sb.Append(seriesPercent.ToString(percentFormat, culture));
							}
							break;
						case 'i':
							if (useIni) {
								// The index wraps modulo the point count; with point 4, 5 points
								// and fromIndex 1, it reads point 0.
								value = data.YFrom[series, (point + fromIndex) % pointCount] / axisY.ScaleUnit;
								fromIndex++;
							}
							break;
						case 'k':
							isText = true;
							labels = data.GetValuesLegend(true);
							if (labels != null)
								text = labels[(point + keyIndex) % pointCount];
							keyIndex++;
							break;
						case 'l':
							isText = true;
							labels = data.GetValuesLegend(false);
							if (labels != null)
								text = labels[(point + legendIndex) % pointCount];
							legendIndex++;
							break;
						case 's':
							isText = true;
							labels = data.GetSeriesAttributes();
							if (labels != null)
								text = labels[series];
							break;
						case 'v':
							// The value is divided by ScaleUnit so it shows in the axis's display
							// units.
							value = data.Y[series, point + vIndex] / axisY.ScaleUnit;
							vIndex++;
							break;
						case 'x':
							if (hasX) {
								value = data.X[series, (point + xIndex) % pointCount] / axisX.ScaleUnit;
								format = xFormat;
								xIndex++;
							}
							break;
						default:
							if (isHex) {
								sb.Append('%');
								// Stepping back makes the following pos++ land on the hex digit,
								// so "%3" is emitted literally.
								pos--;
							}
							break;
					}

					if (isText) {
						if (!string.IsNullOrEmpty(text))
							sb.Append(ChartUtilities.ToInfoStringText(culture, text, flags));
						else
							skipSeparators = true;
					} else if (!DataValues.IsHiddenValue(value)) {
						sb.Append(format.FormatNumber(value));
					}
				}

				pos++;
				// After an empty label, following newlines, spaces and dashes are skipped, so "%l
				// - %v" without a legend shows just the value.
				if (skipSeparators) {
					while (pos < length) {
						ch = mask[pos];
						if (ch != '\n' && ch != ' ' && ch != '-')
							break;
						pos++;
					}
				}
			}

			return sb.ToString();
		}

		//-----------------------------------------------------------------------------

		internal string GetLicenseStatus(out string code)
		{
			code = null;
			ChartFX.WinForms.Internal.LicenseFlags licenseFlags = license.GetFeatureFlags();
			int value = (int)licenseFlags;
			// Flag a is checked first and returns "LicExpired" with a null code.
			if ((licenseFlags & ChartFX.WinForms.Internal.LicenseFlags.a) != 0)
				return "LicExpired";
			if ((licenseFlags & ChartFX.WinForms.Internal.LicenseFlags.x) != 0) {
				// For the other outcomes, code holds the flag value in hex; for example, 26 gives
				// "1A".
				code = value.ToString("X", Culture);
				return "LicInvalid";
			}
			code = value.ToString("X", Culture);
			return "LicError";
		}

		//-----------------------------------------------------------------------------

		internal static string GetResourceString(string name)
		{
			ResourceManager manager = GetResourceManager("CfxStrings", null);
			// With tryParents true, a missing culture falls back to its parent resources; the set
			// is closed once the string is read.
			ResourceSet set = manager.GetResourceSet(Thread.CurrentThread.CurrentUICulture, true, true);
			string text = set.GetString(name);
			set.Close();
			return text;
		}

		internal static string FormatResource(string name, params object[] args)
		{
			string format = GetResourceString(name);
			// The text comes from the UI culture, but arguments are formatted with the current
			// culture.
			return string.Format(Thread.CurrentThread.CurrentCulture, format, args);
		}

		//-----------------------------------------------------------------------------

		private string LookupText(string key)
		{
			// A non-null propertyBag entry overrides the resource text for the same key.
			if (propertyBag != null) {
				string text = (string)propertyBag[key];
				if (text != null)
					return text;
			}
			// Local resources are loaded on the first lookup and reused afterwards.
			if (localResources == null)
				EnsureStringResources();
			return localResources.GetString(key);
		}
	}
}
