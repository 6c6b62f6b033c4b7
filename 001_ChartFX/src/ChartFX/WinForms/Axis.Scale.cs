/*
 * Works out an axis's tick steps and maps values to pixels and back. CalculateStep picks a data
 * range and hands it to ComputeLabelLayout, which counts how many measured labels fit in the
 * available space and stores the resulting step negated in majorStep. With AutoLabelLayout on a
 * horizontal axis with labels, each rotation mode is tried and the one giving the smallest step is
 * kept. UpdateRange widens the stored bounds as values arrive. ComputePixelScale must run before
 * ValueToPixel and PixelToValue, since they share pixelScale, minView and bottomMargin.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using ChartFX.WinForms.Internal;
using ChartFX.WinForms.Internal.Highlight;

namespace ChartFX.WinForms
{
	public abstract partial class Axis : AxisSectionBase, IPersistable, ILegendItemCollection,
										 IScrollBarContainer, IUIObjPaint, IUIObjectTrack, IHighlightObject, IRequiresAmbient, IRequiresIndex, IDisposable
	{
		/// <summary>
		/// Exits early, leaving majorStep as it was, when the axis is hidden, auto step is off or
		/// dataMinimum is invalid.
		/// </summary>
		[
		Browsable( false ),
		EditorBrowsable( EditorBrowsableState.Never )
		]
		public void CalculateStep( ScaleInfoBase scaleInfo, IGraphicsEx gx, int availableSpace, bool processPane )
		{
			// A negative minor step becomes zero, so the minorStep <= 0.0 test in
			// ComputeLabelLayout fills it in.
			if( minorStep <= 0.0 )
			{
				minorStep = 0.0;
			}

			if( ( styles & AxisStyles.Hide ) != 0 )
			{
				return;
			}

			if( !IsAutoStep )
			{
				return;
			}

			if( !IsValidValue( dataMinimum ) )
			{
				return;
			}

			// On a log axis the step is logBase raised to the floor of log(dataMinimum). For
			// example, base 10 with dataMinimum 250 gives log 2.39, floor 2, so majorStep is -100.
			if( logBase != 0.0 )
			{
				majorStep = -Math.Pow( logBase, Math.Floor( ValueToLog( dataMinimum ) ) );
				return;
			}

			if( processPane )
			{
				// Removes the margin and end inset so labels are fitted only to the plotted span,
				// matching ComputePixelScale with excludeMargins.
				availableSpace -= bottomMargin + endInset;
			}

			if( cachedScaleData == null )
			{
				CacheScaleData( scaleInfo );
			}

			double num;
			// Uses the cached-value span (dataMax - minValue, not made absolute) unless scrolling
			// from min/max is requested; then it uses the view span, and otherwise the data span.
			if( cachedScaleData.HasValues() && !calculateScrollFromMinMax )
			{
				if( !IsValidValue( dataMax ) )
				{
					return;
				}
				if( !IsValidValue( minValue ) )
				{
					return;
				}
				num = dataMax - minValue;
			}
			else if( calculateScrollFromMinMax )
			{
				num = Math.Abs( maxView - minView );
			}
			else
			{
				num = Math.Abs( dataMaximum - dataMinimum );
			}

			// With no room at all, the whole range becomes one step.
			if( availableSpace < 0 )
			{
				majorStep = -Math.Abs( num );
				return;
			}

			num = GetLogScaleValue( scaleInfo, num, availableSpace );
			// A zero range skips the label layout and leaves majorStep at 0.
			if( num == 0.0 )
			{
				majorStep = 0.0;
				return;
			}

			Size size;
			// The label extent is measured once and reused for every layout attempt below.
			ILabelCollection labelCollection = GetLabelsWithExtent( gx, false, out size );
			bool flag = !labelCollection.IsEmpty;
			// These values are kept so a repaint is requested only if the chosen layout differs
			// from the one on entry.
			AxisStyles previousStyles = styles;
			int previousAngle = rotationAngle;

			// Auto layout starts from Normal, so the baseline step carries no leftover rotation or
			// two-level style.
			if( ( styles & AxisStyles.AutoLabelLayout ) != 0 )
			{
				ApplyRotationMode( LabelRotation.Normal );
			}

			ComputeLabelLayout( scaleInfo, num, availableSpace, size, flag );

			if( !IsHorizontal( scaleInfo ) )
			{
				return;
			}
			if( ( styles & AxisStyles.AutoLabelLayout ) == 0 )
			{
				return;
			}
			if( !flag )
			{
				return;
			}

			LabelRotation bestRotation = LabelRotation.Normal;
			// The loop tries each remaining layout in enum order. A layout is kept only when it
			// strictly shrinks the step against the best layout found so far.
			double previousStep = Math.Abs( majorStep );
			for( LabelRotation rotation = LabelRotation.TwoLevels; rotation <= LabelRotation.Rotate90; rotation++ )
			{
				ApplyRotationMode( rotation );
				ComputeLabelLayout( scaleInfo, num, availableSpace, size, flag );
				if( Math.Abs( majorStep ) < previousStep )
				{
					bestRotation = rotation;
					previousStep = Math.Abs( majorStep );
				}
			}

			// The loop ends in the Rotate90 state with its step, so the winner is applied again
			// and recomputed.
			ApplyRotationMode( bestRotation );
			ComputeLabelLayout( scaleInfo, num, availableSpace, size, flag );
			if( ( styles != previousStyles ) || ( previousAngle != rotationAngle ) )
			{
				Repaint( repaintFlags );
			}
		}

		/// <summary>
		/// Estimates the label count and divides the range by it. For example, range 100, space 400
		/// and label width 40 plus padding 10 give 8 labels and a step of 12.5. The padding is the
		/// font size converted to physical units.
		/// </summary>
		private void ComputeLabelLayout( ScaleInfoBase scaleInfo, double range, int space, Size labelSize, bool hasLabels )
		{
			bool flag = IsHorizontal( scaleInfo );
			int num = scaleInfo.LogicalToPhysical( ( int )Font.Size );
			// Two-level labels use two rows, so the usable space doubles and the padding halves.
			if( ( ( styles & AxisStyles.Show2Levels ) != 0 ) && ( !scaleInfo.m_rotatedView || !flag ) )
			{
				space *= 2;
				num /= 2;
			}
			labelSize.Width += num;
			// Only the label height is scaled by heightFactor; the width keeps its padding.
			labelSize.Height = ( int )( labelSize.Height * heightFactor );

			if( rotationAngle != 0 )
			{
				RotateSize( flag, ref labelSize, rotationAngle );
			}

			int labelCount;
			// In a rotated 3D view, a point moved by space along the axis is projected and the
			// projected distance is used. The vertical count is also taken, and the larger wins,
			// unless this is a horizontal axis with RotateText.
			if( scaleInfo.m_rotatedView )
			{
				Point3D point = default( Point3D );
				Point origin = scaleInfo.m_engine3D.Project( ref point );
				if( flag )
				{
					point.x = space;
				}
				else
				{
					point.y = space;
				}
				Point end = scaleInfo.m_engine3D.Project( ref point );
				labelCount = Math.Abs( end.X - origin.X ) / labelSize.Width;
				if( !flag || ( ( styles & AxisStyles.RotateText ) == 0 ) )
				{
					int verticalCount = Math.Abs( end.Y - origin.Y ) / labelSize.Height;
					labelCount = Math.Max( verticalCount, labelCount );
				}
			}
			else
			{
				labelCount = space / ( flag ? labelSize.Width : labelSize.Height );
			}

			// Math.Max(labelCount, 1) avoids dividing by zero when a label is wider than the
			// space. fixedOffset sets a lower bound on the step.
			double minStep = Math.Abs( range / Math.Max( labelCount, 1 ) );
			minStep = Math.Max( minStep, fixedOffset );
			double step = minStep;

			// Step rounding through the cached scale data happens only for unlabelled axes with
			// RoundStep.
			if( !hasLabels && ( ( styles & AxisStyles.RoundStep ) != 0 ) )
			{
				cachedScaleData.AdjustStep( range, ref step, ref minStep );
			}

			// A zero step sets both steps to -1.
			if( step == 0.0 )
			{
				minorStep = majorStep = -1.0;
				return;
			}

			// Rounds the step in units of minimumSpacing; for example, a spacing of 5 rounds
			// step/5 and scales back up.
			if( minimumSpacing != 1.0 )
			{
				step = AngleMath.RoundStep( step / minimumSpacing ) * minimumSpacing;
			}

			// Labelled axes and axes with a label multiplier round in multiplier units, and
			// minStep then equals step.
			if( hasLabels || ( labelMultiplier != 1.0 ) )
			{
				minStep = step = AngleMath.RoundStep( step / labelMultiplier ) * labelMultiplier;
			}

			majorStep = -step;
			// A minor step that is already positive is kept; otherwise it follows minStep.
			if( minorStep <= 0.0 )
			{
				minorStep = -minStep;
			}
		}

		internal RepaintFlags AffectedMargins
		{
			get
			{
				return repaintFlags;
			}
		}

		/// <summary>
		/// Only TwoLevels sets Show2Levels. The other modes clear it and set the angle to 0, 45 or
		/// 90 degrees.
		/// </summary>
		private void ApplyRotationMode( LabelRotation rotation )
		{
			switch( rotation )
			{
				case LabelRotation.TwoLevels:
					styles |= AxisStyles.Show2Levels;
					rotationAngle = 0;
					break;

				case LabelRotation.Normal:
					styles &= ~AxisStyles.Show2Levels;
					rotationAngle = 0;
					break;

				case LabelRotation.Rotate45:
					styles &= ~AxisStyles.Show2Levels;
					rotationAngle = 0x2d;
					break;

				case LabelRotation.Rotate90:
					styles &= ~AxisStyles.Show2Levels;
					rotationAngle = 90;
					break;
			}
		}

		private void NormalizeRanges()
		{
			ChartUtilities.OrderRange( ref minValue, ref dataMax );
			ChartUtilities.OrderRange( ref dataMinimum, ref dataMaximum );
		}

		/// <summary>
		/// Does nothing unless AutoScale is set, and ignores hidden values. On an inverted axis,
		/// dataMax tracks the smallest value and minValue the largest. Returns true if either bound
		/// moved; for example, bounds 5 and 10 with value 12 set dataMax to 12.
		/// </summary>
		internal bool UpdateRange( double value )
		{
			bool flag = false;
			if( ( styles & AxisStyles.AutoScale ) == 0 )
			{
				return false;
			}
			if( DataValues.IsHiddenValue( value ) )
			{
				return false;
			}
			if( ( styles & AxisStyles.Inverted ) != 0 )
			{
				// Orders the pairs before updating when they are not yet in inverted order or
				// minValue still holds double.MaxValue.
				if( ( minValue < dataMax ) || ( minValue == double.MaxValue ) )
				{
					NormalizeRanges();
				}
				if( value < dataMax )
				{
					dataMax = value;
					flag = true;
				}
				if( value > minValue )
				{
					minValue = value;
					flag = true;
				}
			}
			else
			{
				if( value < minValue )
				{
					minValue = value;
					flag = true;
				}
				if( value > dataMax )
				{
					dataMax = value;
					flag = true;
				}
			}
			return flag;
		}

		internal ValueFormat GetActiveFormat()
		{
			return ( dataFormatCache == null ) ? valueFormat : dataFormatCache;
		}

		/// <summary>
		/// The scaled form converts the view bounds out of log space and returns them ascending.
		/// The unscaled form returns minView and maxView as stored, in any order.
		/// </summary>
		internal void GetScaledRange( out double min, out double max, bool scaled )
		{
			if( scaled )
			{
				if( minView < maxView )
				{
					min = LogToValue( minView );
					max = LogToValue( maxView );
				}
				else
				{
					min = LogToValue( maxView );
					max = LogToValue( minView );
				}
			}
			else
			{
				min = minView;
				max = maxView;
			}
		}

		private void ComputePixelScale( int pixels, bool excludeMargins )
		{
			if( excludeMargins )
			{
				pixels -= bottomMargin + endInset;
			}
			// Pixels per view unit. For example, 500 pixels over a view of 0 to 100 gives 5. It
			// falls back to 1.0 when dataMinimum is still double.MaxValue or the view has zero
			// width, which avoids dividing by zero.
			pixelScale = ( dataMinimum == double.MaxValue ) ? 1.0 : ( ( maxView == minView ) ? 1.0 : ( pixels / ( maxView - minView ) ) );
		}

		protected internal virtual int ValueToPixel( ScaleInfoBase scaleInfo, double dValue )
		{
			// Adding 0.5 rounds when the value is cast to int. The clamp to about plus or minus
			// 2^30 keeps the cast and the margin addition within int range. For example, value 30,
			// minView 0 and scale 5 give 150.5, plus a margin of 10, so the pixel is the origin
			// plus sign times 160.
			double num = ( ( ValueToLog( dValue ) - minView ) * pixelScale ) + 0.5;
			if( num > 1073741823.0 )
			{
				num = 1073741823.0;
			}
			else if( num < -1073741824.0 )
			{
				num = -1073741824.0;
			}
			num += bottomMargin;
			if( isYAxis )
			{
				return ( scaleInfo.m_minYPix + ( scaleInfo.m_ySign * ( int )num ) );
			}
			return ( scaleInfo.m_minXPix + ( scaleInfo.m_xSign * ( int )num ) );
		}

		protected internal virtual double PixelToValue( ScaleInfoBase scaleInfo, int xyPixel )
		{
			double num;
			if( isYAxis )
			{
				// On the Y axis this reverses ValueToPixel: it removes the origin and the signed
				// margin, divides by scale times sign and adds minView before leaving log space.
				num = ( ( ( xyPixel - scaleInfo.m_minYPix ) - ( scaleInfo.m_ySign * bottomMargin ) ) / ( pixelScale * scaleInfo.m_ySign ) ) + minView;
			}
			else
			{
				num = ( ( ( xyPixel - scaleInfo.m_minXPix ) + ( scaleInfo.m_ySign * bottomMargin ) ) / ( pixelScale * scaleInfo.m_xSign ) ) + minView;
			}
			return LogToValue( num );
		}

		internal double LogToValue( double value )
		{
			// A logBase of 0 means linear, so the value passes through unchanged. Base e uses
			// Math.Exp.
			if( logBase != 0.0 )
			{
				if( logBase == 2.718281828459045 )
				{
					return Math.Exp( value );
				}
				return Math.Pow( logBase, value );
			}
			return value;
		}

		internal double ValueToLog( double value )
		{
			if( logBase != 0.0 )
			{
				// A non-positive value has no logarithm, so it maps to minus the format's decimal
				// count; for example, 2 decimals give -2.
				if( value <= 0.0 )
				{
					return -valueFormat.Decimals;
				}
				if( logBase == 10.0 )
				{
					return Math.Log10( value );
				}
				if( logBase == 2.718281828459045 )
				{
					return Math.Log( value );
				}
				return ChartUtilities.Log( value, logBase );
			}
			return value;
		}

		internal void UpdateAffectedMargins( ScaleInfoBase scaleInfo )
		{
			// Horizontal axes affect Top or Bottom and vertical axes affect Right or Left,
			// depending on whether the axis is on the far side. The result is copied to both
			// formats.
			bool flag = IsHorizontal( scaleInfo );
			bool farSide = IsOnFarSide( scaleInfo );
			if( farSide )
			{
				repaintFlags = flag ? RepaintFlags.Top : RepaintFlags.Right;
			}
			else
			{
				repaintFlags = flag ? RepaintFlags.Bottom : RepaintFlags.Left;
			}
			valueFormat.AffectedMargins = repaintFlags;
			if( dataFormatCache != null )
			{
				dataFormatCache.AffectedMargins = repaintFlags;
			}
		}

		private void SetOffsets( int bottom, int end )
		{
			bottomMargin = bottom;
			endInset = end;
		}

		internal void PaintAxis( ScaleInfoBase scaleInfo, IGraphicsEx gx, ref Rectangle bounds, RepaintFlags flags )
		{
			UpdateAffectedMargins( scaleInfo );
			// Only an axis whose margin is among the requested flags shrinks the bounds by its
			// measured size. Custom grid lines are then measured against the shrunk bounds.
			if( ( repaintFlags & flags ) != 0 )
			{
				UpdateScaleBounds( scaleInfo );
				ChartUtilities.DeflateRectangle( ref bounds, repaintFlags, MeasureAxisSize( scaleInfo, gx ) );
				if( customGridLines != null )
				{
					customGridLines.MeasureItems( scaleInfo, this, flags, ref bounds, gx );
				}
			}
		}

		private void InvalidateLabels()
		{
			Repaint( repaintFlags | RepaintFlags.Contents | RepaintFlags.Scale );
		}

		internal int MeasureAxisSize( ScaleInfoBase scaleInfo, IGraphicsEx gx )
		{
			// An axis with no valid range takes no space.
			if( !HasValidRange() )
			{
				return 0;
			}
			Rectangle[] margins = scaleInfo.GetMarginsArray();
			return BuildPaintInfo( scaleInfo, gx, scaleInfo.IsFlag( AttributesFlags.Show3D ), margins ).adjustedSize;
		}

		/// <summary>
		/// Key labels win when present and non-empty, unless IgnoreLabels is set. The result is
		/// never null: an empty collection stands in.
		/// </summary>
		[
		Browsable( false ),
		EditorBrowsable( EditorBrowsableState.Never )
		]
		public ILabelCollection GetLabels()
		{
			ILabelCollection result = null;
			if( ( styles & AxisStyles.IgnoreLabels ) == 0 )
			{
				bool hasKeyLabels = false;
				result = keyLabelCollection;
				if( keyLabelCollection != null )
				{
					hasKeyLabels = !keyLabelCollection.IsEmpty;
				}
				if( !hasKeyLabels )
				{
					result = labelCollection;
				}
			}
			if( result == null )
			{
				result = LabelFactory.CreateEmpty();
			}
			return result;
		}

		/// <summary>
		/// When there are no labels, the extent comes from measuring formatted values. Either way
		/// it is padded by 2 in width and 1 in height.
		/// </summary>
		private ILabelCollection GetLabelsWithExtent( IGraphicsEx gx, bool useFormat, out Size extent )
		{
			Size textSize;
			bool flag;
			ILabelCollection labels = GetLabels();
			if( !labels.IsEmpty )
			{
				textSize = labels.GetTextExtent( gx, Font, true, out flag );
			}
			else
			{
				textSize = MeasureLabels( gx, Font, useFormat );
			}
			extent = new Size( textSize.Width + 2, textSize.Height + 1 );
			return labels;
		}

		private Size MeasureValueText( IGraphicsEx gx, Font font, double value, double fallback, ValueFormat format )
		{
			// An invalid value falls back to the fallback, and if that is invalid too the size is
			// zero. The measured text is the value times labelMultiplier divided by
			// minimumSpacing.
			if( !IsValidValue( value ) )
			{
				value = fallback;
			}
			if( !IsValidValue( value ) )
			{
				return new Size( 0, 0 );
			}
			string text = format.FormatNumber( ( value * labelMultiplier ) / minimumSpacing );
			SizeF sizeF = gx.MeasureString( text, font );
			return sizeF.ToSize();
		}
	}
}
