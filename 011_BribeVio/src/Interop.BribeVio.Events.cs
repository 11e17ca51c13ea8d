/*
 * Exposes the schedule-intervals control's four COM events (adding, removing and changing an
 * interval, and a change of selection) as .NET events. The coclass interface joins the method
 * interface with the event interface, and the event interface's ComEventInterface attribute names
 * the source interface and the provider class. When code subscribes through that interface, the
 * provider's explicit accessors pass each handler to the provider's matching add_ or remove_
 * method.
 */
namespace BribeVio
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>The control's coclass interface: its methods and its events.</summary>
    [ComImport, Guid("4AA759B5-D808-46C9-86D9-EF4D4BF5A956"), CoClass(typeof(AlbedexScheduleIntervalsClass))]
    public interface AlbedexScheduleIntervals : _DAlbedexScheduleIntervals, _DAlbedexScheduleIntervalsEvents_Event
    {
    }

    /// <summary>The control's events as .NET events, served by the event provider.</summary>
    [ComEventInterface(typeof(_DAlbedexScheduleIntervalsEvents), typeof(_DAlbedexScheduleIntervalsEvents_EventProvider)), ComVisible(false)]
    public interface _DAlbedexScheduleIntervalsEvents_Event
    {
        /// <summary>
        /// Each event declared here needs a matching explicit accessor pair in
        /// _DAlbedexScheduleIntervalsEvents_EventProvider, because that class implements this
        /// interface member by member.
        /// </summary>
        event _DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler OnAddInterval;
        event _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler OnRemoveInterval;
        event _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler OnChangeInterval;
        event _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler OnSelectionChanged;
    }

    public partial class AlbedexScheduleIntervalsClass
    {
        /// <summary>
        /// Declared virtual extern, so no C# body stands behind these events in this class;
        /// subscriptions go to the implementation bound at run time.
        /// </summary>
        public virtual extern event _DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler OnAddInterval;
        public virtual extern event _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler OnRemoveInterval;
        public virtual extern event _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler OnChangeInterval;
        public virtual extern event _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler OnSelectionChanged;
    }

    internal sealed partial class _DAlbedexScheduleIntervalsEvents_EventProvider
    {
        /// <summary>
        /// An explicit implementation, so this accessor pair is reached only through the
        /// _DAlbedexScheduleIntervalsEvents_Event interface and not through the provider's own
        /// members.
        /// </summary>
        event _DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler _DAlbedexScheduleIntervalsEvents_Event.OnAddInterval
        {
            // Subscribing and unsubscribing are both forwarded unchanged, so the provider's add_
            // and remove_ methods decide what a handler is attached to.
            add { add_OnAddInterval(value); }
            remove { remove_OnAddInterval(value); }
        }

        event _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler _DAlbedexScheduleIntervalsEvents_Event.OnRemoveInterval
        {
            add { add_OnRemoveInterval(value); }
            remove { remove_OnRemoveInterval(value); }
        }

        event _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler _DAlbedexScheduleIntervalsEvents_Event.OnChangeInterval
        {
            add { add_OnChangeInterval(value); }
            remove { remove_OnChangeInterval(value); }
        }

        event _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler _DAlbedexScheduleIntervalsEvents_Event.OnSelectionChanged
        {
            add { add_OnSelectionChanged(value); }
            remove { remove_OnSelectionChanged(value); }
        }
    }
}
