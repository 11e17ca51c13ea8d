/*
 * Declares the managed view of a COM ActiveX control that keeps a list of date intervals, each
 * with a short status, plus a current selection. Calls go out through the IDispatch interface
 * _DAlbedexScheduleIntervals by DispId. The control reports changes back through the source
 * interface _DAlbedexScheduleIntervalsEvents. _DAlbedexScheduleIntervalsEvents_SinkHelper
 * implements that source interface and forwards each incoming call to the delegate stored in its
 * matching field. The four delegate types at the end give those fields their signatures.
 */
namespace BribeVio
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Hidden from type-library browsers and given no class interface, so COM sees only the event
    /// interface it implements. An instance only forwards calls and holds no interval data of its
    /// own.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class _DAlbedexScheduleIntervalsEvents_SinkHelper : _DAlbedexScheduleIntervalsEvents
    {
        /// <summary>
        /// There is one delegate per event. A field may hold a combined delegate, and invoking it
        /// calls every handler in turn. Left null, the matching event is dropped.
        /// </summary>
        public _DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler m_OnAddIntervalDelegate;
        public _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler m_OnRemoveIntervalDelegate;
        public _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler m_OnChangeIntervalDelegate;
        public _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler m_OnSelectionChangedDelegate;
        /// <summary>
        /// Starts at 0 from the constructor; nothing in this class reads or changes it afterwards.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// a, b and c are the index, from time and to time the control passes, in the order of
        /// _DAlbedexScheduleIntervalsEvents.OnAddInterval.
        /// </summary>
        public void OnAddInterval(short a, DateTime b, DateTime c)
        {
            // With no handler set the call returns at once instead of throwing. An exception
            // thrown by a handler goes back to the control that raised the event.
            if (this.m_OnAddIntervalDelegate != null)
            {
                this.m_OnAddIntervalDelegate(a, b, c);
            }
        }

        /// <summary>
        /// Carries no index, only the bounds of the removed interval.
        /// </summary>
        public void OnRemoveInterval(DateTime a, DateTime b)
        {
            if (this.m_OnRemoveIntervalDelegate != null)
            {
                this.m_OnRemoveIntervalDelegate(a, b);
            }
        }

        public void OnChangeInterval(short a, DateTime b, DateTime c)
        {
            if (this.m_OnChangeIntervalDelegate != null)
            {
                this.m_OnChangeIntervalDelegate(a, b, c);
            }
        }

        /// <summary>
        /// a is the selected index as the control reports it.
        /// </summary>
        public void OnSelectionChanged(short a)
        {
            if (this.m_OnSelectionChangedDelegate != null)
            {
                this.m_OnSelectionChangedDelegate(a);
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create a sink. The assignments match the
        /// field defaults and leave every event unhandled until a delegate is stored.
        /// </summary>
        internal _DAlbedexScheduleIntervalsEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnAddIntervalDelegate = null;
            this.m_OnRemoveIntervalDelegate = null;
            this.m_OnChangeIntervalDelegate = null;
            this.m_OnSelectionChangedDelegate = null;
        }
    }

    [ComImport, TypeLibType(TypeLibTypeFlags.FControl | TypeLibTypeFlags.FLicensed | TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BribeVio._DAlbedexScheduleIntervalsEvents\0\0"), Guid("3C3FC767-2012-4ECE-9D47-4F15D735E9B2")]
    public partial class AlbedexScheduleIntervalsClass : _DAlbedexScheduleIntervals, AlbedexScheduleIntervals, _DAlbedexScheduleIntervalsEvents_Event
    {
        /// <summary>
        /// Each method is called by the DispId on its line. These must match the DispIds on
        /// _DAlbedexScheduleIntervals, or the call goes to a different member of the control.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        public virtual extern short GetIntervalsCount();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        public virtual extern bool RemoveInterval(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
        public virtual extern void RemoveAllIntervals();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
        public virtual extern short GetCurSel();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
        public virtual extern bool SetCurSel(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)]
        public virtual extern bool AddInterval(DateTime dateFrom, DateTime dateTo, short iStatus);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)]
        public virtual extern bool ChangeInterval(short iIndex, DateTime dateFrom, DateTime dateTo, short iStatus);
        /// <summary>
        /// The three ref arguments let the control write the interval's bounds and status into the
        /// caller's variables; their values on entry are passed in as well.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)]
        public virtual extern bool GetInterval(short iIndex, ref DateTime dateFrom, ref DateTime dateTo, ref short iStatus);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)]
        public virtual extern bool SetIntervalStatus(short iIndex, short iStatus);
        /// <summary>
        /// 0x10 is DispId 16, the next after 15. An OLE_COLOR in RGB form is laid out as
        /// 0x00BBGGRR, so pure red is 0x000000FF.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10)]
        public virtual extern void SetStatusColor(short iStatus, [ComAliasName("stdole.OLE_COLOR"), In] uint color);
        /// <summary>
        /// -552 is the standard dispatch id for showing a control's about box.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// Dispatch-only, so each call is made through IDispatch by DispId. Reordering the members
    /// changes nothing, but changing a DispId sends the call to another member.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FHidden), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), Guid("4AA759B5-D808-46C9-86D9-EF4D4BF5A956")]
    public interface _DAlbedexScheduleIntervals
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(7)]
        short GetIntervalsCount();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(8)]
        bool RemoveInterval(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(9)]
        void RemoveAllIntervals();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(10)]
        short GetCurSel();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(11)]
        bool SetCurSel(short index);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(12)]
        bool AddInterval(DateTime dateFrom, DateTime dateTo, short iStatus);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(13)]
        bool ChangeInterval(short iIndex, DateTime dateFrom, DateTime dateTo, short iStatus);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(14)]
        bool GetInterval(short iIndex, ref DateTime dateFrom, ref DateTime dateTo, ref short iStatus);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(15)]
        bool SetIntervalStatus(short iIndex, short iStatus);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(0x10)]
        void SetStatusColor(short iStatus, [ComAliasName("stdole.OLE_COLOR"), In] uint color);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(-552)]
        void AboutBox();
    }

    /// <summary>
    /// The control calls these by DispIds 1 to 4 on each connected sink. A sink must answer to the
    /// same ids, as the sink helper does by implementing this interface.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable), Guid("C8D75EF5-AB9E-41A0-874E-526A31072082"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _DAlbedexScheduleIntervalsEvents
    {
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void OnAddInterval(short index, DateTime FromTime, DateTime ToTime);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        void OnRemoveInterval(DateTime FromTime, DateTime ToTime);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(3)]
        void OnChangeInterval(short index, DateTime FromTime, DateTime ToTime);
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(4)]
        void OnSelectionChanged(short index);
    }

    /// <summary>
    /// Not exposed to COM. The add and change handlers share one signature but are distinct types,
    /// so one method can serve both, while a delegate of one type can't be stored in the other's
    /// field.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler(short index, DateTime FromTime, DateTime ToTime);

    [ComVisible(false)]
    public delegate void _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler(short index, DateTime FromTime, DateTime ToTime);

    /// <summary>
    /// Takes no index, matching OnRemoveInterval.
    /// </summary>
    [ComVisible(false)]
    public delegate void _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler(DateTime FromTime, DateTime ToTime);

    [ComVisible(false)]
    public delegate void _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler(short index);
}
