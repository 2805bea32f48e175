/*
 * Holds eight double settings whose names stand as written, all zeroed by Initialize, plus two
 * ways to duplicate them: CopyDataTo overwrites an existing instance and Clone returns a new one.
 * Initialize, CopyDataTo and Clone each list the same eight properties, so a new property must be
 * added to all three.
 */
namespace CulvertLibrary
{
   public class BackfillDataClass
   { //class BackfillDataClass

      #region constructor

         public BackfillDataClass()
         { //BackfillDataClass
            // A new instance therefore starts with every property at 0.0.
            this.Initialize();
         }//BackfillDataClass

      #endregion //constructor

      #region properties

         /// <summary>
         /// The setters do no checking, so negative values, NaN or infinity are stored as given.
         /// </summary>
         public double RCPMinOverlayCov { get; set; }
         public double RCPMinNatDth { get; set; }
         public double RCBCMinNatDth { get; set; }
         public double RCBCMaxBackfillCov { get; set; }
         public double RCBCBackfillWd { get; set; }
         public double RCBCMinBedDth { get; set; }
         public double RCBCMinBedDthInRock { get; set; }
         public double MinWingBackfillWd { get; set; }

      #endregion //properties

      #region methods

         /// <summary>
         /// Public so a caller can reset an existing instance to the same all-zero state a new one
         /// has.
         /// </summary>
         public void Initialize()
         { //Initialize()
            this.RCPMinOverlayCov = 0.0;
            this.RCPMinNatDth = 0.0;
            this.RCBCMinNatDth = 0.0;
            this.RCBCMaxBackfillCov = 0.0;
            this.RCBCBackfillWd = 0.0;
            this.RCBCMinBedDth = 0.0;
            this.RCBCMinBedDthInRock = 0.0;
            this.MinWingBackfillWd = 0.0;
            return;
         }//Initialize()

         public void CopyDataTo(ref BackfillDataClass destObj)
         { //CopyDataTo()
            // If destObj is null, this call throws NullReferenceException before anything is
            // copied. After the reset, all eight properties are overwritten, so the destination
            // ends equal to this instance.
            destObj.Initialize();

            destObj.RCPMinOverlayCov = this.RCPMinOverlayCov;
            destObj.RCPMinNatDth = this.RCPMinNatDth;
            destObj.RCBCMinNatDth = this.RCBCMinNatDth;
            destObj.RCBCMaxBackfillCov = this.RCBCMaxBackfillCov;
            destObj.RCBCBackfillWd = this.RCBCBackfillWd;
            destObj.RCBCMinBedDth = this.RCBCMinBedDth;
            destObj.RCBCMinBedDthInRock = this.RCBCMinBedDthInRock;
            destObj.MinWingBackfillWd = this.MinWingBackfillWd;
            return;
         }//CopyDataTo()

         public BackfillDataClass Clone()
         { //Clone()
            // All properties are doubles, so the clone shares no state with this instance and
            // later changes to either one do not affect the other.
            BackfillDataClass retObj = new BackfillDataClass();

            retObj.RCPMinOverlayCov = this.RCPMinOverlayCov;
            retObj.RCPMinNatDth = this.RCPMinNatDth;
            retObj.RCBCMinNatDth = this.RCBCMinNatDth;
            retObj.RCBCMaxBackfillCov = this.RCBCMaxBackfillCov;
            retObj.RCBCBackfillWd = this.RCBCBackfillWd;
            retObj.RCBCMinBedDth = this.RCBCMinBedDth;
            retObj.RCBCMinBedDthInRock = this.RCBCMinBedDthInRock;
            retObj.MinWingBackfillWd = this.MinWingBackfillWd;
            return retObj;
         }//Clone()

      #endregion //methods

   }//class BackfillDataClass
}
