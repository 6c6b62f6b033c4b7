/*
 * Draws high/low style charts where each plotted item is built from a group of three or four
 * consecutive series (low, open, close, high) at the same point. The DynamicSeries case of GetAttr
 * fixes the group's bounds in shared fields (nSeries, nLastSeries, iOrigin) and decides the bar
 * direction by comparing close with open. Paint reads those fields and draws one segment per call,
 * carrying the previous pixel in yPrev, so the calls for a group depend on series order. Reset and
 * bFirst make the next call start a new group. RandomDataDesign writes sample values into the same
 * slot layout.
 */
using System;
using System.ComponentModel;
using ChartFX.WinForms.Internal;
namespace ChartFX.WinForms.Galleries
{
	public sealed class HighLow : IGalleryType, IPersistable, IRequiresAmbient
	{
		/// <summary>
		/// True when the next DynamicSeries call must capture a new group; Reset, the group's last
		/// series and an unusable group set it back.
		/// </summary>
		private bool bFirst = true;
		private int nSeries;
		private int nLastSeries;
		private bool bPrevOutOfRange;
		/// <summary>
		/// Pixel of the previously painted slot in the group; together with bPrevOutOfRange it is
		/// read by the next Paint call.
		/// </summary>
		private int yPrev;
		private int iOrigin;
		private bool bUp;
		/// <summary>
		/// Set when the group does not fit the series count; Paint then skips drawing entirely.
		/// </summary>
		private bool bLast;
		/// <summary>
		/// Persisted under "HiLowClose4Series"; for gallery 9 it switches the group size from 3 to
		/// 4 series.
		/// </summary>
		private bool m_bHLClose4Series;
		string m_strLabel = null;
		IAmbient m_ambient;

		public HighLow()
		{

		}

		#region Implementing IPersistable

		void ChartFX.WinForms.Internal.IPersistable.Serialize(bool saving, ChartFX.WinForms.Internal.IPersistBase Data)
		{
			Data.Serialize("HiLowClose4Series", ref m_bHLClose4Series, false);
		}

		#endregion

		#region Implementing IRequiresAmbient
		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			m_ambient = ambient;
		}
		#endregion

		#region Implementing IGalleryType

		void IGalleryType.Reset()
		{
			bFirst = true;
		}

		int ChartFX.WinForms.Internal.IGalleryType.GetNumSeries(int g)
		{
			return m_NumSeries(g);
		}

		ChartFX.WinForms.Internal.GalleryProp ChartFX.WinForms.Internal.IGalleryType.GetProperties(int g)
		{
			return GalleryProp.Horz | GalleryProp.SideBySide | GalleryProp.Cylinder | GalleryProp.Axis | GalleryProp.InfoString;
		}

