/*
 * Stores a list of floors, each with a number, a name and a selected flag, and maps it to and from
 * two strings: a separator-joined list of names and a separator-joined list of selected floor
 * numbers. Names must be loaded first, because the selection setter does nothing on an empty list,
 * and the three-argument constructor keeps that order. Unlike clFloors, this collection raises no
 * change events. GetProperties exposes each entry by position through the descriptor class at the
 * end, labelled with its number and name for the property grid.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Design;

using ALBEDEXGeneralProcedures;

namespace ZenreRix
{
    /// <summary>
    /// One floor entry with a name, a number and a selected flag. FloorNumber is hidden from the
    /// grid, so only the name and selection appear there, and a number of 0 is replaced by the
    /// collection on insert.
    /// </summary>
    [Serializable()
    , DisplayName("Floors Map")
    , DefaultProperty ("FloorName")
    ]
    public class clSelectedFloor
    {
        private bool bIsSelected = false;
        private string sFloorName = "";

        public clSelectedFloor(int nNumber, string szName, bool bSelected)
        {
            sFloorName = szName;
            FloorNumber = nNumber;
            bIsSelected = bSelected;
        }

        /// <summary>
        /// Number 0 lets clSelectedFloors.OnInsert assign the next position when the item is added.
        /// </summary>
        public clSelectedFloor()
        {
            sFloorName = "";
            FloorNumber = 0;
            bIsSelected = false;
        }
        #region Getting and Setting


        [Category("Identification")
        , DisplayName("Floor Name")
        ]
        public string FloorName
{
            get {
                return sFloorName;
            }
            set {
                sFloorName = value;
            }
        }

        [Browsable(false)]
        public int FloorNumber {get;set;}
        #endregion Getting and Setting
        #region Data
        [Category("Identification")
        , DisplayName("Selected")
        , Browsable(true)
        ]
        public bool IsSelected
{
            get {
                return bIsSelected;
            }
            set {
                bIsSelected = value;
            }
        }
        #endregion Data
        /// <summary>
        /// The text gives only the selection state, "Selected" or "Not selected", and not the name.
        /// </summary>
        public override string ToString()
{
            var sOut = "";

            if (this.IsSelected )  {
                sOut += "Selected";
            }
            else {
                sOut += "Not selected";
            }
            return sOut;
        }
    }

    //THIS IS A CLASS USED BY THE SPECIFIC TEMP ATT:
    [Serializable()
    , TypeConverter(typeof(FloorNamesCollectionConverter))
    , DisplayName("Selected Floors")
    ]
    public class clSelectedFloors :  CollectionBase, ICustomTypeDescriptor
{

            #region Constructors

        /// <summary>
        /// A comma is the default for splitting names and joining selections.
        /// </summary>
        public clSelectedFloors()
        {
            //vars
            SeperatorChar = ',';
        }

        /// <summary>
        /// Order matters: names are loaded before selections so the list is not empty. Example:
        /// ("G,1,2", ',', "2,3") creates floors 1 G, 2 "1" and 3 "2", then selects floors 2 and 3
        /// by number, not by name.
        /// </summary>
        public clSelectedFloors(string sFloors, char cSep, string sSelected)
        {
            //vars
            SeperatorChar = cSep;
            FloorsString = sFloors;
            FloorSelections = sSelected;
        }

        #endregion Constructors

        #region Getting and Setting

        //This is the part created to get it work with property grid
        //Coding indexer inside a .Net collection class
        // 1/15/08 - added check for index of the List
        public clSelectedFloor this[int index] {
            // Null past the end lets the setters append. A negative index throws.
            get { return index >= List.Count ? null : (clSelectedFloor) List[index]; }
            }

        //Add method inside a collection class
        public int Add(clSelectedFloor floor)
        {
            // Goes through List so OnInsert numbers a floor that arrives as 0.
            return List.Add(floor);
        }

        [Browsable (false)]
        public string FloorsString
{
            // Set-only. On an empty list, floors are numbered from 1 and left unselected, so "A,B"
            // gives 1 A and 2 B. Otherwise names are replaced by position, extra names are
            // appended, and existing selection flags are left as they were.
            set {

                //this is a fix for the property grid control, it there are no items, means we are creating items for the first time
                if (List.Count <= 0)
                {
                    string[] sFloors = value.Split((SeperatorChar));

                    var nFlrNumber = 1;
                    foreach(var flrName in sFloors)
                    {
                        //add the floor
                        var newFlr = new clSelectedFloor(nFlrNumber, flrName, false);
                        nFlrNumber += 1;

                        this.Add(newFlr);
                    }
                }
                else
                {
                    string[] sFloors = value.Split(SeperatorChar);

                    //we just are updating the data after this:
                    int j = 0;
                    foreach (var flrName in sFloors)
                    {
                        //get the floor reference
                        var newFlr = this[j++];
                        // j was incremented in the lookup, so a new floor gets number j, one past
                        // its index; with three floors and four names, the fourth becomes floor 4.
                        if (newFlr != null)
                        {
                            newFlr.FloorName = flrName;
                        }
                        else
                        {
                            // if no item at the given location, add one.
                            // This is part of the work around for the inadequacy of the type conversion for the property grid
                            newFlr = new clSelectedFloor(j, flrName, false);
                            this.Add(newFlr);
                        }
                    }
                }
            }
        }

        [Browsable (false)]
        public string[] FloorsArray
{
            // Array counterpart of FloorsString, with the same create-or-rename rules and the same
            // numbering of appended floors.
            set {
                //this is a fix for the property grid control, it there are no items, means we are creating items for the first time
                if (List.Count <= 0)
                {
                    var nFlrNumber = 1;
                    foreach(var flrName in value)
                    {
                        //add the floor
                        var newFlr = new clSelectedFloor(nFlrNumber, flrName, false);
                        nFlrNumber += 1;

                        this.Add(newFlr);
                    }
                }
                else {

                    //we just are updating the data after this:
                    int i = 0;
                    foreach (var flrName in value)
                    {
                        //get the floor reference
                        var newFlr = this[i++];
                        if (newFlr != null)
                        {
                            newFlr.FloorName = flrName;
                        }
                        else
                        {
                            // if no item at the given location, add one.
                            // This is part of the work around for the inadequacy of the type conversion for the property grid
                            newFlr = new clSelectedFloor(i, flrName, false);
                            this.Add(newFlr);
                        }
                    }
                }
            }
        }

        [Browsable (false)]
        public string FloorSelections
{
            // Joins the numbers, not the names, of selected floors in list order. Example: floors
            // 1 to 4 with 2 and 4 selected give "2,4"; with none selected the result is an empty
            // string.
            get {
                var sOut = new System.Text.StringBuilder();
                for (int X = 0; X < List.Count; X ++)
                {
                    var flrName = (clSelectedFloor) List[X];

                    if (flrName.IsSelected)
                    {
                        if (sOut.Length > 0)
                            sOut.Append(SeperatorChar);
                        sOut.Append(flrName.FloorNumber.ToString());
                    }
                }
                return sOut.ToString();
            }
            set
{
                // Ignored while the list is empty. Otherwise every flag is cleared first, so the
                // string replaces the whole selection rather than adding to it.
                if (List.Count > 0)
                {
                    SetAllSelect(false);

                    string[] sFloors = value.Split((SeperatorChar));

                    var nOutPut = 0;
                    foreach(var flrName in sFloors)
                    {
                        // Tokens that do not parse as integers are skipped, and GetFloorByNumber
                        // picks the first floor with that number.
                        if (int.TryParse(flrName, out nOutPut))
                        {
                            //set this floor to true
                            var newFlr = GetFloorByNumber(nOutPut);
                            if (newFlr != null)
                            {
                                newFlr.IsSelected = true;
                            }
                            else
                            {
                                //add new floor to fix graph error
                                newFlr = new clSelectedFloor(nOutPut, "Floor " + flrName, false);
                                // An unknown number adds an unselected floor named "Floor " plus
                                // the token. Example: with floors 1 to 4, "2,x,9" selects floor 2,
                                // skips x and appends floor 9 named "Floor 9", which keeps number
                                // 9 and stays unselected.
                                this.Add(newFlr);
                            }
                        }
                    }
                }
            }
        }
        #endregion Getting and Setting

        #region Data

        /// <summary>
        /// Separator used to split names and selections and to join FloorSelections.
        /// </summary>
        [Browsable(false)]
        public char SeperatorChar {get;set;}
        #endregion Data

        #region Setting

        /// <summary>
        /// Sets the flag on every entry; FloorSelections calls it with false to clear the selection
        /// before applying new numbers.
        /// </summary>
        public void SetAllSelect (bool bSelected)
{
            foreach (var flr in List)
            {
                ((clSelectedFloor) flr).IsSelected = bSelected;
            }
        }

        #endregion Setting
        #region Removal

        //however we need a strong typed Remove method
        public void Remove(clSelectedFloor floor)
        {
            // Removal raises no event here, and the remaining floors keep their numbers.
            List.Remove(floor);
        }
        #endregion Removal

        #region Indexing

        /// <summary>
        /// Same numbering rule as clFloors: a number of 0 becomes Count + 1, so with two floors the
        /// next one is 3, while a given number is kept.
        /// </summary>
        protected override void OnInsert (int index, object value)
{
            //on insert we need to check the flr number is valid
            if (value is clSelectedFloor)
            {
                if (((clSelectedFloor)value).FloorNumber == 0)
                    ((clSelectedFloor)value).FloorNumber = List.Count + 1;
            }
            base.OnInsert(index, value);
        }
            protected override void OnRemove (int index, object value)
{
            base.OnRemove(index, value);
        }

        #endregion Indexing
        #region General Functions

        //Get the Floor by Number
        public clSelectedFloor GetFloorByNumber(int floorNumber)
{
            foreach (clSelectedFloor flrName in List)
{
                // Returns the first floor with this number, or null when none matches.
                if (flrName.FloorNumber == floorNumber) return flrName;
            }
            return null;
                
        }
        //Get the Floor by Name
        public clSelectedFloor GetFloorByName(string flrName)
{
            foreach (clSelectedFloor flrNameInst in List)
{
                // Case-insensitive through ToLower on both sides, returning the first match or
                // null; a null name throws.
                if (flrNameInst.FloorName.ToLower () == flrName.ToLower ()) return flrNameInst;
            }
            return null;
                
        }

        #region ICustomTypeDescriptor explicit interface definitions
        // Most definitions merely call 'the' corresponding method, 
        // which returns the default behavior.

        public String GetClassName()
{
            // Passing true bypasses this class's own descriptor methods, so the reflected default
            // is returned.
            return TypeDescriptor.GetClassName(this, true);
        }

        public AttributeCollection GetAttributes()
{
            return TypeDescriptor.GetAttributes(this, true);
        }

        public String GetComponentName()
{
            return TypeDescriptor.GetComponentName(this, true);
        }

        public TypeConverter GetConverter()
{
            return TypeDescriptor.GetConverter(this, true);
        }

        public EventDescriptor GetDefaultEvent()
{
            return TypeDescriptor.GetDefaultEvent(this, true);
        }

        public PropertyDescriptor GetDefaultProperty()
{
            return TypeDescriptor.GetDefaultProperty(this, true);
        }

        public object GetEditor(Type editorBaseType)
{
            return TypeDescriptor.GetEditor(this, editorBaseType, true);
        }

        public EventDescriptorCollection GetEvents(Attribute[] attributes)
{
            return TypeDescriptor.GetEvents(this, attributes, true);
        }

        public EventDescriptorCollection GetEvents()
{
            return TypeDescriptor.GetEvents(this, true);
        }

        public object GetPropertyOwner(PropertyDescriptor pd)
{
            return this;
        }

        public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
{
            // The attribute filter is ignored.
            return GetProperties();
        }

        // Rather than passing the call along to TypeDescriptor, we have to specifically provide 
        // the requested style of collection.
        public PropertyDescriptorCollection GetProperties()
{
            // Create a collection object to hold property descriptors
            var pds = new PropertyDescriptorCollection(null);

            // Create a property descriptor of the appropriate type 
            // for each value in the collection.
            for (int I = 0; I < List.Count; I++)
            {
                    // Descriptive labels are on, so a row reads like "[ 002 ] - Lobby".
                    SelectedFloorMapsCollectionPropertyDescriptor pd = new SelectedFloorMapsCollectionPropertyDescriptor(this, I, false, true, true);
                    pds.Add(pd);
            }
            return pds;
        }

        #endregion
        #endregion General Functions
    }

        /// <summary>
        /// Same positional design as FloorMapsCollectionPropertyDescriptor, bound to
        /// clSelectedFloors: each read looks up the entry at index and returns "REMOVED" or null
        /// once that index is past Count.
        /// </summary>
        public class SelectedFloorMapsCollectionPropertyDescriptor: PropertyDescriptor
        {
            private clSelectedFloors collection = null;
            private bool bReadOnly;
            private bool bDescriptiveDisplayName;
            private int index = -1;
            private bool bBrowsable=true;

            /// <summary>
            /// The name becomes "#" plus the index; the display flag is kept, but the read-only and
            /// browsable arguments are not stored.
            /// </summary>
            public SelectedFloorMapsCollectionPropertyDescriptor(clSelectedFloors coll, int idx, bool bRO, bool bBrowse, bool bDescriptiveDisplayName) : base("#" + idx.ToString(), null)
            {
                collection = coll;
                index = idx;
                this.bDescriptiveDisplayName = bDescriptiveDisplayName;
            }

            public override AttributeCollection Attributes
{
                get { return new AttributeCollection(null); }
            }


            public override bool CanResetValue(Object component)
            {
                return true;
            }

            public override Type ComponentType
            {
                get
                {
                    return collection.GetType();
                }
            }

            public override string DisplayName
{
                get {
                    // Checked before indexing because the collection can shrink after its
                    // descriptors were built.
                    if (index >= collection.Count)
                        return "REMOVED";

                    var flrName = collection[index];
                    if (bDescriptiveDisplayName)
                    {
                        return "[ " + flrName.FloorNumber.ToString("000") + " ] - " + flrName.FloorName;
                    }
                    else
                        return flrName.FloorNumber.ToString("000");
                }
            }

            public override string Description
{
                get {
                    if (index >= collection.Count)
                        return "REMOVED";

                    var flrName = collection[index];
                    var strDescription = new System.Text.StringBuilder();
                    strDescription.Append("[ ");
                    strDescription.Append(flrName.FloorNumber.ToString("000"));
                    strDescription.Append(" ] - ");
                    strDescription.Append(flrName.FloorName);
                    // A fixed hint sentence follows the numbered label.
                    strDescription.Append(".  Name floors with descriptive names to allow more user friendly usage.");

                    return strDescription.ToString();
                }
            }

            public override Object GetValue(Object component)
            {
            if (index >= collection.Count)
            {
                return null;
            } else
                {
                // Returns the entry object itself, so the grid works on the live floor.
                return collection[index];
            }
        }

            public override bool IsReadOnly
{
                get {
                // The constructor leaves this at false, so each row is reported as editable.
                return bReadOnly;
            }
        }

            public override bool IsBrowsable
{
                get {
                return bBrowsable;
            }
        }

            public override String Name
{
                get {
                    return "#" + index.ToString();
                }
            }

            public override Type PropertyType
            {
                get
                {
                    // Null for a removed entry; otherwise the entry's runtime type.
                    if (index >= collection.Count)
                        return null;

                    return collection[index].GetType();
                }
            }

            public override void ResetValue(Object component)
{
            }

            public override bool ShouldSerializeValue(Object component)
{
                return true;
            }

            /// <summary>
            /// An assignment through this descriptor has no effect on the collection.
            /// </summary>
            public override void SetValue(Object component, Object value)
{
            }
    }
}
