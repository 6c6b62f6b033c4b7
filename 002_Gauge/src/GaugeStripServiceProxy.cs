/*
 * Implements the gauge strip service interface by reflection. Each explicit member finds the
 * public method of the same name on GetImplementingType() and invokes it on
 * GetImplementingObject(), with the arguments packed in interface order. The result is unboxed to
 * int, float or bool, or returned as object. Strips are addressed by a scale index plus a strip
 * index, and GetStripIndex maps a strip object back to that pair through out parameters.
 */
using System;

/// <summary>
/// Interface Wrapper around the ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService interface.
/// </summary>
/// <exclude/>
[ServiceInterface("IGaugeStripService")]
internal class GaugeStripServiceProxy : ReflectiveServiceProxyBase, ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService
{
	/// <summary>
	/// Both arguments are passed to the base class unchanged; this class declares no fields.
	/// </summary>
	public GaugeStripServiceProxy(object real, System.Type asType) : 
		base(real, asType) 
	{	
	}

	int ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.GetStripCount(int scaleIndex)
	{
		// The method is looked up by name on every call. GetMethod throws AmbiguousMatchException
		// if the implementing type overloads the name, and a null result becomes a plain Exception
		// with the message Binding.
		System.Reflection.MethodInfo methGetStripCount = GetImplementingType().GetMethod("GetStripCount");
		if (methGetStripCount == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex};
		object result = methGetStripCount.Invoke(GetImplementingObject(), parameters);

		// The (int) cast unboxes and needs a boxed Int32; a null or any other numeric type throws.
		return (int)result;
	}

	int ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.AddNewStrip(int scaleIndex)
	{
		System.Reflection.MethodInfo methAddNewStrip = GetImplementingType().GetMethod("AddNewStrip");
		if (methAddNewStrip == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex};
		object result = methAddNewStrip.Invoke(GetImplementingObject(), parameters);

		return (int)result;
	}

	object ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.GetStrip(int scaleIndex, int stripIndex)
	{
		System.Reflection.MethodInfo methGetStrip = GetImplementingType().GetMethod("GetStrip");
		if (methGetStrip == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex, stripIndex};
		object result = methGetStrip.Invoke(GetImplementingObject(), parameters);

		// The strip is returned as object with no cast, so a null from the implementing method
		// reaches the caller unchanged.
		return result;
	}

	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.GetStripIndex(object strip, out int scaleIndex, out int stripIndex)
	{
		System.Reflection.MethodInfo methGetStripIndex = GetImplementingType().GetMethod("GetStripIndex");
		if (methGetStripIndex == null) throw new Exception("Binding");
		scaleIndex = -1;
		stripIndex = -1;
		// The -1 values satisfy the out-parameter rule and fill slots 1 and 2. Invoke writes the
		// implementing method's out results back into this array, which is why they are read from
		// parameters after the call.
		object[] parameters = new object[]{strip, scaleIndex, stripIndex};
		methGetStripIndex.Invoke(GetImplementingObject(), parameters);

		scaleIndex = (int)parameters[1];
		stripIndex = (int)parameters[2];
	}

	float ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.GetStripThickness(int scaleIndex, int stripIndex)
	{
		System.Reflection.MethodInfo methGetStripThickness = GetImplementingType().GetMethod("GetStripThickness");
		if (methGetStripThickness == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex, stripIndex};
		object result = methGetStripThickness.Invoke(GetImplementingObject(), parameters);

		// Unboxing to float needs a boxed Single exactly. A boxed double from the implementing
		// method throws InvalidCastException rather than converting.
		return (float)result;
	}

	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.SetStripThickness(float thickness, int scaleIndex, int stripIndex)
	{
		System.Reflection.MethodInfo methSetStripThickness = GetImplementingType().GetMethod("SetStripThickness");
		if (methSetStripThickness == null) throw new Exception("Binding");
		// Thickness comes first and the indices after, unlike in the getter. Invoke matches by
		// position, so the implementing SetStripThickness must use the same order.
		object[] parameters = new object[]{thickness, scaleIndex, stripIndex};
		methSetStripThickness.Invoke(GetImplementingObject(), parameters);
	}

	float ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.GetStripRadius(int scaleIndex, int stripIndex)
	{
		System.Reflection.MethodInfo methGetStripRadius = GetImplementingType().GetMethod("GetStripRadius");
		if (methGetStripRadius == null) throw new Exception("Binding");
		object[] parameters = new object[]{scaleIndex, stripIndex};
		object result = methGetStripRadius.Invoke(GetImplementingObject(), parameters);

		return (float)result;
	}

	void ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.SetStripRadius(float radius, int scaleIndex, int stripIndex)
	{
		System.Reflection.MethodInfo methSetStripRadius = GetImplementingType().GetMethod("SetStripRadius");
		if (methSetStripRadius == null) throw new Exception("Binding");
		object[] parameters = new object[]{radius, scaleIndex, stripIndex};
		// Uses the same positional order as SetStripThickness: radius, then scale index, then
		// strip index.
		methSetStripRadius.Invoke(GetImplementingObject(), parameters);
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.IsGradientStrip(object strip)
	{
		System.Reflection.MethodInfo methIsGradientStrip = GetImplementingType().GetMethod("IsGradientStrip");
		if (methIsGradientStrip == null) throw new Exception("Binding");
		object[] parameters = new object[]{strip};
		object result = methIsGradientStrip.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.IsSolidStrip(object strip)
	{
		System.Reflection.MethodInfo methIsSolidStrip = GetImplementingType().GetMethod("IsSolidStrip");
		if (methIsSolidStrip == null) throw new Exception("Binding");
		object[] parameters = new object[]{strip};
		object result = methIsSolidStrip.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}

	bool ChartFX.WinForms.Gauge.Designer.Services.IGaugeStripService.IsPatternStrip(object strip)
	{
		System.Reflection.MethodInfo methIsPatternStrip = GetImplementingType().GetMethod("IsPatternStrip");
		if (methIsPatternStrip == null) throw new Exception("Binding");
		object[] parameters = new object[]{strip};
		object result = methIsPatternStrip.Invoke(GetImplementingObject(), parameters);

		return (bool)result;
	}
}
