using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections.Specialized;
using System.Resources;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Diagnostics;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.ComponentModel.Design;

using ChartFX.WinForms;
using ChartFX.WinForms.Gauge;

/// <summary>
/// Utility methods for the gauge designer.
/// </summary>
internal class DesignerUtilities 
{
	#region Internals

	public const string CultureNeutralSuffix = "Culture=neutral";
	/// <summary>
	/// The public key token becomes part of the full name, so Assembly.Load binds only to an
	/// assembly signed with that key.
	/// </summary>
	public const string PublicKeyTokenSuffix = "PublicKeyToken=a1878e2052c08dce";
	public const string CultureAndKeyTokenSuffix = CultureNeutralSuffix + ", " + PublicKeyTokenSuffix;

	public const string GaugeAssemblyName = @"ChartFX.Designer.Gauge";
	public const string GaugeNamespace = @"ChartFX.Designer.Gauge";
	/// <summary>
	/// Built from the namespace constant rather than GaugeAssemblyName; the two hold the same text.
	/// </summary>
	public const string FullGaugeAssemblyName = GaugeNamespace + ", " + CultureAndKeyTokenSuffix;
	#endregion

	#region Private Methods
	
	/// <summary>
	/// Converts a string to lower case and trims it.
	/// </summary>
	/// <param name="value">The value to convert.</param>
	/// <returns></returns>
	private static string ToLowerAndTrim(string value)
	{
		// ToLower uses the current culture, so matching in FilterProperties can depend on the
		// culture.
		return value.ToLower().Trim();
	}

	#endregion

	#region Static Methods

	/// <summary>
	/// Returns true if the specified type is float, double, int, decimal or short,
	/// false otherwise.
	/// </summary>
	/// <param name="type">The type.</param>
	/// <returns></returns>
	public static bool IsNonStandardNumeric(System.Type type)
	{
		return	type == typeof(float) 
			|| type == typeof(double)
			|| type == typeof(int)
			|| type == typeof(decimal)
			|| type == typeof(short);
	}

	/// <summary>
	/// Returns the gauge assembly's type.
	/// </summary>
	/// <returns></returns>
	public static Type GetGaugeType()
	{
		// The type only serves as an anchor for the assembly and namespace used to find resources.
		return typeof(CharacterSets); 
	}

	/// <summary>
	/// Returns the object.
	/// </summary>
	/// <param name="instance">The instance.</param>
	/// <returns></returns>
	public static object PassThrough(object instance)
	{
		return instance;
	}

	/// <summary>
	/// Returns stream for the specified resource.
	/// </summary>
	/// <param name="resource">The resource object.</param>
	/// <returns>The content of embedded resource as a stream.</returns>
	public static Stream GetResourceStream(string resource)
	{
		// Manifest names take the form "<namespace>.Res.<resource>", so a resource must sit under
		// the Res folder of that namespace.
		string stream = string.Format(@"{0}.Res.{1}", GetGaugeType().Namespace, resource);
		// GetManifestResourceStream returns null when the name does not match, which callers must
		// check.
		return GetGaugeType().Assembly.GetManifestResourceStream(stream); 
	}

	/// <summary>
	/// Gets bitmap from embedded resource.
	/// </summary>
	/// <param name="resourceName">Name of the resource.</param>
	/// <returns></returns>
	public static Bitmap LoadBitmapResource(string resourceName)
	{
		Stream stream = GetResourceStream(string.Format("{0}.png", resourceName));
		if (stream == null)
			throw new InvalidOperationException(string.Format(@"The image resource was not found. Name: {0} ", resourceName));

		// GDI+ needs the stream to stay open for the whole life of the Bitmap, so it is not
		// disposed here.
		return new Bitmap(stream);
	}

	/// <summary>
	/// Gets the version of the Framework type.
	/// </summary>
	/// <returns></returns>
	public static RuntimeVersionKind GetRuntimeVersionKind()
	{
		// Any runtime version other than major 1 maps to fx20.
		if	(Environment.Version.Major == 1)	return RuntimeVersionKind.fx11;	else
											return RuntimeVersionKind.fx20;	
	}

	/// <summary>
	/// Converts a double to a float in the range of [0, 360).
	/// </summary>
	/// <param name="value">The value to measure.</param>
	/// <returns></returns>
	public static float NormalizeAngleDouble(double value)
	{
		// IEEERemainder rounds to the nearest quotient, so the result lies in [-180, 180]; 190
		// gives -170 and then 190 after adding 360.
		double result = Math.IEEERemainder(value, 360);
		// A result of -180 becomes 180, and a negative zero stays zero, so the output stays within
		// [0, 360).
		if (result < 0) 
			result += 360;

		return (float) result;
	}

