using System;
using System.Reflection;

/// <summary>
/// Base of the designer service proxies: forwards each interface member by name, through
/// reflection, to an object that implements the service without referencing the interface.
/// </summary>
internal abstract class ReflectiveServiceProxyBase
{
	private readonly object real;

	private readonly Type asType;

	protected ReflectiveServiceProxyBase(object real, Type asType)
	{
		if (real == null) throw new ArgumentNullException("real");
		this.real = real;
		// The members are looked up on the given type; without one, on the object's own type.
		this.asType = asType != null ? asType : real.GetType();
	}

	protected object GetImplementingObject()
	{
		return this.real;
	}

	protected Type GetImplementingType()
	{
		return this.asType;
	}

	protected PropertyInfo GetImplementingProperty(string name)
	{
		PropertyInfo property = this.asType.GetProperty(name);
		if (property == null) throw new Exception("Binding");
		return property;
	}
}
