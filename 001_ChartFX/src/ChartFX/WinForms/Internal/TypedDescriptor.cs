using System;
using System.ComponentModel;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// A read-only column of a data provider: a name and a value type. Subclasses say how a row's
	/// value is read.
	/// </summary>
	internal abstract class TypedDescriptor : PropertyDescriptor
	{
		protected Type m_type;

		protected TypedDescriptor(string name, Type type)
			: base(name, null)
		{
			this.m_type = type;
		}

		public override Type PropertyType
		{
			get { return m_type; }
		}

		public override Type ComponentType
		{
			get { return typeof(object); }
		}

		public override bool IsReadOnly
		{
			get { return true; }
		}

		public override bool CanResetValue(object component)
		{
			return false;
		}

		public override void ResetValue(object component)
		{
		}

		public override void SetValue(object component, object value)
		{
			throw new NotSupportedException();
		}

		public override bool ShouldSerializeValue(object component)
		{
			return false;
		}
	}
}
