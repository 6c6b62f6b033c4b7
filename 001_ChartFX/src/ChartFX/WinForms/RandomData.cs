/*
 * Exposes the random sample-data settings of a DataValues object as an expandable property-grid
 * entry. Series and Points read from DataValues, and a write to either calls RandomizeRange
 * instead of storing the value; the call is skipped while the Disabled style is set. The internal
 * constructor or Attach must supply DataValues before most members are used, since they
 * dereference it. Only the style flags are persisted.
 */
using System;
using System.ComponentModel;
using ChartFX.WinForms;
using ChartFX.WinForms.Internal;

namespace ChartFX.WinForms
{
	[TypeConverter(typeof(ExpandableObjectConverter))]
	[DisplayName("Data")]
	public class RandomData : IPersistable
	{
		private DataValues	dataValues;
		private RandomDataStyles randomDataStyles;

		public RandomData()
		{
		}

		internal RandomData(DataValues values)
		{
			this.dataValues = values;
		}

        private bool DesignMode
        {
            get { return this.dataValues.Ambient.DesignMode; }
        }

        #region Methods Public
        public void Update()
		{	this.Update(0, 0);
		}
        #endregion

        #region Methods Private
        private void Update(int series, int points)
		{
			// Disabled suppresses regeneration entirely, so Series, Points, Reset and Update leave
			// the data as it is.
			if ((this.randomDataStyles & RandomDataStyles.Disabled) != 0)
                return;
			this.dataValues.RandomizeRange(series, points, RandomFlags.Invalidate);
		}
        #endregion

        #region Methods Internal
        internal void Attach(DataValues values)
		{
			this.dataValues = values;
		}
        #endregion

        #region Methods Overriden
        public override string ToString()
		{
			return "Data Settings";
		}
        #endregion

        #region Properties Public

        [DefaultValue(null)]
        [NotifyParentProperty(true)]
        [Browsable(false)]
        public string File
        {
            get { return this.dataValues.RandomDataFile; }
            set { this.dataValues.RandomDataFile = value; }
        }

        [EldevexDescription("Data.Series")]
        [DefaultValue(3)]
        [NotifyParentProperty(true)]
        public int Series
        {
            get{ return this.dataValues.Series; }
            // Passes 0 for points so that only the series count is given; the Points setter does
            // the reverse.
            set{ this.Update(value, 0); }
        }

        [EldevexDescription("Data.Points")]
        [DefaultValue(10)]
        [NotifyParentProperty(true)]
        public int Points
        {
            get { return this.dataValues.Points; }
            set { this.Update(0, value); }
        }

        [DefaultValue(RandomDataStyles.None)]
        [NotifyParentProperty(true)]
        [Browsable(false)]
        public RandomDataStyles Style
        {
            get { return this.randomDataStyles; }
            set
            {
                RandomDataStyles xOld = this.randomDataStyles;
                this.randomDataStyles = value;
                // XOR keeps only the changed bits. Going from None to Disabled yields exactly
                // Disabled, so the setter returns without regenerating. Any other change,
                // including assigning the current value (XOR gives None), goes on to Update(0,0),
                // which still does nothing if Disabled is now set.
                if (((this.randomDataStyles ^ xOld) == RandomDataStyles.Disabled))
                    return;
                this.Update(0,0);
            }
        }

        [DefaultValue(0D)]
        [NotifyParentProperty(true)]
        [EldevexDescription("Data.CompactedBy")]
        public double CompactedBy
        {
            get { return this.dataValues.CompactedBy; }
            set { this.dataValues.CompactedBy = value; }
        }
        #endregion

        #region Methods Public
        public void Reset()
		{	this.randomDataStyles = RandomDataStyles.None;
			// 3 and 10 match the DefaultValue attributes of Series and Points.
			this.Update(3,10);
		}
        #endregion

        #region IPersistable

        void IPersistable.Serialize(bool isLoading, IPersistBase index)
		{
			// Only the style is saved and loaded; series, points, file and compaction stay with
			// DataValues.
			this.randomDataStyles = (RandomDataStyles) index.Serialize("RandomDataStyles", (Enum) this.randomDataStyles, (Enum) RandomDataStyles.None);
		}
        #endregion
    }
}
