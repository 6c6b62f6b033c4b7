using System;
using System.ComponentModel;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Represents a collection of <see cref="AxisSection"/> objects of one axis.
	/// </summary>
	public sealed class AxisSectionCollection : RequiresAmbientCollection, IRequiresAmbient
	{
		private Axis axis;

		// State of the scan the axis makes over its ticks while painting.
		private AxisSection current;
		private bool applied;
		private SectionAttributes saved;
		private System.Drawing.Color savedTextColor;

		public AxisSectionCollection() : this(null, null)
		{
		}

		internal AxisSectionCollection(IAmbient ambient, Axis axis)
			: base(ambient, true, RepaintFlags.Repaint)
		{
			this.axis = axis;
		}

		protected override object NewItem()
		{
			return new AxisSection();
		}

		void IRequiresAmbient.SetAmbient(IAmbient ambient)
		{
			base.SetAmbient(ambient);
		}

		protected override void PrepareItemBeforeAdding(object item, int index)
		{
			base.PrepareItemBeforeAdding(item, index);
			// Keeps every added section bound to the collection's current axis.
			((AxisSection)item).SetAxis(axis);
		}

		public new AxisSection this[int index]
		{
			get { return (AxisSection)base[index]; }
		}

		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Axis Axis
		{
			get { return axis; }
			internal set
			{
				axis = value;
				foreach (AxisSection section in this)
					section.SetAxis(value);
			}
		}

		public void Add(AxisSection section)
		{
			base.Add(section);
		}

		public void Remove(AxisSection section)
		{
			base.Remove(section);
		}

		/// <summary>Starts a scan of the axis ticks, upwards or (reverse) downwards, with no section entered;
		/// which section holds a value does not depend on the direction.</summary>
		internal void BeginScan(bool reverse)
		{
			current = null;
		}

		/// <summary>
		/// The section holding the tick value; when the scan enters or leaves a section, the axis's
		/// attributes are swapped for the section's or given back. Overlapping sections: the later wins.
		/// </summary>
		internal AxisSection NextSection(MarkPainter painter, Axis axis, bool major, double value, ref SectionAttributes attributes)
		{
			AxisSection found = null;
			for (int i = Count - 1; i >= 0; i--)
			{
				AxisSection section = this[i];
				if (value >= section.From && value <= section.To)
				{
					found = section;
					break;
				}
			}
			if (found == current)
				return found;
			ReleaseAttributes(ref attributes);
			if (found != null)
			{
				saved = attributes;
				if (attributes.textDrawer != null)
					savedTextColor = attributes.textDrawer.Color;
				applied = true;
				found.ApplyAttributes(painter, major, ref attributes);
			}
			current = found;
			return found;
		}

		/// <summary>Gives the axis its own attributes back after a section changed them, disposing the section's pen.</summary>
		internal void ReleaseAttributes(ref SectionAttributes attributes)
		{
			current = null;
			if (!applied)
				return;
			if (attributes.penGrid != null && attributes.penGrid != saved.penGrid)
				attributes.penGrid.Dispose();
			attributes = saved;
			if (attributes.textDrawer != null)
				attributes.textDrawer.Color = savedTextColor;
			applied = false;
		}
	}
}
