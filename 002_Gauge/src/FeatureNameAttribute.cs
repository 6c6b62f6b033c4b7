/*
 * Class attribute holding a feature name, given as text or taken from a type's Name;
 * GetFeatureName turns a missing name into an empty string.
 */
using System;

[global::System.AttributeUsage(AttributeTargets.Class)]
internal class FeatureNameAttribute : Attribute
{
	private readonly string featureName;

	public FeatureNameAttribute(Type type) : this((type == null) ? null : type.Name)
	{
	}

	public FeatureNameAttribute(string featureName)
	{
		this.featureName = featureName;
	}

	public string GetFeatureName()
	{
		if (this.featureName != null)
		{
			return this.featureName;
		}
		return string.Empty;
	}
}
