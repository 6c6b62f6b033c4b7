using System;
using System.IO;
using System.Resources;

namespace ChartFX.WinForms.Internal.UI
{
	/// <summary>
	/// The resource set the chart's dialogs and pages are built from (Chart.GetResourceSet asks the
	/// resource manager for sets of this type).
	/// </summary>
	public class ResourceSetOptimized : ResourceSet
	{
		public ResourceSetOptimized(Stream stream)
			: base(stream)
		{
		}

		public ResourceSetOptimized(IResourceReader reader)
			: base(reader)
		{
		}
	}

	/// <summary>
	/// Reads a designer-style resource set for one form: SetComponentName names the component whose entries are
	/// read next ("$this" for the form), GetObject and GetString read "component.Property" entries, null when absent.
	/// </summary>
	public class ResourceContext
	{
		readonly ResourceSet resourceSet;
		readonly Type type;
		string name;

		public ResourceContext(ResourceSet resourceSet, Type type)
		{
			this.resourceSet = resourceSet;
			this.type = type;
		}

		/// <summary>The component whose entries are being read.</summary>
		internal string ComponentName
		{
			get { return name; }
		}

		internal void SetComponentName(string name)
		{
			this.name = name;
		}

		internal object GetObject(string property)
		{
			if (resourceSet == null)
				return null;
			return resourceSet.GetObject(name + "." + property);
		}

		internal string GetString(string property)
		{
			if (resourceSet == null)
				return null;
			return resourceSet.GetString(name + "." + property);
		}
	}
}