		/// <summary>
		/// DynamicSeries maps the current series to the series whose attributes are used. The other
		/// cases return the shared bar highlight, mask-string keys, a sample-data designer or the
		/// display label.
		/// </summary>
		object ChartFX.WinForms.Internal.IGalleryType.GetAttr(int g, GalleryAttribute gat, object param, PaintMarkBase info)
		{
			bool bWrap;
			int numTotal, ind;
			switch (gat)
			{
				case GalleryAttribute.DynamicSeries:
					// First series greater than last series means series are visited in descending
					// order, so the group extends downward.
					bWrap = info.m_firstSeries > info.m_lastSeries;
					numTotal = m_NumSeries((int) info.m_attributesThis.gallery);
					if (bFirst || info.m_bFirst)
					{
						nSeries = info.m_currentSeries;
						if (bWrap)
						{
							// Example: with 4 series per group and a start at series 7 when
							// wrapping, the last is 4 and iOrigin is 4.
							nLastSeries = nSeries - (numTotal - 1);
						}
						else
						{
							nLastSeries = nSeries + (numTotal - 1);
						}
						bFirst = false;
						iOrigin = Math.Min(nSeries, nLastSeries);
						bUp = true;
						bLast = false;
					}
					else if (info.m_currentSeries == nLastSeries)
					{
						// The group ends at its last series only when on the final point or when
						// not clustered; otherwise clustering revisits the group.
						if ((info.m_currentPoint == info.m_lastPoint) || !info.IsFlag(AttributesFlags.Cluster))
						{
							bFirst = true;
						}
					}

					if (g == 9)
					{
						ind = iOrigin;
					}
					else
					{
						IDataArray array = info.m_scaleInfo.m_data.Y;
						if (info.IsMulti(MultiFlag.Gallery))
						{
							// Example: iOrigin 4, 4 per group, 6 series: 8 > 6, so the group is
							// incomplete and is not drawn.
							bLast = iOrigin + numTotal > info.m_scaleInfo.m_seriesCount;
						}
						else
						{
							// Outside a multi-gallery chart the group must also start on a
							// multiple of the group size.
							bLast = (iOrigin + numTotal > info.m_scaleInfo.m_seriesCount) || (iOrigin % numTotal != 0);
						}

						if (bLast)
						{
							bFirst = true;
						}
						else
						{
							// Up means the close slot (origin+2) is at least the open slot
							// (origin+1).
							bUp = array[2 + iOrigin, info.m_currentPoint] >= array[1 + iOrigin, info.m_currentPoint];
						}

						// The body slot takes the attributes of open when rising and of close when
						// falling; every other slot uses the group's first series.
						if (bWrap ? (info.m_currentSeries == iOrigin + 1) : (info.m_currentSeries == iOrigin + 2))
						{
							ind = bUp ? iOrigin + 1 : iOrigin + 2;
						}
						else
						{
							ind = iOrigin;
						}
					}
					// Clamped so a partial group never returns an index past the last series.
					return Math.Min(ind, info.m_scaleInfo.m_seriesCount - 1);

				case GalleryAttribute.Highlight:
					return Chart.GetPointAttributes(Gallery.Bar, param);

                case GalleryAttribute.InfoString:
				{
					string strKey;
					if ((g == 16) || (g == 17))
					{
						strKey = "Mask.OHLC";
					}
					else if (g != 9)
					{
						strKey = "Mask.Default";
					}
					else if (HighLowClose4Series)
					{
						strKey = "Mask.HLC_O";
					}
					else
					{
						strKey = "Mask.HLC";
					}
                    return m_ambient.GetStringFromTable(strKey);
				}

				case GalleryAttribute.DesignObject:
					return new RandomDataDesign(g, m_bHLClose4Series);

				case GalleryAttribute.DesignString:
					m_strLabel = param as string;
					return null;

				default:
					return null;
			}
		}

