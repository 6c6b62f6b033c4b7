using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.DataProviders
{
	/// <summary>
	/// Reads a data source through the binding manager that the chart's BindingContext keeps for
	/// it, so the chart sees the same rows, sort and filter as the form's other bound controls.
	/// The provider walks the manager's list with its own cursor and leaves the manager's
	/// current position alone.
	/// </summary>
	internal class BindingManagerBaseProvider : IDataProvider
	{
		private BindingManagerBase m_manager;
		private int m_position;
		private DataChangedEventHandler m_dataChanged;

		// The data source is the key the manager was taken for; everything is read through the
		// manager.
		public BindingManagerBaseProvider(BindingManagerBase manager, object dataSource)
		{
			m_manager = manager;
			m_position = -1;
		}

		// A currency manager serves a list; a property manager serves one object.
		private IList List
		{
			get
			{
				CurrencyManager currencyManager = m_manager as CurrencyManager;
				return (currencyManager != null) ? currencyManager.List : null;
			}
		}

		private void OnListChanged(object sender, ListChangedEventArgs e)
		{
			if (m_dataChanged != null)
				m_dataChanged(this, new DataChangedEventArgs());
		}

		#region IDataProvider Members

		PropertyDescriptorCollection IDataProvider.GetItemProperties()
		{
			return m_manager.GetItemProperties();
		}

		object IDataProvider.Current
		{
			get
			{
				IList list = this.List;
				return (list != null) ? list[m_position] : m_manager.Current;
			}
		}

		int IDataProvider.Position
		{
			get { return m_position; }
			set { m_position = value; }
		}

		int IDataProvider.Count
		{
			get { return m_manager.Count; }
		}

		bool IDataProvider.MoveNext()
		{
			if (m_position >= m_manager.Count)
				return false;

			return ++m_position < m_manager.Count;
		}

		// Until the source has rows (a binding source not yet given its data, or a table still to
		// be filled) the first read waits for the binding instead of showing an empty chart.
		DataProviderFlags IDataProvider.Flags
		{
			get
			{
				DataProviderFlags flags = DataProviderFlags.ColumnNames | DataProviderFlags.ChangedEvent;

				if (m_manager.Count == 0)
					flags |= DataProviderFlags.DelayReadToBind;

				return flags;
			}
		}

		event DataChangedEventHandler IDataProvider.DataChanged
		{
			add
			{
				CurrencyManager currencyManager = m_manager as CurrencyManager;
				if ((m_dataChanged == null) && (currencyManager != null))
					currencyManager.ListChanged += new ListChangedEventHandler(OnListChanged);
				m_dataChanged += value;
			}
			remove
			{
				CurrencyManager currencyManager = m_manager as CurrencyManager;
				m_dataChanged -= value;
				if ((m_dataChanged == null) && (currencyManager != null))
					currencyManager.ListChanged -= new ListChangedEventHandler(OnListChanged);
			}
		}

		#endregion
	}
}
