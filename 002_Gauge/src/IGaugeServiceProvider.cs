/*
 * Two reflection proxies: one implements the gauge service provider interface, and the other
 * implements the container interface that hands out a provider. Every member looks up the property
 * or method of the same name on GetImplementingType() and calls it on GetImplementingObject().
 * Results are returned as plain object, except the core assembly, which is cast to Assembly.
 */
using System;
using System.Reflection;

/// <summary>
/// Interface Wrapper around the ChartFX.WinForms.Gauge.Designer.Services.IGaugeServiceProvider interface.
/// </summary>
/// <exclude/>
[ServiceInterface("IGaugeServiceProvider")]
internal class GaugeServiceProviderProxy : ReflectiveServiceProxyBase, ChartFX.WinForms.Gauge.Designer.Services.IGaugeServiceProvider
{
	public GaugeServiceProviderProxy(object real, System.Type asType) : 
		base(real, asType) 
	{	
	}

	System.Reflection.Assembly ChartFX.WinForms.Gauge.Designer.Services.IGaugeServiceProvider.CoreAssembly
	{
		get
		{
			// The cast to Assembly throws InvalidCastException if the implementing property
			// returns another type; a null passes through.
			System.Reflection.PropertyInfo piCoreAssembly = GetImplementingProperty("CoreAssembly");
			return (System.Reflection.Assembly)piCoreAssembly.GetValue(GetImplementingObject(), new object[0]);
		}
	}

	object ChartFX.WinForms.Gauge.Designer.Services.IGaugeServiceProvider.GetService(System.Type arg0)
	{
		// GetMethod("GetService") throws AmbiguousMatchException if the implementing type has more
		// than one public GetService. It returns null if there is none, which is reported as an
		// Exception with the message Binding.
		System.Reflection.MethodInfo methGetService = GetImplementingType().GetMethod("GetService");
		if (methGetService == null)	throw new Exception("Binding");
		object[] parameters = new object[]{arg0};
		// Exceptions thrown by the implementing GetService reach the caller wrapped in
		// TargetInvocationException.
		object result = methGetService.Invoke(GetImplementingObject(), parameters);

		return result;
	}

	object ChartFX.WinForms.Gauge.Designer.Services.IGaugeServiceProvider.GetParametrizedService(System.Type arg0, object arg1)
	{
		System.Reflection.MethodInfo methGetParametrizedService = GetImplementingType().GetMethod("GetParametrizedService");
		if (methGetParametrizedService == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0, arg1};
		object result = methGetParametrizedService.Invoke(GetImplementingObject(), parameters);

		return result;
	}
}

/// <summary>
/// Interface Wrapper around the ChartFX.WinForms.Gauge.Designer.Services.IGaugeServiceProviderContainer interface.
/// </summary>
/// <exclude/>
[ServiceInterface("IGaugeServiceProviderContainer")]
internal class GaugeServiceProviderContainerProxy : ReflectiveServiceProxyBase, ChartFX.WinForms.Gauge.Designer.Services.IGaugeServiceProviderContainer
{
	public GaugeServiceProviderContainerProxy(object real, System.Type asType) : 
		base(real, asType) 
	{	
	}

	object ChartFX.WinForms.Gauge.Designer.Services.IGaugeServiceProviderContainer.GetProvider()
	{
		System.Reflection.MethodInfo methGetProvider = GetImplementingType().GetMethod("GetProvider");
		if (methGetProvider == null) throw new Exception("Binding");
		object[] parameters = new object[]{};
		object result = methGetProvider.Invoke(GetImplementingObject(), parameters);

		return result;
	}
}
