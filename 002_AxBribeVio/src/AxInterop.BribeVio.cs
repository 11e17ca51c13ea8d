/*
 * Relays schedule-interval callbacks from the COM event interface to a .NET control. Each callback
 * packs its arguments into one event-args object and hands it to a matching raise method on the
 * parent control, which is passed as the sender. The only state is the parent reference given at
 * construction.
 */
namespace AxBribeVio
{
    using System;
    
    
    /// <summary>
    /// With ClassInterfaceType.None, COM clients see only the implemented event interface, not a
    /// generated class interface.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class AxAlbedexScheduleIntervalsEventMulticaster : BribeVio._DAlbedexScheduleIntervalsEvents
    {
        
        /// <summary>
        /// Every callback forwards here; it is assigned once in the constructor.
        /// </summary>
        private AxAlbedexScheduleIntervals parent;
        
        public AxAlbedexScheduleIntervalsEventMulticaster(AxAlbedexScheduleIntervals parent)
        {
            this.parent = parent;
        }
        
        public virtual void OnAddInterval(short index, System.DateTime fromTime, System.DateTime toTime)
        {
            _DAlbedexScheduleIntervalsEvents_OnAddIntervalEvent e = new _DAlbedexScheduleIntervalsEvents_OnAddIntervalEvent(index, fromTime, toTime);
            this.parent.RaiseOnOnAddInterval(parent, e);
        }
        
        /// <summary>
        /// A removal carries only the time range, with no index.
        /// </summary>
        public virtual void OnRemoveInterval(System.DateTime fromTime, System.DateTime toTime)
        {
            _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEvent e = new _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEvent(fromTime, toTime);
            this.parent.RaiseOnOnRemoveInterval(parent, e);
        }
        
        public virtual void OnChangeInterval(short index, System.DateTime fromTime, System.DateTime toTime)
        {
            _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEvent e = new _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEvent(index, fromTime, toTime);
            this.parent.RaiseOnOnChangeInterval(parent, e);
        }
        
        /// <summary>
        /// Only the selected index is forwarded.
        /// </summary>
        public virtual void OnSelectionChanged(short index)
        {
            _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEvent e = new _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEvent(index);
            this.parent.RaiseOnOnSelectionChanged(parent, e);
        }
    }
}
