using System.ComponentModel;
using ChartFX.WinForms.Internal;


namespace ChartFX.WinForms
{
    /// <summary>
    /// Represents an object which can be highlighted by a condition.
    /// </summary>
    /// <remarks>
    /// For more details about objects that can highlight them refer to the <see cref="ChartFX.WinForms.Internal.Highlight.IHighlightObject"/> description.
    /// </remarks>
    public sealed class ConditionalHighlightAttributes : IPersistable
	{
        /// <summary>
        /// -3 is both the constructor default and the serialization default, so default indexes are
        /// not written out.
        /// </summary>
        int _serie,_point;
		HighlightCondition _condition;


        /// <summary>
        /// Initializes a new instance of the <see cref="ConditionalHighlightAttributes"/> class.
        /// </summary>
        public ConditionalHighlightAttributes()
		{
			_serie=_point=-3;
			_condition=HighlightCondition.GreaterThan;
		}


		void IPersistable.Serialize(bool saving,IPersistBase ps)
		{
			ps.Serialize("Series",ref _serie,-3);
			ps.Serialize("Point",ref _point,-3);
			// The serialization default for the condition is None while the constructor sets
			// GreaterThan.
			_condition=(HighlightCondition)ps.Serialize("Condition",_condition,HighlightCondition.None);
		}



		#region Public properties
        /// <summary>
        /// Gets/sets the index of the first serie to be highlighted.
        /// </summary>
		[Browsable(false)]
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Hidden )]
		public int Series
		{
			get
			{
				return _serie;
			}
			set
			{
				_serie=value;
			}
		}
        /// <summary>
        /// Gets/sets the index of the first point to be highlighted within the series.
        /// </summary>
		[Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int Point
		{
			get
			{
				return _point;
			}
			set
			{
				_point=value;
			}
		}
        /// <summary>
        /// Gets/sets a condition by which the object being highlighted based on.
        /// </summary>
        /// <remarks>This condition is checked against the highlight value of the object being highlighted.
        /// </remarks>
		[Browsable(false)]
		public HighlightCondition Condition
		{
			get
			{
				return _condition;
			}
			set
			{
				_condition=value;
			}
		}
		#endregion
	}
}
