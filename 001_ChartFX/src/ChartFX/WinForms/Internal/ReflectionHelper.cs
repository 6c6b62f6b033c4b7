using System;
using System.Collections;
using System.ComponentModel;
using System.Reflection;

namespace ChartFX.WinForms.Internal
{
	/// <summary>
	/// Type and assembly lookups for the persistence readers and writers: finding the types named
	/// in a stream, making their objects and filling their collections.
	/// </summary>
	internal static class ReflectionHelper
	{
		// Assemblies of the chart library are written under one short name, so files stay
		// readable when the library's version changes.
		private const string LibraryPrefix = "ChartFX.";

		/// <summary>
		/// A type named in a stream is made only when it is the library's, persistable, or a
		/// collection read as one.
		/// </summary>
		public static bool MayCreate(Type type, Assembly library, bool collection)
		{
			return type.Assembly == library || typeof(IPersistable).IsAssignableFrom(type) || (collection && typeof(IEnumerable).IsAssignableFrom(type));
		}

		public static string GetFormatedAssemblyName(Assembly assembly, bool version)
		{
			return version ? assembly.FullName : assembly.GetName().Name;
		}

		public static string GetNormalizedAssemblyName(Assembly assembly, bool doubleQuote)
		{
			string name = assembly.GetName().Name;
			return doubleQuote && name.StartsWith(LibraryPrefix, StringComparison.Ordinal) ? "\"" + name + "\"" : name;
		}

		public static string MapAssemblyName(string name)
		{
			// A full display name of the library ("ChartFX.WinForms, Version=...") maps to its short name.
			int comma = name.IndexOf(',');
			string shortName = (comma < 0 ? name : name.Substring(0, comma)).Trim().Trim('"');
			return shortName.StartsWith(LibraryPrefix, StringComparison.Ordinal) ? shortName : name;
		}

		public static Assembly LoadAssembly(string name, bool precise)
		{
			string shortName = MapAssemblyName(name);
			foreach (Assembly loaded in AppDomain.CurrentDomain.GetAssemblies())
			{
				if (precise ? loaded.FullName == name : loaded.GetName().Name == shortName)
					return loaded;
			}
			try
			{
				return Assembly.Load(precise ? name : shortName);
			}
			catch (Exception)
			{
				return null;
			}
		}

		public static Type ResolveType(Assembly assembly, string typeName)
		{
			if (typeName == null)
				return null;
			Type type = assembly != null ? assembly.GetType(typeName, false) : null;
			return type ?? Type.GetType(typeName, false);
		}

		/// <summary>A namespace written in short form ("WinForms.X") is taken back to the library's full one.</summary>
		public static string SwitchToFullNs(string ns)
		{
			if (ns == null || ns.StartsWith(LibraryPrefix, StringComparison.Ordinal))
				return ns;
			return LibraryPrefix + ns;
		}

		/// <summary>Looks for the type under the namespace read from the stream, first in full then in short form.</summary>
		public static Type GetTypeExactNs(Type type, object val, Assembly assembly, string shortNs, string ns)
		{
			if (assembly == null)
				return type;
			Type found = assembly.GetType(ns, false) ?? assembly.GetType(shortNs, false);
			if (found != null)
				return found;
			return val != null ? val.GetType() : type;
		}

		public static bool IsConvertible(Type type)
		{
			TypeConverter converter = TypeDescriptor.GetConverter(type);
			return converter != null && converter.CanConvertFrom(typeof(string)) && converter.CanConvertTo(typeof(string));
		}

		public static bool IsSimpleType(Type type)
		{
			return type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(decimal) || type == typeof(DateTime);
		}

		public static object Instantiate(Type type, EventHandler createObject, Assembly assembly)
		{
			return CreateInstance(type, createObject, assembly);
		}

		/// <summary>
		/// Makes an object of the type with its parameterless constructor (public or not); the
		/// handler, when given, is told of each object made.
		/// </summary>
		public static object CreateInstance(Type type, EventHandler created, Assembly assembly)
		{
			if (type == null || type.IsAbstract || type.IsInterface)
				return null;
			object obj;
			try
			{
				obj = Activator.CreateInstance(type, true);
			}
			catch (MissingMethodException)
			{
				return null;
			}
			if (created != null)
				created(obj, EventArgs.Empty);
			return obj;
		}

		public static void ClearItems(object collection)
		{
			ClearCollection(collection);
		}

		public static void ClearCollection(object collection)
		{
			IList list = collection as IList;
			if (list != null && !list.IsFixedSize && !list.IsReadOnly)
			{
				list.Clear();
				return;
			}
			MethodInfo clear = collection == null ? null : collection.GetType().GetMethod("Clear", Type.EmptyTypes);
			if (clear != null)
				clear.Invoke(collection, null);
		}

		public static void AddItem(object collection, object item)
		{
			IList list = collection as IList;
			if (list != null && !list.IsFixedSize && !list.IsReadOnly)
			{
				list.Add(item);
				return;
			}
			MethodInfo add = collection.GetType().GetMethod("Add", new Type[] { item.GetType() });
			if (add == null)
				add = collection.GetType().GetMethod("Add");
			if (add != null)
				add.Invoke(collection, new object[] { item });
		}
	}
}