	/// <summary>
	/// Converts a float to a float in the range of [0, 360).
	/// </summary>
	/// <param name="value">The value to measure.</param>
	/// <returns></returns>
	public static float NormalizeAngleSingle(float value)
	{
		return NormalizeAngleDouble((double) value);
	}

	/// <summary>
	/// Wraps an angle to within one turn, keeping 360 and -360 as they are.
	/// </summary>
	/// <param name="value">The value to measure.</param>
	/// <returns></returns>
	public static float WrapAngle(float value)
	{
		// The check keeps full turns intact, since % would turn 360 into 0; other values keep
		// their sign, so -370 gives -10.
		if ((value == 360) || (value == -360)) return value;
		else return value % 360;
	}

	/// <summary>
	/// Determines if the specified property descriptor has a bindable 
	/// attribute property set to true.
	/// </summary>
	/// <param name="pd">The pd.</param>
	/// <returns></returns>
	public static bool IsBindableProperty(PropertyDescriptor pd)
	{
		BindableAttribute bindable;
		PropertyInfo propertyInfo;

		foreach (Attribute attribute in pd.Attributes)
		{
			// Only an exact BindableAttribute type matches here; subclasses are skipped by this
			// test.
			if (attribute.GetType() == typeof(BindableAttribute))
			{
				bindable = (BindableAttribute) attribute;
				return bindable.Bindable;
			}

			// The attribute is matched by type name and read through reflection, so its assembly
			// does not have to be referenced.
			if (attribute.GetType().Name == "EldevexBindableAttribute")
			{
				propertyInfo = attribute.GetType().GetProperty("Bindable");
				return (bool) propertyInfo.GetValue(attribute, new object[0]);
			}
		}
			
		// A property with neither attribute counts as not bindable.
		return false;
	}

	/// <summary>
	/// Return matrix with flipped Y.
	/// </summary>
	/// <returns></returns>
	public static Matrix CreateFlipYMatrix()
	{
		Matrix m = new Matrix();
		// Mirrors the Y axis, so that Y points up as in mathematical coordinates.
		m.Scale(1.0f, -1.0f);		
		return m;
	}

	/// <summary>
	/// Gets a resource manager.
	/// </summary>
	/// <param name="resourceFileName">Filename of the resource.</param>
	/// <returns></returns>
	public static System.Resources.ResourceManager CreateResourceManager(string resourceFileName)
	{
		System.Type assemblyType = GetGaugeType();

		System.Resources.ResourceManager result = 
			new System.Resources.ResourceManager(
				string.Format(@"{0}.Res.{1}", 
					assemblyType.Namespace, 
					resourceFileName), 
				assemblyType.Assembly);

		// With IgnoreCase set, resource keys are looked up without regard to case.
		result.IgnoreCase	= true;
		return result;
	}

	/// <summary>
	/// The place of a double's first significant digit.
	/// </summary>
	/// <param name="value">The value.</param>
	/// <returns></returns>
	public static int FirstDigitPlace(double value)
	{
		NumericHelper math = new NumericHelper(value);
		return math.FirstDigitPlace();
	}

	/// <summary>
	/// Convert a 2-D vector to an angle.
	/// </summary>
	/// <param name="vector">The vector to compute the angle from.</param>
	/// <returns></returns>
	public static float GetPointAngle(PointF vector)
	{
		// The axes are handled first so Atan never divides by zero; on an axis a zero Y counts as
		// non-negative, so (0, 0) gives 90.
		if (vector.X == 0)	return (vector.Y >= 0 ? Convert.ToSingle(90) : Convert.ToSingle(270)); else
		if (vector.Y == 0)	return (vector.X >= 0 ? Convert.ToSingle(0)  : Convert.ToSingle(180)); else
		{
			// Atan returns only (-90, 90) degrees, so the quadrant is fixed up from the signs
			// below.
			float result = (float) (Math.Atan(vector.Y / vector.X) * (180 / Math.PI)); 
			// For example, (-1, -1) gives 45 from Atan, and adding 180 gives 225; in the fourth
			// quadrant, -45 plus 360 gives 315.
			if	((vector.X >= 0) && (vector.Y > 0))	{ }	else
			if	((vector.X <  0) && (vector.Y > 0))	result += Convert.ToSingle(180); else
			if	((vector.X <  0) && (vector.Y < 0))	result += Convert.ToSingle(180); else
													result += Convert.ToSingle(360);

			// Maps exactly 360, which can come from float rounding, back to 0 so the result stays
			// in [0, 360).
			return ((360 == result) ? Convert.ToSingle(0) : result);
		}
	}

