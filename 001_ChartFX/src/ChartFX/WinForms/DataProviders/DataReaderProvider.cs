using System;
using System.ComponentModel;
using System.Data;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms.DataProviders
{
	/// <summary>
	/// Reads the records of an open data reader once, forward only. Like the text provider it
	/// reports Count and Position as -1, so the reader is read until Read returns false.
	/// </summary>
	internal class DataReaderProvider : ChartFX.WinForms.Internal.IDataProvider
	{
		private System.Data.IDataReader m_reader;
		private PropertyDescriptorCollection m_descriptors;

		public DataReaderProvider(System.Data.IDataReader reader)
		{
			m_reader = reader;
		}

		#region IDataProvider Members

		PropertyDescriptorCollection IDataProvider.GetItemProperties()
		{
			if (m_descriptors == null)
			{
				PropertyDescriptor[] items = new PropertyDescriptor[m_reader.FieldCount];
				for (int i = 0; i < items.Length; i++)
					items[i] = new FieldDescriptor(i, m_reader.GetName(i), m_reader.GetFieldType(i));

				m_descriptors = new PropertyDescriptorCollection(items);
			}

			return m_descriptors;
		}

		// The current record is the reader itself, positioned by the last Read.
		object IDataProvider.Current
		{
			get { return m_reader; }
		}

		int IDataProvider.Position
		{
			get { return -1; }
			set { }
		}

		int IDataProvider.Count
		{
			get { return -1; }
		}

		bool IDataProvider.MoveNext()
		{
			return m_reader.Read();
		}

		DataProviderFlags IDataProvider.Flags
		{
			get { return DataProviderFlags.ColumnNames; }
		}

		event DataChangedEventHandler IDataProvider.DataChanged
		{
			add
			{
				// a reader does not change once read
			}
			remove
			{
				// nothing to remove
			}
		}

		#endregion

		#region nested types
		class FieldDescriptor : TypedDescriptor
		{
			int m_ordinal;

			public FieldDescriptor(int ordinal, string name, Type type) : base(name, type)
			{
				m_ordinal = ordinal;
			}

			public override object GetValue(object target)
			{
				return ((IDataRecord) target).GetValue(m_ordinal);
			}
		}
		#endregion
	}
}
