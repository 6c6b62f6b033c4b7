using System;
using System.ComponentModel;
using System.IO;
using System.Windows.Forms;

namespace ChartFX.WinForms
{
	/// <summary>
	/// Lets the user keep his changes to a chart: Save writes the chart to a file of the user's,
	/// Load reads it back; the chart as first shown is kept as the default that RestoreDefault
	/// brings back. Files live under the user's application data, named after the chart.
	/// </summary>
	public sealed class PersonalizeAttributes : IDisposable
	{
		Chart chart;
		bool enabled;
		bool autoSave;
		bool enableRestore = true;

		internal PersonalizeAttributes(Chart chart)
		{
			this.chart = chart;
		}

		internal void SetChart(Chart chart)
		{
			this.chart = chart;
		}

		/// <summary>Whether the user may save and load his settings.</summary>
		[DefaultValue(false)]
		public bool Enabled
		{
			get { return enabled; }
			set { enabled = value; }
		}

		/// <summary>Whether a changed chart saves the user's settings when it closes.</summary>
		[DefaultValue(false)]
		public bool AutoSave
		{
			get { return autoSave; }
			set { autoSave = value; }
		}

		/// <summary>Whether the chart as first shown is kept so that it can be restored.</summary>
		[DefaultValue(true)]
		public bool EnableRestore
		{
			get { return enableRestore; }
			set { enableRestore = value; }
		}

		/// <summary>True once a default is kept that RestoreDefault can bring back.</summary>
		[Browsable(false)]
		public bool CanRestore
		{
			get { return File.Exists(GetPath("default")); }
		}

		public void Save()
		{
			Write(GetPath("user"));
		}

		public void Load()
		{
			Read(GetPath("user"));
		}

		public void SetAsDefault()
		{
			Write(GetPath("default"));
		}

		public void RestoreDefault()
		{
			Read(GetPath("default"));
		}

		string GetPath(string kind)
		{
			string folder = Path.Combine(Application.UserAppDataPath, "Personalize");
			return Path.Combine(folder, chart.Name + "." + kind + ".cfx");
		}

		void Write(string path)
		{
			Directory.CreateDirectory(Path.GetDirectoryName(path));
			using (Stream stream = File.Create(path))
				chart.Export(FileFormat.Binary, stream);
		}

		void Read(string path)
		{
			if (!File.Exists(path))
				return;
			using (Stream stream = File.OpenRead(path))
				chart.Import(FileFormat.Binary, stream);
		}

		public void Dispose()
		{
			chart = null;
		}
	}
}