	/// <summary>
	/// Converts the gauge angles.
	/// </summary>
	/// <param name="angleInDegrees">The angle in degrees.</param>
	/// <param name="mode">The angle mode.</param>
	/// <returns></returns>
	public static float ApplyAngleMode(float angleInDegrees, AngleMode mode)
	{
		float localAngle = 0.0f;
		switch (mode)
		{
			case AngleMode.Negate:		localAngle	= -angleInDegrees;			break;
			// Supplement reflects the angle about the vertical axis; for example, 30 gives 150.
			case AngleMode.Supplement:	localAngle	= -angleInDegrees + 180;	break;
			// Any other mode is rejected instead of falling back to a default angle.
			default:	throw new InvalidEnumArgumentException();
		}

		return NormalizeAngleSingle(localAngle);
	}

	/// <summary>
	/// Swaps two values using a temporary variable.
	/// </summary>
	/// <param name="variable1">The first variable.</param>
	/// <param name="variable2">The second variable.</param>
	public static void SwapSingles(ref float variable1, ref float variable2)
	{
		float temp = variable1;
		variable1 = variable2;
		variable2 = temp;
	}

	/// <summary>
	/// Swaps two values using a temporary variable.
	/// </summary>
	/// <param name="variable1">The first variable.</param>
	/// <param name="variable2">The second variable.</param>
	public static void SwapDoubles(ref double variable1, ref double variable2)
	{
		double temp = variable1;
		variable1 = variable2;
		variable2 = temp;
	}
	
	/// <summary>
	/// Gets the default designer font.
	/// </summary>
	/// <returns></returns>
	public static Font CreateDefaultFont()
	{
		return CreateSansSerifFont(8.0f);
	}

	/// <summary>
	/// Gets the designer font.
	/// </summary>
	/// <returns></returns>
	public static Font CreateSansSerifFont(float size)
	{
		return new Font(FontFamily.GenericSansSerif, size, FontStyle.Regular);
	}

	/// <summary>
	/// Opens a given web page with the default shell handler.
	/// </summary>
	/// <param name="url">The URL.</param>
	/// <param name="displayPage">The display page.</param>
	public static void OpenUrlInBrowser(string url, string displayPage)
	{
		// Any failure to start the shell handler is caught and reported only as a warning box; the
		// exception itself is dropped.
		try
		{
			Process webPage = new Process();

			webPage.StartInfo.FileName = url;
			webPage.StartInfo.UseShellExecute = true;
			webPage.Start();
		}
		catch 
		{
			MessageBox.Show(
				string.Format("Error when accessing {0}.", displayPage),
				"WebBrowser Error", 
				MessageBoxButtons.OK, 
				MessageBoxIcon.Warning);
		}
	}

	/// <summary>
	/// Invokes the change announcement service.
	/// </summary>
	/// <param name="component">The component.</param>
	public static void NotifyComponentChanged(IComponent component)
	{
		if ((component != null) && (component.Site != null))
		{
			// Null member and values signal a general change, so the designer treats the whole
			// component as modified.
			IComponentChangeService componentChangeService = (IComponentChangeService) component.Site.GetService(typeof(IComponentChangeService));
			if (componentChangeService != null)
				componentChangeService.OnComponentChanged(component, null, null, null);
		}
	}

	/// <summary>
	/// Gets the existing .NET Framework assembly folders from the registry.
	/// </summary>
	/// <returns></returns>
	public static DirectoryInfo[] GetAssemblyFolders()
	{
		Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"Software\Microsoft\.NETFramework\AssemblyFolders");
		ArrayList result = new ArrayList();

		if (key != null)
		{
			Microsoft.Win32.RegistryKey keySub;
			foreach (string keySubFolder in key.GetSubKeyNames())
			{
				keySub = key.OpenSubKey(keySubFolder);
				// Reads the key's default value; only string values that name an existing
				// directory are kept.
				object value = keySub.GetValue(null);
				if ((value != null) && (value is string) && Directory.Exists((string) value))
					result.Add(new DirectoryInfo((string) value));

				// Each subkey is closed inside the loop, so many folders never hold handles open
				// at once.
				keySub.Close();
			}

			key.Close();
		}

