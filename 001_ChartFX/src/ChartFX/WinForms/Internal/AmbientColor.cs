namespace ChartFX.WinForms.Internal
{
	using Drawing = System.Drawing;

	/// <summary>
	/// Contains a color that can come from ambient colors.
	/// To enable ambient, a color with Drawing.Color.Empty should be assigned
	/// to Color member.
	/// </summary>
	public struct AmbientColor
	{
		/// <summary>
		/// Color.Empty here means no explicit color, so Get falls back to the ambient element
		/// color.
		/// </summary>
		Drawing.Color color;
		ElementColor element;

		/// <summary>
		/// Initializes the color and its element.
		/// By default the color comes from ambient colors.
		/// </summary>
		/// <param name="element">Element to be associated to</param>

		public AmbientColor(ElementColor element)
		{
			this.element = element;
			// Starting empty makes a new instance follow the ambient theme until Set is called.
			this.color = Drawing.Color.Empty;
		}

		/// <summary>
		/// Color element that uniquely identifies the element associated with this color.
		/// </summary>
		

		public ElementColor Element
		{
			set
			{
				this.element = value;
			}
			get
			{
				return this.element;
			}
		}

		/// <summary>
		/// Returns true when no color was assigned, so the color comes from ambient color properties.
		/// </summary>
		public bool IsFromAmbient
		{
			get
			{
				return this.color.IsEmpty;
			}
		}

		/// <summary>
		/// Returns the color either from ambient properties or from this color
		/// </summary>
		
		public Drawing.Color Get(IAmbientDisplay ambient)
		{
			// An explicit color always wins over the ambient one; passing Color.Empty to Set
			// restores ambient lookup.
			if (! this.color.IsEmpty)
				return this.color;
			// With no ambient source and no explicit color, the result is Color.Empty.
			if (ambient == null)
				return Drawing.Color.Empty;
			return ambient.GetElementColor(this.element);
		}

		/// <summary>
		/// Assigns a color to the member
		/// </summary>
		public void Set(Drawing.Color color)
		{
			this.color = color;
		}

		/// <summary>
		/// Saves or restores state from a stream
		/// </summary>
		/// <param name="tagName">Name of the tag used for XML serialization</param>
		/// <param name="pers">The persistence interface used to load or save our state</param>
		public void Serialize(string tagName, IPersistBase pers)
		{
			// Only the color is persisted; the element is expected to be set by the owner on load.
			pers.Serialize(tagName, ref this.color);
		}
	}
}
