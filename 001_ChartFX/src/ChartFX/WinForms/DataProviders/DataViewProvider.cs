using System;
using System.ComponentModel;
using System.Data;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.DataProviders
{
	/// <summary>
	/// Reads the rows of a DataView in its current sort and filter. The provider keeps its own
	/// cursor, and changes to the view's rows are reported through DataChanged.
	/// </summary>
	internal class DataViewProvider : IDataProvider
	{
		private DataView m_view;
		private int m_position;
		private DataChangedEventHandler m_dataChanged;

		public DataViewProvider(DataView view)
		{
			m_view = view;
			m_position = -1;
		}

		private void OnListChanged(object sender, ListChangedEventArgs e)
		{
			if (m_dataChanged != null)
				m_dataChanged(this, new DataChangedEventArgs());
		}

		#region IDataProvider Members

		PropertyDescriptorCollection IDataProvider.GetItemProperties()
		{
			return ((ITypedList) m_view).GetItemProperties(null);
		}

		object IDataProvider.Current
		{
			get { return m_view[m_position]; }
		}

		int IDataProvider.Position
		{
			get { return m_position; }
			set { m_position = value; }
		}

		int IDataProvider.Count
		{
			get { return m_view.Count; }
		}

		bool IDataProvider.MoveNext()
		{
			if (m_position >= m_view.Count)
				return false;

			return ++m_position < m_view.Count;
		}

		DataProviderFlags IDataProvider.Flags
		{
			get { return DataProviderFlags.ColumnNames | DataProviderFlags.ChangedEvent; }
		}

		// The view is only listened to while someone listens to the provider, so a provider that
		// is dropped is not kept alive by the view.
		event DataChangedEventHandler IDataProvider.DataChanged
		{
			add
			{
				if (m_dataChanged == null)
					m_view.ListChanged += new ListChangedEventHandler(OnListChanged);
				m_dataChanged += value;
			}
			remove
			{
				m_dataChanged -= value;
				if (m_dataChanged == null)
					m_view.ListChanged -= new ListChangedEventHandler(OnListChanged);
			}
		}

		#endregion
	}
}