		return (DirectoryInfo[]) result.ToArray(typeof(DirectoryInfo));
	}

	/// <summary>
	/// Gets the gauge service assembly.
	/// </summary>
	/// <returns>Gets the assembly.</returns>
	public static Assembly LoadGaugeAssembly()
	{
		Assembly result = null;
		try { result = Assembly.Load(DesignerUtilities.FullGaugeAssemblyName); }
		catch (Exception ex)
		{ throw new InvalidOperationException("Error when loading the assembly.", ex); }

		return result;
	}

	/// <summary>
	/// Removes properties whose names occur more than once, keeping the first.
	/// </summary>
	/// <param name="propertyDescriptorCollection">The prooperty descriptor collection.</param>
	/// <returns></returns>
	public static PropertyDescriptorCollection RemoveDuplicateProperties(PropertyDescriptorCollection propertyDescriptorCollection)
	{
		Hashtable hash = new Hashtable();
		ArrayList list = new ArrayList();
		string key;

		foreach (PropertyDescriptor pd in propertyDescriptorCollection)
		{
			key = pd.Name;

			// Comparison is by Name and is case-sensitive; the first descriptor wins and keeps its
			// original order.
			if (hash.Contains(key))		continue; 
			else						hash[key] = pd;

			list.Add(pd);
		}

		return new PropertyDescriptorCollection((PropertyDescriptor[]) list.ToArray(typeof(PropertyDescriptor)));
	}

	/// <summary>
	/// Removes the properties whose display names are in the filter list.
	/// </summary>
	/// <param name="propertyDescriptorCollection">The prooperty descriptor collection.</param>
	/// <param name="filterList">The filter.</param>
	/// <returns></returns>
	public static PropertyDescriptorCollection FilterProperties(PropertyDescriptorCollection propertyDescriptorCollection, StringCollection filterList)
	{
		ArrayList list = new ArrayList();

		// convert the filter list to local lower cases
		StringCollection filterListLowerCases = new StringCollection();
		foreach (string filter in filterList)
			filterListLowerCases.Add(ToLowerAndTrim(filter));

		foreach (PropertyDescriptor pd in propertyDescriptorCollection)
		{
			// Matching is on DisplayName and ignores case and surrounding whitespace, unlike
			// RemoveDuplicateProperties, which uses Name.
			if (!filterListLowerCases.Contains(ToLowerAndTrim(pd.DisplayName))) 
				list.Add(pd);
		}
		return new PropertyDescriptorCollection((PropertyDescriptor[]) list.ToArray(typeof(PropertyDescriptor)));
	}

	/// <summary>
	/// Removes the property with the given display name.
	/// </summary>
	/// <param name="propertyDescriptorCollection">The prooperty descriptor collection.</param>
	/// <param name="name">The filter.</param>
	/// <returns></returns>
	public static PropertyDescriptorCollection FilterProperty(PropertyDescriptorCollection propertyDescriptorCollection, string name)
	{
		StringCollection list = new StringCollection();
		list.Add(name);

		return FilterProperties(propertyDescriptorCollection, list);
	}

	/// <summary>
	/// Returns true if the given type starts with 'Inner'.
	/// </summary>
	/// <param name="type"></param>
	/// <returns></returns>
	public static bool IsInnerType(Type type)
	{
		// The check uses the simple type name and is ordinal-case-sensitive only by culture rules;
		// a nested type's outer name is ignored.
		return type.Name.StartsWith("Inner");
	}

	/// <summary>
	/// Returns true if the interface name is the same as in the filter, false otherwise.
	/// </summary>
	/// <param name="type">The type.</param>
	/// <param name="filter">The filter - name.</param>
	/// <returns></returns>
	private static bool FilterInterfaces(Type type, object filter)
	{
		string sType = (string) filter;
		return type.Name == sType;
	}

	/// <summary>
	/// Gets a list of interface for the given type.
	/// </summary>
	/// <param name="type">The type.</param>
	/// <param name="interfaceName">The name of the interface.</param>
	/// <returns></returns>
	public static Type[] FindInterfacesByName(Type type, string interfaceName)
	{
		TypeFilter filter = new TypeFilter(FilterInterfaces);
		// FindInterfaces passes interfaceName to FilterInterfaces, so it must be a string; the
		// match is on the simple name only.
		Type[] result = type.FindInterfaces(filter, interfaceName);

		return result;
	}

	/// <summary>
	/// Divides as floats, so that a ratio of two pixel counts keeps its fraction: 150 by 500 gives 0.3.
	/// </summary>
	public static float Divide(int dividend, int divisor)
	{
		return (float)dividend / divisor;
	}

	#endregion

} // class DesignerUtilities
