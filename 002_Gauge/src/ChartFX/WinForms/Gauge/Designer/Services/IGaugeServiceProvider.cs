using System;
using System.Reflection;

namespace ChartFX.WinForms.Gauge.Designer.Services
{
	/// <summary>
	/// Hands the designer the gauge's services; a parametrized service is made for the object given.
	/// </summary>
	public interface IGaugeServiceProvider
	{
		Assembly CoreAssembly { get; }
		object GetService(Type serviceType);
		object GetParametrizedService(Type serviceType, object parameter);
	}
}
