/*
 * Holds an ordered list of floor entries, each with a number and a name, and converts it to and
 * from either a separator-joined name string or a string array. The setters build numbered floors
 * on an empty list and otherwise rename existing entries by position, appending any extra ones.
 * The CollectionBase insert, remove, set and clear hooks raise ListChanged so bound controls can
 * refresh. GetProperties exposes each entry as its own descriptor so a property grid shows one row
 * per floor. The descriptor class at the end looks its entry up by position in the collection on
 * every call.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Design;

using ALBEDEXGeneralProcedures;

namespace ZenreRix
{
    /// <summary>
    /// Serializable so the list can be stored with its owner; the TypeConverter attribute names the
    /// converter that GetConverter returns through TypeDescriptor.
    /// </summary>
    [Serializable()
    , TypeConverter(typeof(FloorNamesCollectionConverter))
    , DisplayName("Floor Names")
    ]
    public class clFloors :  CollectionBase,  IBindingList, ICustomTypeDescriptor
{
            /// <summary>
            /// Backing delegate for the ListChanged event; it stays null until a handler
            /// subscribes, which OnListChanged checks before invoking it.
            /// </summary>
            ListChangedEventHandler onListChanged;

        /// <summary>
        /// Shared Reset argument raised by OnClearComplete, with index -1 because a reset concerns
        /// no single item; NonSerialized keeps it out of the serialized state.
        /// </summary>
        [NonSerialized()]
            ListChangedEventArgs resetEvent =new ListChangedEventArgs(ListChangedType.Reset, -1);

            #region Constructors

        /// <summary>
        /// Defaults the separator to a comma so FloorsString can be split and joined without
        /// further setup.
        /// </summary>
        public clFloors()
        {
            //vars
            SeperatorChar = ',';
        }

        /// <summary>
        /// SeperatorChar must be set before FloorsString, because the setter splits on it. Example:
        /// ("Lobby,Mezz", ',') gives floor 1 Lobby and floor 2 Mezz.
        /// </summary>
        public clFloors(string sFloors, char cSep)
        {
            //vars
            SeperatorChar = cSep;
            FloorsString = sFloors;
        }

        #endregion Constructors

        #region Getting and Setting

        //This is the part created to get it work with property grid
        //Coding indexer inside a .Net collection class
        // 1/15/08 - added check for index of the List
        public clFloorsName this[int index] {
            // Returns null for any index at or past Count instead of throwing, and the
            // FloorsString and FloorsArray setters rely on that to know when to append; a negative
            // index still reaches List and throws.
            get { return (index < List.Count) ? (clFloorsName) List[index] : null; }
            }

        //Add method inside a collection class
        public int Add(clFloorsName floor)
        {
            // Goes through List so OnInsert numbers the floor and OnInsertComplete raises
            // ItemAdded; returns the new item's position.
            return List.Add(floor);
        }

        [Browsable (false)]
        public string FloorsString
{
            // Joins floor names in list order, with the separator only between entries. Example:
            // Lobby and Roof with ',' give "Lobby,Roof"; an empty list gives an empty string.
            get {
                var sFloors = new System.Text.StringBuilder();
                for (int X = 0; X < List.Count; X ++)
                {
                    var flrName = (clFloorsName) List[X];

                    if (sFloors.Length > 0)
                        sFloors.Append(SeperatorChar);
                    sFloors.Append(flrName.FloorName);
                }
                return sFloors.ToString();
            }
            set {

                //this is a fix for the property grid control, it there are no items, means we are creating items for the first time
                if (List.Count <= 0)
                {
                    // Empty list: create floors numbered from 1 in split order, so "A,B,C" gives 1
                    // A, 2 B, 3 C. An empty string still splits into one empty name, and a null
                    // value throws from Split.
                    string[] Floors = value.Split((SeperatorChar));

                    var nFlrNumber = 1;
                    foreach(var flrName in Floors)
                    {
                        //add the Floor
                        var newFlr = new clFloorsName(nFlrNumber, flrName);
                        nFlrNumber += 1;

                        this.Add(newFlr);
                    }
                }
                else {
                    // Existing list: rename entries by position, and append when the text has more
                    // names than there are items.
                    string[] Floors = value.Split(SeperatorChar);

                    //we just are updating the data after this:
                    int i = 0;
                    foreach (var flrName in Floors)
                    {
                        //get the Floor reference
                        var newFlr = this[i++];
                        // i has already been incremented by the lookup, so the ItemChanged index
                        // below is i - 1 and a new floor gets number i, one past its position.
                        // Example: with two floors, "X,Y,Z" renames items 0 and 1 and adds floor 3
                        // named Z at index 2.
                        if (newFlr != null)
                        {
                            newFlr.FloorName = flrName;
                            // Changing a property of the item does not pass through the
                            // CollectionBase hooks, so the change notice has to be raised here by
                            // hand.
                            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemChanged, i - 1));
                        }
                        else
                        {
                            newFlr = new clFloorsName(i, flrName);
                            this.Add(newFlr);
                        }
                    }
                }
            }
        }

        [Browsable(false)]
        public string[] FloorsArray
{
            // Copies the names in list order into a new array sized to Count; an empty list gives
            // an empty array.
            get {
                var flrNames = new string[List.Count];
                    int X = 0;
                    foreach (clFloorsName flr in List)
                    {
                        flrNames[X++] = flr.FloorName;
                    }
                    return flrNames;
            }
            // Same rules as FloorsString without the split: on an empty list each element becomes
            // a floor numbered from 1, otherwise entries are renamed by position and extra
            // elements are appended.
            set {

                //this is a fix for the property grid control, it there are no items, means we are creating items for the first time
                if (List.Count <= 0)
                {
                    var nFlrNumber = 1;
                    foreach(var flrName in value)
                    {
                        //add the Floor
                        var newFlr = new clFloorsName(nFlrNumber, flrName);
                        nFlrNumber += 1;

                        this.Add(newFlr);
                    }
                }
                else {

                    //we just are updating the data after this:
                    int i = 0;
                    foreach (var flrName in value)
                    {
                        //get the Floor reference
                        var newFlr = this[i++];
                        // As in FloorsString, i - 1 is this element's index and i is the one-based
                        // number given to an appended floor.
                        if (newFlr != null)
                        {
                            newFlr.FloorName = flrName;
                            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemChanged, i - 1));
                        }
                        else
                        {
                            newFlr = new clFloorsName(i, flrName);
                            this.Add(newFlr);
                        }
                    }
                }
            }
        }
        #endregion Getting and Setting

        #region Data

        /// <summary>
        /// Separator used to split and join FloorsString; hidden from the property grid.
        /// </summary>
        [Browsable(false)]
        public char SeperatorChar {get;set;}
        #endregion Data

        #region Removal

        //however we need a strong typed Remove method
        public void Remove(clFloorsName floor)
        {
            // Removes through List so OnRemove and OnRemoveComplete run and ItemDeleted is raised
            // with the removed index.
            List.Remove(floor);
        }
        #endregion Removal

        #region Indexing

        /// <summary>
        /// A floor that arrives with FloorNumber 0 is numbered Count + 1, its one-based position
        /// when appended; with three floors, a new one numbered 0 becomes 4. Non-zero numbers are
        /// kept as given, with no duplicate check.
        /// </summary>
        protected override void OnInsert (int index, object value)
{
            //on insert we need to check the flr number is valid
            if (value is clFloorsName)
            {
                if (((clFloorsName)value).FloorNumber == 0)
                    ((clFloorsName)value).FloorNumber = List.Count + 1;
            }
            base.OnInsert(index, value);
        }
            /// <summary>
            /// Passes removal straight to the base; numbers of the remaining floors are not
            /// shifted.
            /// </summary>
            protected override void OnRemove (int index, object value)
{
            base.OnRemove(index, value);
        }

        /// <summary>
        /// Runs after the item is in the list, so listeners find it at the reported index.
        /// </summary>
        protected override void OnInsertComplete(int index, object value)
        {
            base.OnInsertComplete(index, value);
            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemAdded, index));
        }

        protected override void OnRemoveComplete(int index, object value)
        {
            base.OnRemoveComplete(index, value);
            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemDeleted, index));
        }

        /// <summary>
        /// Called when a slot is replaced through the List indexer, so a replaced item is reported
        /// as ItemChanged at its index.
        /// </summary>
        protected override void OnSetComplete(int index, object oldValue, object newValue)
        {
            base.OnSetComplete(index, oldValue, newValue);
            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemChanged, index));
        }

        /// <summary>
        /// A Clear is reported as one Reset rather than one deletion per item.
        /// </summary>
        protected override void OnClearComplete()
        {
            base.OnClearComplete();
            OnListChanged(resetEvent);
        }

        #endregion Indexing
        #region General Functions

        //Get the Floor by Number
        public clFloorsName GetFloorByNumber(int floorNumber)
        {
            // Linear scan that returns the first floor with this number, or null when none
            // matches.
            foreach (clFloorsName flrName in List)
            {
                if (flrName.FloorNumber == floorNumber) return flrName;
            }
            return null;
                
        }
        //Get the Floor by Name
        public clFloorsName GetFloorByName(string flrName)
{
            foreach (clFloorsName flrNameInst in List)
{
                // Compares case-insensitively by lowering both sides, and returns the first match
                // or null. A null argument or a floor with a null name throws here.
                if (flrNameInst.FloorName.ToLower () == flrName.ToLower ()) return flrNameInst;
            }
            return null;
                
        }

        #region ICustomTypeDescriptor explicit interface definitions
        // Most definitions merely call 'the' corresponding method, 
        // which returns the default behavior.

        public String GetClassName()
{
            // Passing true skips this class's own ICustomTypeDescriptor, so the reflected default
            // is returned instead of calling back into these methods in a loop.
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
            // The collection itself is the owner of every per-floor descriptor it hands out.
            return this;
        }

        public PropertyDescriptorCollection GetProperties(Attribute[] attributes)
{
            // Attribute filters are ignored, and the same per-position list is returned.
            return GetProperties();
        }

        // Rather than passing the call along to TypeDescriptor, we have to specifically provide 
        // the requested style of collection.
        public PropertyDescriptorCollection GetProperties()
{
            // Create a collection object to hold property descriptors
            PropertyDescriptorCollection pds = new PropertyDescriptorCollection(null);

            // Create a property descriptor of the appropriate type 
            // for each value in the collection.
            for (int i = 0; i < this.List.Count; i++)
            {
                // One descriptor per position, named "#0", "#1" and so on, with the descriptive
                // flag off so a row is labelled only by number, for example "007" for floor 7.
                FloorMapsCollectionPropertyDescriptor pd = new FloorMapsCollectionPropertyDescriptor(this, i, false, true, false);
                pds.Add(pd);
            }
            return pds;
        }

        #endregion
        #endregion General Functions

        #region IBindingList
        /// <summary>
        /// Edits, additions and removals are reported as allowed, searching and sorting as
        /// unsupported, and the sort and index members below throw NotSupportedException.
        /// </summary>
        bool IBindingList.AllowEdit
{
            get { return true; }
        }

        bool IBindingList.AllowNew
{
            get { return true; }
        }

        bool IBindingList.AllowRemove
{
            get { return true; }
        }

        bool IBindingList.SupportsChangeNotification
{
            get { return true; }
        }

        bool IBindingList.SupportsSearching
{
            get { return false; }
        }

        bool IBindingList.SupportsSorting
{
            get { return false; }        // Notice that IBindingList does not depend on knowing what type 
                                         // of objects are stored in its synthetic collection.
        }

        object IBindingList.AddNew()
{
            // Appends a default-constructed floor through List, so OnInsert numbers it when its
            // number is 0 and ItemAdded is raised.
            var item = new clFloorsName();
            List.Add(item);
            return item;
        }

        public event ListChangedEventHandler ListChanged
{
            add { onListChanged += value; }
            remove { onListChanged -= value; }
        }

        /// <summary>
        /// Invokes the subscribers synchronously on the calling thread, and does nothing when none
        /// are attached.
        /// </summary>
        protected virtual void OnListChanged(ListChangedEventArgs ev)
{
            if (onListChanged != null)
            {
                onListChanged(this, ev);
            }
        }

        bool IBindingList.IsSorted
{
            get { throw new NotSupportedException(); }
        }

        ListSortDirection IBindingList.SortDirection
{
            get { throw new NotSupportedException(); }
        }

        PropertyDescriptor IBindingList.SortProperty
{
            get { throw new NotSupportedException(); }
        }

        void IBindingList.AddIndex(PropertyDescriptor property)
{
            throw new NotSupportedException();
        }

        void IBindingList.ApplySort(PropertyDescriptor property, ListSortDirection direction)
{
            throw new NotSupportedException();
        }

        int IBindingList.Find(PropertyDescriptor property, object key)
{
            throw new NotSupportedException();
        }

        void IBindingList.RemoveIndex(PropertyDescriptor property)
{
            throw new NotSupportedException();
        }

        void IBindingList.RemoveSort()
{
            throw new NotSupportedException();
        }
        #endregion IBindingList
    }

        /// <summary>
        /// Describes one collection entry by position for the property grid. It keeps the
        /// collection and index rather than the item, so every read looks up the current item and
        /// returns "REMOVED" or null once the index is past Count.
        /// </summary>
        public class FloorMapsCollectionPropertyDescriptor: PropertyDescriptor
        {
            private clFloors collection = null;
            private bool bReadOnly;
            private bool bDescriptiveDisplayName;
            private int index = -1;
            private bool bBrowsable=true;

            /// <summary>
            /// The base name is "#" plus the index, matching Name; of the arguments, only the
            /// collection, the index and the display flag are kept.
            /// </summary>
            public FloorMapsCollectionPropertyDescriptor(clFloors coll, int idx, bool bRO, bool bBrowse, bool bDescriptiveDisplayName) : base("#" + idx.ToString(), null)
            {
                collection = coll;
                index = idx;
                this.bDescriptiveDisplayName = bDescriptiveDisplayName;
            }

            public override AttributeCollection Attributes
            {
                // Every entry gets an empty attribute set.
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
                get
                {
                    // Checked before indexing because the collection can shrink after its
                    // descriptors were built. Example: floor 7 named Lobby shows "[ 007 ] - Lobby"
                    // when descriptive and "007" otherwise; the 000 format pads to three digits,
                    // and larger numbers print in full.
                    if (index >= collection.Count)
                        return "REMOVED";

                    clFloorsName flrName = collection[index];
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
                get
                {
                    // The same label as the descriptive display name, followed by a fixed hint
                    // sentence.
                    if (index >= collection.Count)
                        return "REMOVED";

                    var flrName = collection[index];
                    System.Text.StringBuilder strDescription = new System.Text.StringBuilder();
                    strDescription.Append("[ ");
                    strDescription.Append(flrName.FloorNumber.ToString("000"));
                    strDescription.Append(" ] - ");
                    strDescription.Append(flrName.FloorName);
                    strDescription.Append(".  Name floors with descriptive names to allow more user friendly usage.");

                    return strDescription.ToString();
                }
            }

            public override Object GetValue(Object component)
            {
                // Returns the live item object, so the grid works on the entry itself.
                if (index >= collection.Count)
                {
                    return null;
                }
                else
                {
                    return collection[index];
                }
            }

            public override bool IsReadOnly
            {
                get
            {
                // The constructor leaves bReadOnly at false, so each row is reported as editable.
                return bReadOnly;
            }
        }

            public override bool IsBrowsable
            {
                get
            {
                return bBrowsable;
            }
        }

            public override String Name
            {
                get
                {
                    return "#" + index.ToString();
                }
            }

            public override Type PropertyType
            {
                get
                {
                    // Null once the entry is gone; otherwise the item's runtime type.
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
            /// An assignment through this descriptor leaves the collection unchanged.
            /// </summary>
            public override void SetValue(Object component, Object value)
            {
            }
        }
}
