namespace ChartFX.WinForms
{
    using System;
    using ChartFX.WinForms.Internal;
    using System.ComponentModel;

    /// <summary>
    /// Condition object for set of points
    /// </summary>
    [TypeConverter("System.ComponentModel.ExpandableObjectConverter")]
    public class Condition : MarshalByRefObject, IPersistable
    {
        /// <summary>
        /// By default the range runs from negative to positive infinity with both ends closed,
        /// active, on the Y value. That matches every non-NaN value.
        /// </summary>
        private double from;
        private double to;
        private bool fromOpen;
        private bool toOpen;
        private bool inverse;
        private bool active;
        private DataElement dataElement;

        internal IConditionHost owner;

        /// <summary>
        /// Constructor
        /// </summary>
        public Condition() : this( double.NegativeInfinity, double.PositiveInfinity )
        {}

        /// <summary>
        /// No owner is set here, so later property changes on this instance notify nobody until an
        /// owner is assigned.
        /// </summary>
        internal Condition( double from, double to )
        {
            this.from       = from;
            this.to         = to;
            this.active     = true;
            this.dataElement = DataElement.YValue;
        }
        internal Condition( IConditionHost owner )
            : this()
        {
            this.owner = owner;
        }

        #region IPersistable Members

        /// <summary>
        /// The same method loads and saves, one field at a time by ref. The defaults given match
        /// the constructor defaults.
        /// </summary>
        void IPersistable.Serialize(bool save, IPersistBase p)
        {
            p.Serialize("From", ref this.from, double.NegativeInfinity);
            p.Serialize("To", ref this.to, double.PositiveInfinity);
            p.Serialize("FromOpen", ref this.fromOpen, false);
            p.Serialize("ToOpen", ref this.toOpen, false);
            p.Serialize("Inverse", ref this.inverse, false);
            p.Serialize("Active", ref this.active, true);
            // The enum cannot go by ref as Enum, so the loaded value comes back as the return
            // value and is cast.
            this.dataElement = (DataElement)p.Serialize("DataElement", (Enum)this.dataElement, (Enum)DataElement.YValue);
            
        }

        #endregion

        /// <summary>
        /// ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return "Condition";
        }

        /// <summary>
        /// Used to set the lower threshold at which a condition would be applied.
        /// </summary>
        [NotifyParentProperty(true), DefaultValue(double.NegativeInfinity), EldevexDescription("Condition.From")]
        public double From
        {
            get
            {
                return this.from;
            }
            set
            {
                this.from = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Indicates whether the lower threshold is open. 
        ///  When the threshold is open, the value of the threshold is not included in the condition.
        /// </summary>
        [NotifyParentProperty(true), DefaultValue(false), EldevexDescription("Condition.FromOpen")]
        public bool FromOpen
        {
            get
            {
                return this.fromOpen;
            }
            set
            {
                this.fromOpen = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Used to set the upper threshold at which a condition would be applied.
        /// </summary>
        [NotifyParentProperty(true), DefaultValue(double.PositiveInfinity), EldevexDescription("Condition.To")]
        public double To
        {
            get
            {
                return this.to;
            }
            set
            {
                this.to = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Indicates whether the higher threshold is open. 
        /// When the threshold is open, the value of the threshold is not included in the condition.
        /// </summary>
        [NotifyParentProperty(true), DefaultValue(false), EldevexDescription("Condition.ToOpen")]
        public bool ToOpen
        {
            get
            {
                return this.toOpen;
            }
            set
            {
                this.toOpen = value;
                this.Invalidate();
            }
        }

        

        /// <summary>
        /// Used to indicate if the condition is inverse. 
        /// If set to true, the condition will be applied outside the defined limits.
        /// </summary>
        [NotifyParentProperty(true), DefaultValue(false), EldevexDescription("Condition.Inverse")]
        public bool Inverse
        {
            get
            {
                return this.inverse;
            }
            set
            {
                this.inverse = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Used to indicate if the condition is active. 
        /// If set to false, the condition will be neglected.
        /// </summary>
        [NotifyParentProperty(true), DefaultValue(true), EldevexDescription("Condition.Active")]
        public bool Active
        {
            get
            {
                return this.active;
            }
            set
            {
                this.active = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Used to select the data element to which to apply this filter.
        /// </summary>
        [NotifyParentProperty(true), DefaultValue(DataElement.YValue), EldevexDescription("Condition.DataElement")]
        public DataElement DataElement
        {
            get
            {
                return this.dataElement;
            }
            set
            {
                this.dataElement = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Evaluates a value checking if it fits the condition limits.
        /// </summary>
        /// <param name="value">Value to evaluate</param>
        /// <returns>True if the condition was evaluated true, false otherwise.</returns>
        public bool Evaluate(double value)
        {
            bool cond_from;
            bool cond_to;

            // An open end excludes the bound itself. With From=0, To=10, FromOpen=true: 0 gives
            // false, 10 gives true.
            if (this.fromOpen)
                cond_from = value > this.from;
            else
                cond_from = value >= this.from;

            if (this.toOpen)
                cond_to = value < this.to;
            else
                cond_to = value <= this.to;

            // Inverse flips the whole result. In the example above 0 then gives true. A NaN value
            // fails both comparisons, so it matches only when Inverse is set.
            if (this.inverse)
                return !((cond_from) && (cond_to));
            else
                return (cond_from && cond_to);
        }


        /// <summary>
        /// Every property setter ends here. Without an owner the change only updates the field.
        /// </summary>
        void Invalidate()
        {
            if( this.owner != null )
                this.owner.Invalidate();
        }

        /// <summary>
        /// An inactive condition never matches, even when Inverse is set.
        /// </summary>
        internal bool IsMatch( IData data, int series, int point )
        {
            IDataArray array;
            double val;
            if( this.active )
            {
                val = double.NaN;
                switch( this.dataElement )
                {
                // Any element other than YValue or XValue reads the YFrom array.
                case DataElement.YValue:
                    array = data.Y;
                    break;
                case DataElement.XValue:
                    array = data.X;
                    // Used when the X array has no data: point 0 is treated as X=1, point 4 as
                    // X=5.
                    val = point + 1;
                    break;
                default:
                    array = data.YFrom;
                    break;
                }
                // If the array has no data and no fallback was set, the point does not match.
                // Evaluate is skipped, so Inverse cannot turn this into a match.
                if( array.HasData )
                    val = array[ series, point ];
                else if( double.IsNaN( val ) )
                    return false;
                return this.Evaluate( val );
            }
            return(false);
        }
    }
}
