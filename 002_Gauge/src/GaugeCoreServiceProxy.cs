/*
 * Implements the gauge core service interface without binding to the implementing type at compile
 * time. Each explicit interface member looks up a property or method of the same name with
 * reflection and calls it on the object returned by GetImplementingObject. Properties go through
 * PropertyInfo.GetValue and SetValue, and methods go through GetImplementingType().GetMethod and
 * MethodInfo.Invoke with a positional argument array. Results are unboxed back to the interface's
 * types. The class declares no fields, so everything it works on comes from the two constructor
 * arguments handed to the base class.
 */
using System;

/// <summary>
/// Interface Wrapper around the ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService interface.
/// </summary>
/// <exclude/>
[ServiceInterface("IGaugeCoreService")]
internal class GaugeCoreServiceProxy : ReflectiveServiceProxyBase, ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService
{
	/// <summary>
	/// Both arguments are passed to the base class unchanged; this class adds no state of its own.
	/// </summary>
	public GaugeCoreServiceProxy(object real, System.Type asType) : 
		base(real, asType) 
	{	
	}

	object ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.MainIndicator
	{
		get
		{
			// The empty array is the index-argument list, so the implementing MainIndicator must
			// be a non-indexed property. Its value is returned as object with no cast.
			return GetImplementingProperty("MainIndicator").GetValue(GetImplementingObject(), new object[0]);
		}
	}

	double ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.MainValue
	{
		get
		{
			// The unboxing cast requires a boxed double exactly. A boxed float or int throws
			// InvalidCastException, and a null value throws NullReferenceException.
			return (double)GetImplementingProperty("MainValue").GetValue(GetImplementingObject(), new object[0]);
		}
		set
		{
			// value is boxed as a double, so the implementing property must accept a double for
			// SetValue to succeed.
			GetImplementingProperty("MainValue").SetValue(GetImplementingObject(), value, new object[0]);
		}
	}

	System.Type[] ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.ValidIndicatorTypes
	{
		get
		{
			return (System.Type[])GetImplementingProperty("ValidIndicatorTypes").GetValue(GetImplementingObject(), new object[0]);
		}
	}

	int ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetScaleCount()
	{
		// The GetMethod lookup by name alone is repeated on every call and finds public members
		// only. It throws AmbiguousMatchException if the implementing type overloads the name. A
		// missing method yields null, which is reported as a plain Exception with the message
		// Binding. Every method below uses the same lookup.
		System.Reflection.MethodInfo methGetScaleCount = GetImplementingType().GetMethod("GetScaleCount");
		if (methGetScaleCount == null) throw new Exception("Binding");
		object[] parameters = new object[]{};
		// Any exception thrown inside the invoked method reaches the caller wrapped in
		// TargetInvocationException. Arguments are matched by position, so the implementing method
		// must take its parameters in this order.
		object result = methGetScaleCount.Invoke(GetImplementingObject(), parameters);

		return (int)result;
	}

	int ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetScaleIndex(object scale)
	{
		System.Reflection.MethodInfo methGetScaleIndex = GetImplementingType().GetMethod("GetScaleIndex");
		if (methGetScaleIndex == null) throw new Exception("Binding");
		object[] parameters = new object[]{scale};
		object result = methGetScaleIndex.Invoke(GetImplementingObject(), parameters);

		return (int)result;
	}

	int ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetIndicatorCount(int scaleIndex)
	{
		System.Reflection.MethodInfo methGetIndicatorCount = GetImplementingType().GetMethod("GetIndicatorCount");
		if (methGetIndicatorCount == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex};
		object result = methGetIndicatorCount.Invoke(GetImplementingObject(), parameters);

		return (int)result;
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.IsDraggableIndicator(object indicator)
	{
		System.Reflection.MethodInfo methIsDraggableIndicator = GetImplementingType().GetMethod("IsDraggableIndicator");
		if (methIsDraggableIndicator == null) throw new Exception("Binding");
		object[] parameters = new object[]{indicator};
		object result = methIsDraggableIndicator.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}

	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetIndicatorIndex(object indicator, out int scaleIndex, out int indicatorIndex)
	{
		System.Reflection.MethodInfo methGetIndicatorIndex = GetImplementingType().GetMethod("GetIndicatorIndex");
		if (methGetIndicatorIndex == null) throw new Exception("Binding");
		// C# requires out parameters to be assigned before returning. These -1 values also put a
		// boxed int into each array slot.
		scaleIndex = -1;
		indicatorIndex = -1;
		object[] parameters = new object[]{indicator, scaleIndex, indicatorIndex};
		// Invoke writes out-parameter results back into the parameters array, not into the locals,
		// so the values are read from slots 1 and 2 afterwards. Reading scaleIndex directly would
		// still give -1.
		methGetIndicatorIndex.Invoke(GetImplementingObject(), parameters);

		scaleIndex = (int)parameters[1];
		indicatorIndex = (int)parameters[2];
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.IsMainIndicator(int scaleIndex, int indicatorIndex)
	{
		System.Reflection.MethodInfo methIsMainIndicator = GetImplementingType().GetMethod("IsMainIndicator");
		if (methIsMainIndicator == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex, indicatorIndex};
		object result = methIsMainIndicator.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}

	double ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetValue(int scaleIndex, int indicatorIndex)
	{
		System.Reflection.MethodInfo methGetValue = GetImplementingType().GetMethod("GetValue");
		if (methGetValue == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex, indicatorIndex};
		object result = methGetValue.Invoke(GetImplementingObject(), parameters);

		return (double)result;
	}

	string ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.FormatValue(int scaleIndex, int indicatorIndex)
	{
		System.Reflection.MethodInfo methFormatValue = GetImplementingType().GetMethod("FormatValue");
		if (methFormatValue == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex, indicatorIndex};
		object result = methFormatValue.Invoke(GetImplementingObject(), parameters);

		return (string)result;
	}

	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.CopyIndicatorProperties(object source, object target)
	{
		System.Reflection.MethodInfo methCopyIndicatorProperties = GetImplementingType().GetMethod("CopyIndicatorProperties");
		if (methCopyIndicatorProperties == null) throw new Exception("Binding");
		object[] parameters = new object[]{source, target};
		methCopyIndicatorProperties.Invoke(GetImplementingObject(), parameters);
	}

	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.AllowMainObjectRemoval(bool allow, object mainObject)
	{
		System.Reflection.MethodInfo methAllowMainObjectRemoval = GetImplementingType().GetMethod("AllowMainObjectRemoval");
		if (methAllowMainObjectRemoval == null) throw new Exception("Binding");
		object[] parameters = new object[]{allow, mainObject};
		methAllowMainObjectRemoval.Invoke(GetImplementingObject(), parameters);
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.IsIndicator(object value)
	{
		System.Reflection.MethodInfo methIsIndicator = GetImplementingType().GetMethod("IsIndicator");
		if (methIsIndicator == null) throw new Exception("Binding");
		object[] parameters = new object[]{value};
		object result = methIsIndicator.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}
}
