using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Resources;
using System.Text;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.Adornments
{
	/// <summary>
	/// Reads a skin from a resource set: the built-in skins lie in the assembly as
	/// <c>prefix + name + ".resources"</c>, a custom one in a .resources file. A description entry is
	/// read a value per line; images are bitmaps or their bytes. Everything is read when the locator is
	/// made, and a set that cannot be found reads as empty.
	/// </summary>
	internal sealed class ResourceLocator : IDataReader
	{
		private readonly Dictionary<string, object> entries = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
		private readonly Queue<string> values = new Queue<string>();
		// For a folder of another locator: the locator and the folder's name.
		private readonly IDataReader parent;
		private readonly string folder;

		/// <summary>The skin <paramref name="name"/> of the assembly, or with a null prefix the .resources file of that path.</summary>
		public ResourceLocator(string prefix, string name)
		{
			if (prefix == null)
			{
				if (File.Exists(name))
				{
					using (ResourceReader reader = new ResourceReader(name))
						Load(reader);
				}
				return;
			}
			Stream stream = typeof(ResourceLocator).Assembly.GetManifestResourceStream(prefix + name + ".resources");
			if (stream != null)
			{
				using (stream)
				using (ResourceReader reader = new ResourceReader(stream))
					Load(reader);
			}
		}

		/// <summary>The entries of <paramref name="parent"/> under the folder <paramref name="folder"/>.</summary>
		public ResourceLocator(string folder, IDataReader parent)
		{
			this.parent = parent;
			this.folder = folder + "/";
		}

		private void Load(ResourceReader reader)
		{
			IDictionaryEnumerator entry = reader.GetEnumerator();
			while (entry.MoveNext())
				entries[(string)entry.Key] = entry.Value;
		}

		private object GetEntry(string name)
		{
			object value;
			if (name != null && entries.TryGetValue(name, out value))
				return value;
			return null;
		}

		public bool Read(string label)
		{
			if (parent != null)
				return label != null && parent.Read(folder + label);
			values.Clear();
			object value = GetEntry(label);
			string text = value as string;
			if (text == null && value is byte[])
				text = Encoding.UTF8.GetString((byte[])value);
			if (text == null)
				return false;
			foreach (string line in text.Split(new string[] { "\r\n", "\n" }, StringSplitOptions.None))
				values.Enqueue(line.Trim());
			return true;
		}

		/// <summary>The next value of the entry being read; null past its end.</summary>
		public string ReadString()
		{
			if (parent != null)
				return parent.ReadString();
			return values.Count != 0 ? values.Dequeue() : null;
		}

		public int ReadInt()
		{
			return int.Parse(ReadString(), NumberStyles.Integer, CultureInfo.InvariantCulture);
		}

		/// <summary>The next value as a number, boxed, for the caller to take as its enumeration.</summary>
		public object GetContent()
		{
			return ReadInt();
		}

		/// <summary>Drops what is left of the entry being read.</summary>
		public void Discard()
		{
			if (parent != null)
				parent.Discard();
			else
				values.Clear();
		}

		/// <summary>
		/// The first entry found of <c>folder + name + extension</c> and then the labels; null when
		/// there is none.
		/// </summary>
		public string ReadElement(string folder, string name, string extension, string[] labels)
		{
			if (name != null && Contains(folder + name + extension))
				return folder + name + extension;
			if (labels != null)
			{
				foreach (string label in labels)
				{
					if (Contains(label))
						return label;
				}
			}
			return null;
		}

		private bool Contains(string name)
		{
			if (parent != null)
				return parent.ReadElement(folder, name, null, null) != null;
			return GetEntry(name) != null;
		}

		/// <summary>A copy of the image entry, owned by the caller; null when the set has none.</summary>
		public Image ReadImage(string name)
		{
			if (parent != null)
				return parent.ReadImage(folder + name);
			object value = GetEntry(name);
			if (value is Image)
				return new Bitmap((Image)value);
			if (value is byte[])
			{
				using (MemoryStream stream = new MemoryStream((byte[])value))
				using (Image image = Image.FromStream(stream))
					return new Bitmap(image);
			}
			return null;
		}

		public void Dispose()
		{
			foreach (object value in entries.Values)
			{
				IDisposable disposable = value as IDisposable;
				if (disposable != null)
					disposable.Dispose();
			}
			entries.Clear();
			values.Clear();
		}
	}
}
