/*
 * Holds a floor's number and name for the property grid, where only the name is browsable and
 * ToString shows it. FloorNameConverter builds instances through the two-argument constructor,
 * both directly and by reflection for designer code.
 */
using System;

using System.ComponentModel;
using System.ComponentModel.Design;
using System.Runtime.Serialization.Formatters;
using System.ComponentModel.Design.Serialization;
using System.Security.Permissions;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

namespace ZenreRix
{
    [Serializable]
    [DisplayName("Floors Map")]
    [DefaultProperty("FloorName")]
    public class clFloorsName
    {
        #region Private Members
        private string sFloorName = "";
        #endregion

        
        #region Constructors
        /// <summary>
        /// FloorNameConverter finds this constructor by its (int, string) signature. Changing the
        /// signature makes that lookup return null, and no InstanceDescriptor is produced.
        /// </summary>
        public clFloorsName(int nNumber, string szName) 
        {
            this.sFloorName = szName;
            this.FloorNumber = nNumber;
        }

        /// <summary>
        /// This gives an empty name and floor 0. FloorNameConverter returns this for null or empty
        /// text.
        /// </summary>
        public clFloorsName()
        {
            this.sFloorName = "";
            this.FloorNumber = 0;
        }
        #endregion

        #region Public Properties

        [Category("Identification"),
            DisplayName("Floor Name")]
        public string FloorName
        {
            get
            {
                return this.sFloorName;
            }
            set
            {
                this.sFloorName = value;
            }
        }

        [Browsable(false)]
        public int FloorNumber { get; set; }


        #endregion

        #region Public Methods
        public override string ToString()
        {
            return this.FloorName;
        }
        #endregion

   
    }//end class
}
