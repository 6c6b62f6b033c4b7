using System;

/// <summary>
/// Interface Wrapper around the ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService interface.
/// </summary>
/// <exclude/>
[ServiceInterface("IGaugeCoreService")]
internal class GaugeCoreServiceProxy : ReflectiveServiceProxyBase, ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService
{
	public GaugeCoreServiceProxy(object real, System.Type asType) : 
		base(real, asType) 
	{	
	}

	object ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.MainIndicator
	{
		get
		{
			// The getter looks up the property by name on every call; a missing property fails
			// here rather than at construction.
			return GetImplementingProperty("MainIndicator").GetValue(GetImplementingObject(), new object[0]);
		}
	}

	double ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.MainValue
	{
		get
		{
			// The unboxing cast requires the implementing property to return exactly a double.
			return (double)GetImplementingProperty("MainValue").GetValue(GetImplementingObject(), new object[0]);
		}
		set
		{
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
		System.Reflection.MethodInfo methGetScaleCount = GetImplementingType().GetMethod("GetScaleCount");
		// Every method in this proxy throws a plain Exception with the text "Binding" when the
		// name cannot be found on the implementing type.
		if (methGetScaleCount == null) throw new Exception("Binding");
		object[] parameters = new object[]{};
		object result = methGetScaleCount.Invoke(GetImplementingObject(), parameters);

		return (int)result;
	}

	int ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetScaleIndex(object arg0)
	{
		// GetMethod by name alone throws AmbiguousMatchException if the implementing type
		// overloads this name.
		System.Reflection.MethodInfo methGetScaleIndex = GetImplementingType().GetMethod("GetScaleIndex");
		if (methGetScaleIndex == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0};
		object result = methGetScaleIndex.Invoke(GetImplementingObject(), parameters);

		return (int)result;
	}

	int ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetIndicatorCount(int arg0)
	{
		System.Reflection.MethodInfo methGetIndicatorCount = GetImplementingType().GetMethod("GetIndicatorCount");
		if (methGetIndicatorCount == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0};
		object result = methGetIndicatorCount.Invoke(GetImplementingObject(), parameters);

		return (int)result;
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.IsDraggableIndicator(object arg0)
	{
		System.Reflection.MethodInfo methIsDraggableIndicator = GetImplementingType().GetMethod("IsDraggableIndicator");
		if (methIsDraggableIndicator == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0};
		object result = methIsDraggableIndicator.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}

	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetIndicatorIndex(object arg0, out int arg1, out int arg2)
	{
		System.Reflection.MethodInfo methGetIndicatorIndex = GetImplementingType().GetMethod("GetIndicatorIndex");
		if (methGetIndicatorIndex == null) throw new Exception("Binding");
		// The out arguments must be assigned before they are boxed into the array; -1 is what goes
		// in as the initial value.
		arg1 = -1;
		arg2 = -1;
		object[] parameters = new object[]{arg0, arg1, arg2};
		methGetIndicatorIndex.Invoke(GetImplementingObject(), parameters);

		// Reflection writes out parameters back into the argument array, so the results are read
		// from slots 1 and 2 after the call.
		arg1 = (int)parameters[1];
		arg2 = (int)parameters[2];
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.IsMainIndicator(int arg0, int arg1)
	{
		System.Reflection.MethodInfo methIsMainIndicator = GetImplementingType().GetMethod("IsMainIndicator");
		if (methIsMainIndicator == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0, arg1};
		object result = methIsMainIndicator.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}

	double ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.GetValue(int arg0, int arg1)
	{
		System.Reflection.MethodInfo methGetValue = GetImplementingType().GetMethod("GetValue");
		if (methGetValue == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0, arg1};
		object result = methGetValue.Invoke(GetImplementingObject(), parameters);

		return (double)result;
	}

	string ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.FormatValue(int arg0, int arg1)
	{
		System.Reflection.MethodInfo methFormatValue = GetImplementingType().GetMethod("FormatValue");
		if (methFormatValue == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0, arg1};
		object result = methFormatValue.Invoke(GetImplementingObject(), parameters);

		return (string)result;
	}

	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.CopyIndicatorProperties(object arg0, object arg1)
	{
		System.Reflection.MethodInfo methCopyIndicatorProperties = GetImplementingType().GetMethod("CopyIndicatorProperties");
		if (methCopyIndicatorProperties == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0, arg1};
		methCopyIndicatorProperties.Invoke(GetImplementingObject(), parameters);
	}

	/// <summary>
	/// Argument order follows the interface signature: the flag first, then the object.
	/// </summary>
	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.AllowMainObjectRemoval(bool arg0, object arg1)
	{
		System.Reflection.MethodInfo methAllowMainObjectRemoval = GetImplementingType().GetMethod("AllowMainObjectRemoval");
		if (methAllowMainObjectRemoval == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0, arg1};
		methAllowMainObjectRemoval.Invoke(GetImplementingObject(), parameters);
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeCoreService.IsIndicator(object arg0)
	{
		System.Reflection.MethodInfo methIsIndicator = GetImplementingType().GetMethod("IsIndicator");
		if (methIsIndicator == null) throw new Exception("Binding");
		object[] parameters = new object[]{arg0};
		object result = methIsIndicator.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}
}
