/*
 * Maps long ids back to objects; SetObject replaces any object already stored under that id, and
 * GetObject returns null for an id never set.
 */
using System.Collections.Generic;

using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	#region ObjectIdMap

	sealed class ObjectIdMap
	{
		#region Constructor

		public ObjectIdMap()
		{
			_Items = new Dictionary<long, object>();
		}

		#endregion

		#region Utilities

		public object GetObject(long ID)
		{
			object @object;

			_Items.TryGetValue(ID, out @object);

			return @object;
		}

		public void SetObject(object value, long ID)
		{
			_Items[ID] = value;
		}

		#endregion

		#region Internal structures

		private Dictionary<long, object> _Items;

		#endregion
	}

	#endregion
}
