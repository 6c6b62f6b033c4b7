using System.Collections;

namespace ChartFX.WinForms
{
	public sealed partial class CommandCollection
	{
		/// <summary>
		/// Enumerates the commands of the collection in position order. Resource commands are
		/// loaded as they are reached; the holes that removed commands leave are skipped.
		/// </summary>
		sealed class CommandEnumerator : IEnumerator
		{
			readonly CommandCollection _collection;
			int _index;

			internal CommandEnumerator(CommandCollection collection)
			{
				_collection = collection;
				_index = -1;
			}

			public object Current
			{
				get
				{
					if (_index < _collection._baseCount)
						return _collection.GetCommandAt(_index);
					return _collection._items[_index];
				}
			}

			public bool MoveNext()
			{
				while (++_index < _collection._count)
				{
					if (_index < _collection._baseCount || _collection._items[_index] != null)
						return true;
				}
				return false;
			}

			public void Reset()
			{
				_index = -1;
			}
		}
	}
}
