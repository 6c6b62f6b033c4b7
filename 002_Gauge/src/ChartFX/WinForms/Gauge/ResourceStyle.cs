using System;
using System.ComponentModel;
using ChartFX.WinForms.Gauge.Designer;

namespace ChartFX.WinForms.Gauge
{
	/// <summary>
	/// A style of the gauge's resource library, known by its name (e.g. "CircularBorder03"); two
	/// styles of one kind with the same name are equal.
	/// </summary>
	[TypeConverter(typeof(NamedObjectConverter))]
	public abstract class ResourceStyle
	{
		private readonly string name;

		protected ResourceStyle(string name)
		{
			if (name == null) throw new ArgumentNullException("name");
			this.name = name;
		}

		public string Name
		{
			get { return this.name; }
		}

		public override string ToString()
		{
			return this.name;
		}

		public override bool Equals(object obj)
		{
			return obj != null && obj.GetType() == this.GetType() && ((ResourceStyle)obj).name == this.name;
		}

		public override int GetHashCode()
		{
			return this.name.GetHashCode();
		}

		public static bool operator ==(ResourceStyle left, ResourceStyle right)
		{
			return object.Equals(left, right);
		}

		public static bool operator !=(ResourceStyle left, ResourceStyle right)
		{
			return !object.Equals(left, right);
		}
	}
}
