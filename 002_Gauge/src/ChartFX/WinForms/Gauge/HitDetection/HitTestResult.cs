/*
 * Holds one hit-test match as a target paired with an index, with equality and hashing based on
 * the index alone.
 */
using System;
using System.Drawing.Drawing2D;

namespace ChartFX.WinForms.Gauge.HitDetection
{
    class HitTestResult
    {
        int _index;
        IHitTestTargetBoundable _target;

        #region "Reader methods"

        public int Index
        {
            get { return _index; }
        }

        public IHitTestTargetBoundable Target
        {
            get { return _target; }
        }

        #endregion
        #region "Constructor"

        public HitTestResult(IHitTestTargetBoundable t, int _i)
        {
            _target = t;
            _index = _i;
        }

        #endregion
        #region "Overwritten methods"

        /// <summary>
        /// Two results are equal whenever their indexes match, whatever their targets; null or any
        /// object that is not a HitTestResult gives false.
        /// </summary>
        public override bool Equals(object other)
        {
            if (!(other is HitTestResult)) return false;
            HitTestResult otherResult = (HitTestResult)other;
            return otherResult.Index == this.Index;
        }

        /// <summary>
        /// Hashes only the index, so results that Equals treats as equal share a hash code.
        /// </summary>
        public override int GetHashCode()
        {
            return this.Index.GetHashCode();
        }

        #endregion
    }
}
