namespace CulvertLibrary
{
    /// <summary>
    /// Item codes for concrete grades, apron rock, mattress and precast work. Each is a short, so
    /// codes lie between -32768 and 32767, and zero is the reset state. Any property added here
    /// must also be set in Initialize, CopyDataTo and Clone.
    /// </summary>
    public class StandardItemClass
    {
        #region "constructor & destructor"

        public StandardItemClass()
        {
            Initialize();
        }
        #endregion
        /// <summary>
        ///    Get base slab concrete F'c 28day
        /// </summary>
        public short BaseSlab_Concrete
        { get; set; }

        /// <summary>
        /// Get End & Wingwall footing concrete F'c 28day
        /// </summary>
        public short End_Footing_Concrete
        { get; set; }

        /// <summary>
        /// Get End & Wingwall reinforced concrete F'c 28day
        /// </summary>
        public short End_Reinforced_Concrete
        { get; set; }
        /// <summary>
        /// Get End & Wingwall unreinforced concrete F'c 28day
        /// </summary>
        public short End_UnReinforced_Concrete
        { get; set; }


        /// <summary>
        /// Get Apron reinforced concrete F'c 28day
        /// </summary>
        public short Apron_Reinforced_Concrete
        { get; set; }

        /// <summary>
        /// Get apron unreinforced concrete F'c 28day
        /// </summary>
        public short Apron_UnReinforced_Concrete
        { get; set; }

        /// <summary>
        /// Get apron rock
        /// </summary>
        public short Apron_Rock
        { get; set; }
        /// <summary>
        /// Get apron mattress item
        /// </summary>
        public short Apron_Mattress
        { get; set; }


        /// <summary>
        /// Get precast item if precast culvert such retangular and segmental culvert
        /// </summary>
        public short End_Precast_Item
        { get; set; }

        /// <summary>
        /// Set the default value of all standard class item 
        /// </summary>
        public void Initialize()
        {
            //set the default value
            BaseSlab_Concrete = 0;
            End_Footing_Concrete = 0;
            End_Reinforced_Concrete = 0;
            End_UnReinforced_Concrete = 0;
            Apron_Reinforced_Concrete = 0;
            Apron_UnReinforced_Concrete = 0;
            Apron_Rock = 0;
            Apron_Mattress = 0;
            End_Precast_Item = 0;
        }
        /// <summary>
        /// Copy all data to the dest.
        /// Please note that the user must define local variable and passing the variable using the pass reference by VB.net ByRef
        /// </summary>
        /// <param name="dest">pass by reference</param>
        public void CopyDataTo(ref StandardItemClass dest)
        {
            // dest is written through but never replaced, so the caller keeps the same object. The
            // ref only obliges C# callers to pass an assignable variable. Zeroing first leaves any
            // property missing from the list below at zero, and a null dest throws here.
            dest.Initialize();
            //copy the data to the destination
            dest.BaseSlab_Concrete = this.BaseSlab_Concrete;
            dest.End_Footing_Concrete = this.End_Footing_Concrete;
            dest.End_Reinforced_Concrete = this.End_Reinforced_Concrete;
            dest.End_UnReinforced_Concrete = this.End_UnReinforced_Concrete;
            dest.Apron_Reinforced_Concrete = this.Apron_Reinforced_Concrete;
            dest.Apron_UnReinforced_Concrete = this.Apron_UnReinforced_Concrete;
            dest.Apron_Rock = this.Apron_Rock;
            dest.Apron_Mattress = this.Apron_Mattress;
            dest.End_Precast_Item = this.End_Precast_Item;
        }


        public StandardItemClass Clone()
        {
            // The new object starts with every code at zero from its constructor, and each
            // property is then copied. All of them are value types, so the clone is fully
            // independent of this object.
            StandardItemClass newItem = new StandardItemClass();
            //copy the data to the destination
            newItem.BaseSlab_Concrete = this.BaseSlab_Concrete;
            newItem.End_Footing_Concrete = this.End_Footing_Concrete;
            newItem.End_Reinforced_Concrete = this.End_Reinforced_Concrete;
            newItem.End_UnReinforced_Concrete = this.End_UnReinforced_Concrete;
            newItem.Apron_Reinforced_Concrete = this.Apron_Reinforced_Concrete;
            newItem.Apron_UnReinforced_Concrete = this.Apron_UnReinforced_Concrete;
            newItem.Apron_Rock = this.Apron_Rock;
            newItem.Apron_Mattress = this.Apron_Mattress;
            newItem.End_Precast_Item = this.End_Precast_Item;

            return newItem;
        }


    }
}