		/// <summary>
		/// Draws one slot of the current group and returns row/column steps: (1,0) moves on
		/// normally, while (0,1) marks the end of a clustered group.
		/// </summary>
		void ChartFX.WinForms.Internal.IGalleryType.Paint(int g, PaintMarkBase info, out int nRow, out int nCol)
		{
			if (bLast)
			{
				info.m_nThisCluster = 1;
				nRow = 1;
				nCol = 0;
				return;
			}

			IDataArray array = info.m_scaleInfo.m_data.Y;
			int dZPos = 0, dZWidth = info.m_zWidth, xyPos = info.m_xyIndex;
			int nLocalSeries;

			if (!info.m_hidden)
			{
				int numTotal = m_NumSeries((int) info.m_attributesThis.gallery);
				bool bWrap = info.m_firstSeries > info.m_lastSeries;
				int nCluster = info.m_currentSeries - iOrigin;

				// When the order in which series are visited does not match the 3D rotation, the
				// slot index is mirrored and the direction flag flipped. Example: 4 per group,
				// slot 1 becomes slot 2.
				bool lineFlag = info.m_bDetecting ? !bWrap : bWrap;
				int angle = info.m_scaleInfo.m_bHorizontal ? info.m_engine3D.AngleY : info.m_engine3D.AngleX;
				if (lineFlag == (info.m_engine3D.Rotated && (angle > 180)))
				{
					nCluster = numTotal - 1 - nCluster;
					bWrap = !bWrap;
				}

				int iLow = iOrigin;
				int iOpen = 1 + iOrigin;
				int iClose = 2 + iOrigin;
				int iHigh;
				// In the three-series layout, the third series is the high and the second the
				// close; slot 2 is renumbered 3 so it is handled as the high.
				if ((info.m_attributesThis.gallery == Gallery.HighLowClose) && !m_bHLClose4Series)
				{
					iHigh = iClose;
					iClose = iOpen;
					if (nCluster == 2)
					{
						nCluster = 3;
					}
				}
				else
				{
					iHigh = 3 + iOrigin;
				}

				// Tick slots are the ones drawn as thin ticks; the other slots are drawn as bar
				// bodies between consecutive values.
				bool bTick;
				if (info.m_attributesThis.gallery == Gallery.HighLowClose)
				{
					bTick = bWrap ? (nCluster != 1) : (nCluster != 3);
				}
				else
				{
					bTick = bWrap ? ((nCluster & 1) == 0) : (nCluster % 2 != 0);
				}

				// Example: width 30 with 3 side by side gives 10 pixels, cut to 3 below for ticks
				// and non-candlestick galleries, with depth cut to a third and moved one third in.
				int nWidth = info.m_xyWidth / info.m_nSideBySide;
				if (info.IsFlag(AttributesFlags.Cluster))
				{
					xyPos = info.m_xyIndex + info.m_scaleInfo.m_xSign * ((info.m_scaleInfo.m_xyDist + 1) / 2);
				}
				else
				{
					xyPos = info.m_xyIndex + info.m_scaleInfo.m_xSign * ((info.m_scaleInfo.m_xyDist - info.m_xyWidth + nWidth + 1) / 2 + nWidth * info.m_nSide);
				}

				if (bTick || (info.m_attributesThis.gallery != Gallery.Candlestick))
				{
					nWidth /= 3;
					dZWidth /= 3;
					dZPos += dZWidth;
				}

				bool bHLClose4 = (info.m_attributesThis.gallery == Gallery.HighLowClose) && m_bHLClose4Series;
				// With four series under HighLowClose, slot 2 draws nothing and the open index is
				// aliased to close.
				if (!bHLClose4 || (nCluster != 2))
				{
					if (bHLClose4)
					{
						iOpen = iClose;
					}

					// Each slot value is the larger or smaller of a pair of series, so the segment
					// spans between those values whatever their order.
					OpenHighLowClose attrib = (OpenHighLowClose) nCluster;

					switch (attrib)
					{
						case OpenHighLowClose.Low:
							info.m_dValue = Math.Max(array[iHigh, info.m_currentPoint], array[iLow, info.m_currentPoint]);
							break;

						case OpenHighLowClose.Open:
							info.m_dValue = Math.Max(array[iOpen, info.m_currentPoint], array[iClose, info.m_currentPoint]);
							break;

						case OpenHighLowClose.Close:
							info.m_dValue = Math.Min(array[iClose, info.m_currentPoint], array[iOpen, info.m_currentPoint]);
							break;

						case OpenHighLowClose.High:
							info.m_dValue = Math.Min(array[iHigh, info.m_currentPoint], array[iLow, info.m_currentPoint]);
							break;

						default:
							nRow = 1;
							nCol = 0;
							return;
					}

					bool bOutOfRange;
					// Out-of-range values are clamped to the axis limits; the flag suppresses the
					// tick drawn beside a clamped point.
					if (info.m_dValue > info.m_maxY)
					{
						info.m_dValue = info.m_maxY;
						bOutOfRange = true;
					}
					else if (info.m_dValue < info.m_minY)
					{
						info.m_dValue = info.m_minY;
						bOutOfRange = true;
					}
					else
					{
						bOutOfRange = false;
					}

					int yVal = info.m_axisY.ValueToPixel(info.m_scaleInfo, info.m_dValue);

					// The group's first series only records its pixel; later slots draw from yPrev
					// to the current value.
					if (info.m_bPaint && (info.m_currentSeries != nSeries))
					{
						int horzXPos = xyPos - info.m_scaleInfo.m_xSign * nWidth / 2;
						int horzWidth = Math.Max(nWidth, (int) info.m_attributesThis.markerSize);
						if (!bPrevOutOfRange && !bTick && (info.m_attributesThis.gallery == Gallery.OpenHighLowClose))
						{
							int horzYPos = bWrap ? yPrev : yVal;
							Bar.DrawBar(info, bUp ? horzXPos - horzWidth : horzXPos + nWidth, horzYPos, horzWidth, horzYPos, info.m_p3DMarker.z + dZPos, dZWidth, Face.Top | Face.Bottom);
						}

						if (!bTick || (yPrev != yVal) || info.IsFlag(AttributesFlags.Show3D))
						{
							Bar.DrawBar(info, horzXPos, yVal, nWidth, yPrev, info.m_p3DMarker.z + dZPos, dZWidth, Face.All);
						}

						if (!bOutOfRange && !bTick && (info.m_attributesThis.gallery != Gallery.Candlestick))
						{
							int yBottom, yTop;
							if (bWrap)
							{
								yBottom = info.m_bBorders ? yVal : yVal + 1;
								yTop = yVal;
							}
							else
							{
								yBottom = yPrev;
								yTop = info.m_bBorders ? yPrev : yPrev - 1;
							}
							Bar.DrawBar(info, bUp ? horzXPos + nWidth : horzXPos - horzWidth, yTop, horzWidth, yBottom, info.m_p3DMarker.z + dZPos, dZWidth, Face.Top | Face.Bottom);
						}
					}
					// Saved for the next slot in the group.
					yPrev = yVal;
					bPrevOutOfRange = bOutOfRange;
				}
			}

			nLocalSeries = info.m_currentSeries;
			// In clustered mode, after the group's last series, the current series is rewound to
			// the group's start for the next point.
			if (info.IsFlag(AttributesFlags.Cluster) && (nLocalSeries == nLastSeries))
			{
				if (info.m_currentPoint != info.m_lastPoint)
				{
					info.m_currentSeries = nSeries;
					info.m_nThisCluster = info.GetReqSeries(nLocalSeries);
				}
				nRow = 0;
				nCol = 1;
				return;
			}

			info.m_xyIndex = xyPos;
			info.GetPointPos();
			info.m_p3DMarker.z = info.m_p3DMarker.z + dZPos;
			nRow = 1;
			nCol = 0;
		}

