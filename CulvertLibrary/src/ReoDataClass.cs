/*
 * Holds ten numeric values in auto-properties, which the constructor zeroes through Initialize.
 * CopyDataTo overwrites an existing object's values with this instance's, while Clone returns a
 * new object carrying the same values. Every property is a value type, so after either copy the
 * two objects share no state.
 */
namespace CulvertLibrary
{
    public class ReoDataClass
    {
        #region "constructor & destructor"

        public ReoDataClass()
        {
            Initialize();
        }
        #endregion
        public double RodDia
        { get; set; }
        public double RodMass
        { get; set; }
        public double N16Mass
        { get; set; }
        /// <summary>
        /// Unlike the other nine values, this one is a short, so it holds only whole numbers from
        /// -32768 to 32767.
        /// </summary>
        public short ThresholdDouble
        { get; set; }
        public double LigsCen
        { get; set; }
        public double LigsDia
        { get; set; }
        public double LigsMass
        { get; set; }
        public double LigsCov
        { get; set; }
        public double DowLen
        { get; set; }
        public double DowSlabLen
        { get; set; }

        public void Initialize()
        {
            //set the default value
            RodDia = 0;
            RodMass = 0;
            N16Mass = 0;
            ThresholdDouble = 0;
            LigsCen = 0;
            LigsDia = 0;
            LigsMass = 0;
            LigsCov = 0;
            DowLen = 0;
            DowSlabLen = 0;
        }
        /// <summary>
        /// The caller's object is changed in place, since dest is never reassigned; a null dest
        /// throws at the Initialize call.
        /// </summary>
        public void CopyDataTo(ref ReoDataClass dest)
        {
            dest.Initialize();
            //copy the data to the destination
            dest.RodDia = this.RodDia;
            dest.RodMass = this.RodMass;
            dest.N16Mass = this.N16Mass;
            dest.ThresholdDouble = this.ThresholdDouble;
            dest.LigsCen = this.LigsCen;
            dest.LigsDia = this.LigsDia;
            dest.LigsMass = this.LigsMass;
            dest.LigsCov = this.LigsCov;
            dest.DowLen = this.DowLen;
            dest.DowSlabLen = this.DowSlabLen;
        }


        /// <summary>
        /// The new object starts zeroed by its constructor, and then all ten values are copied, so
        /// later edits to either object do not affect the other.
        /// </summary>
        public ReoDataClass Clone()
        {
            ReoDataClass newItem = new ReoDataClass();
            newItem.RodDia = this.RodDia;
            newItem.RodMass = this.RodMass;
            newItem.N16Mass = this.N16Mass;
            newItem.ThresholdDouble = this.ThresholdDouble;
            newItem.LigsCen = this.LigsCen;
            newItem.LigsDia = this.LigsDia;
            newItem.LigsMass = this.LigsMass;
            newItem.LigsCov = this.LigsCov;
            newItem.DowLen = this.DowLen;
            newItem.DowSlabLen = this.DowSlabLen;

            return newItem;
        }

    }
}
