/*
 * Styles chart points whose data meets a numeric Condition, optionally limited to one series.
 * Matches first asks the condition whether the point's value fits and then checks the series
 * filter, where -1 accepts any series. A condition created through the Condition property, or
 * restored on load, gets this object as its owner, so each edit to it calls
 * IConditionHost.Invalidate. That call recalculates the parent collection in design mode and then
 * repaints. The parent collection and this object's index in it come through SetParent and
 * SetIndex, and they are used to pass Text changes up to that collection.
 */
namespace ChartFX.WinForms
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using ChartFX.WinForms.Internal;

    /// <summary>
    /// PointAttribute for conditional appearance of series points
    /// </summary>
    [TypeConverter( typeof(InstanceDescriptorConverter) )]
    public class ConditionalAttributes : PointAttributes, IPersistable, IConditionHost, ILegendItem, IRequiresIndex, ICollectionMember
    {
        /// <summary>
        /// Parent collection, set through SetParent. While it is null, recalculation and Text
        /// forwarding are skipped.
        /// </summary>
        IAttributeCollection conditionalAttributesParent;
        /// <summary>
        /// A value of -1 means the attributes apply to points of every series.
        /// </summary>
        int seriesIndex;
        /// <summary>
        /// Created lazily or by the from/to constructor. When it is null, Matches returns false.
        /// </summary>
        Condition condition;
        /// <summary>
        /// Position in the parent collection, passed to SetTextByIndex when Text changes.
        /// </summary>
        int iIndex;

        #region cntor dcntor impl

        /// <summary>
        /// Cntor
        /// </summary>
        public ConditionalAttributes() : base()
        {
            seriesIndex = -1;
        }

        /// <summary>
        /// Cntor with params
        /// </summary>
        /// <param name="from">minimum</param>
        /// <param name="to">maximum</param>
        /// <param name="color">attrib color</param>
        public ConditionalAttributes( double from, double to, Color color ) : this()
        {
            condition = new Condition( from, to );
            Color = color;
        }

        void IPersistable.Serialize(bool p_bSave, IPersistBase p_pc)
        {
            // Base attributes are serialized before Series and Condition. Series uses -1 as its
            // default.
            SerializeAttributes(p_bSave, p_pc);
            p_pc.Serialize("Series", ref this.seriesIndex, -1);

            this.condition = (Condition)p_pc.Serialize("Condition", this.condition, "Condition", ObjFlags.None);
            // After a load, the restored condition is re-attached so that later edits to it reach
            // IConditionHost.Invalidate.
            if (p_bSave == false && this.condition != null)
            {
                this.condition.owner = this;
            }
        }

        void ICollectionMember.SetParent(IAttributeCollection _conditionalAttributesParent)
        {
            this.conditionalAttributesParent = _conditionalAttributesParent;
        }

        void IConditionHost.Invalidate()
        {
            // The parent collection is recalculated only in design mode, but the repaint below
            // happens in every case.
            if( this.Ambient != null && this.Ambient.DesignMode )
            {
                this.SetConditionsStatus();
            }

            base.Invalidate(RepaintFlags.VersionChanged);
        }

        PointAttributes ILegendItem.Attributes
        {
            get
            {
                return this;
            }
        }

        void IRequiresIndex.SetIndex( int value )
        {
            this.iIndex = value;
        }


        private void SetConditionsStatus()
        {
            // The parent must be a ConditionalAttributesCollection, or the cast throws.
            if (conditionalAttributesParent != null)
            {
                ((ConditionalAttributesCollection)conditionalAttributesParent).Recalculate();
            }
        }

        /// <summary>
        /// SetAttribute
        /// </summary>
        /// <param name="attributeCode"></param>
        /// <param name="attributeValue"></param>
        /// <returns></returns>
        protected internal override bool SetAttribute(AttributeCode attributeCode, object attributeValue)
        {
            if (this.conditionalAttributesParent != null)
            {
                if (attributeCode == AttributeCode.Text)
                {
                    // Text is stored in the parent by index before the base class stores it here.
                    this.conditionalAttributesParent.SetTextByIndex( this.iIndex, (String)attributeValue);
                }
            }

            return base.SetAttribute(attributeCode, attributeValue);
        }

        internal bool Matches( IData data, int series, int point )
        {
            // Example: with From=10, To=20 and Series=2, a series-2 point with Y=15 matches. The
            // same value in series 1 does not match, and Y=25 fails in any series.
            if( this.condition == null ||  !this.condition.IsMatch( data, series, point ) )
                return(false);
            return(
                ( this.seriesIndex == -1 ) ||
                ( this.seriesIndex == series ) );
        }
        #endregion

        #region Properties

        /// <summary>
        /// Used to assign a condition to the attribute.
        /// </summary>
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content ), EldevexDescription("ConditionalAttributes.Condition")]
        public Condition Condition
        {
            get
            {
                if (this.condition == null)
                {
                    // The condition is created with this object as its owner, so edits to it
                    // trigger Invalidate.
                    this.condition = new Condition( this );
                }
                return(this.condition);
            }
        }

        /// <summary>
        /// Used to specify the series applicable for this condition.
        /// </summary>
        [NotifyParentProperty(true), DefaultValue(-1), EldevexDescription("ConditionalAttributes.Series"), TypeConverter(typeof(SeriesIndexConverter))]
        public int Series
        {
            get
            {
                return(this.seriesIndex);
            }
            set
            {
                this.seriesIndex = value;
                // The series is kept both here and in the base attributes before the parent
                // collection is recalculated.
                base.Series = value;
                this.SetConditionsStatus();
            }
        }

        #endregion

        #region Other Overrides
        /// <summary>
        /// Overloads ToString()
        /// </summary>
        /// <returns>Text</returns>
        public override string ToString()
        {
            // The display text is the Text value from the base attributes.
            return(base.Text);
        }
        #endregion
    }
}
