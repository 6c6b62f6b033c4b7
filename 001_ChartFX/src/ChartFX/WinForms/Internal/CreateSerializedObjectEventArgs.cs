/*
 * Carries a requested type and main assembly to handlers, which can hand back a created instance
 * through Object; Object stays null unless a handler sets it.
 */
using System;
using System.Reflection;

namespace ChartFX.WinForms.Internal
{
	public class CreateSerializedObjectEventArgs : EventArgs
	{
		public CreateSerializedObjectEventArgs (Type type,
			Assembly mainAssembly)
		{
			m_type = type;
			m_mainAssembly = mainAssembly;
		}

		public Type Type {
			get { return m_type; }
		}

		public Assembly MainAssembly {
			get { return m_mainAssembly; }
		}

		public object Object {
			get { return m_object; }
			set { m_object = value; }
		}

		Type m_type;
		Assembly m_mainAssembly;
		object m_object;
	}
}
