using System;

/// <summary>
/// Names the designer service interface a proxy class wraps, e.g. "IGaugeCoreService".
/// </summary>
[AttributeUsage(AttributeTargets.Class, Inherited = false)]
internal sealed class ServiceInterfaceAttribute : Attribute
{
	private readonly string interfaceName;

	public ServiceInterfaceAttribute(string interfaceName)
	{
		this.interfaceName = interfaceName;
	}

	public string InterfaceName
	{
		get { return this.interfaceName; }
	}
}