		#endregion

		[DefaultValue(false)]
		[Browsable(false)]
		public bool HighLowClose4Series
		{
			get
			{
				return m_bHLClose4Series;
			}
			set
			{
				m_bHLClose4Series = value;
			}
		}
		/// <summary>
		/// Three series only for gallery 9 without the four-series option; every other case uses
		/// four.
		/// </summary>
		int m_NumSeries(int g)
		{
			return (g == 9 && !m_bHLClose4Series) ? 3 : 4;
		}

		public override string ToString()
		{
			return m_strLabel != null ? m_strLabel : "HighLow";
		}
	}

	/// <summary>
	/// Produces random sample OHLC data for design time, using the range given by SetRange, which
	/// must be called before GetRandomData.
	/// </summary>
	sealed class RandomDataDesign : IGalleryDesign
	{
		Gallery m_gallery;
		double m_dMax;
        double m_dMin;
		bool m_bHLClose;

		public RandomDataDesign(int g, bool hlclose)
		{
			m_gallery = (Gallery) g;
			m_bHLClose = hlclose;
		}

		/// <summary>
		/// Writes one point's values into pData at the slot indices; unsupported galleries leave
		/// pData untouched.
		/// </summary>
		void IGalleryDesign.GetRandomData(double[] pData, Random rand, int s, int p, int stepS, int stepP)
		{
			int iLow = 0, iHigh = 3, iClose = 2, iOpen = 1;
			double dLow, dHigh, dOpen, dClose;

			switch(m_gallery)
			{
				case Gallery.OpenHighLowClose:
				case Gallery.Candlestick:
					iLow = 0;
					iHigh = 3;
					iClose = 2;
					iOpen = 1;
					break;

				// The three-series layout has no open slot, marked by -1 and skipped when writing.
				case Gallery.HighLowClose:
					if (!m_bHLClose)
					{
						iLow = 0;
						iHigh = 2;
						iClose = 1;
						iOpen = -1;
					}
					break;

				default:
					return;
			}

			// Example: range 0 to 100 gives a low in [0,25) and a high in [75,100); open falls in
			// the lower half of that span and close in the upper half.
			dLow = m_dMin + (m_dMax - m_dMin) * rand.NextDouble() / 4;
			dHigh = m_dMin + (m_dMax - m_dMin) * (0.75 + rand.NextDouble() / 4);

			dOpen = dLow + rand.NextDouble() * (dHigh - dLow) / 2;
			dClose = dHigh - rand.NextDouble() * (dHigh - dLow) / 2;

			// A coin flip swaps open and close so that both rising and falling bars appear.
			if (rand.NextDouble() < .5)
			{
				ChartUtilities.Swap(ref dOpen, ref dClose);
			}

			pData[iLow] = dLow;
			pData[iHigh] = dHigh;
			pData[iClose] = dClose;
			if (iOpen != -1)
			{
				pData[iOpen] = dOpen;
			}
		}

		void IGalleryDesign.SetRange(double dMin, double dMax)
		{
			m_dMax = dMax;
			m_dMin = dMin;
		}

		int IGalleryDesign.DesiredSeries { get { return -1; } }
		int IGalleryDesign.DesiredPoints { get { return -1; } }
		string IGalleryDesign.GetLabel(int i) { return null; }
	}
}
