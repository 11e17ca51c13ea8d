/*
 * Hosts a COM schedule-intervals control in Windows Forms. Each public method forwards to the
 * control object held in ocx, and throws InvalidActiveXStateException while ocx is null. On
 * Windows, AxHost creates the COM object, AttachInterfaces stores it and CreateSink connects an
 * event multicaster through a connection point. Elsewhere, the constructor finds a managed Control
 * with the same CLSID, hosts it as a child and subscribes the multicaster to its events directly.
 * Overrides of window, focus and key handling then skip AxHost on those platforms. Event argument
 * classes and delegates follow.
 */
namespace AxBribeVio
{
    using System;
    using System.IO;
    using System.Reflection;
    using System.Reflection.Emit;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;

    /// <summary>
    /// Windows Forms host of the schedule-intervals ActiveX control: its methods, and its events
    /// raised through AxAlbedexScheduleIntervalsEventMulticaster.
    /// </summary>
    [AxHost.Clsid("{3c3fc767-2012-4ece-9d47-4f15d735e9b2}")]
    [System.ComponentModel.DesignTimeVisible(true)]
    public class AxAlbedexScheduleIntervals : AxHost
    {
        /// <summary>
        /// Null until AttachInterfaces or AttachManagedControl sets it. Every forwarding method
        /// reaches it only through Ocx.
        /// </summary>
        private BribeVio.AlbedexScheduleIntervals ocx;
        /// <summary>
        /// Created with this host, either in CreateSink or in AttachManagedControl.
        /// </summary>
        private AxAlbedexScheduleIntervalsEventMulticaster eventMulticaster;
        /// <summary>
        /// Set only by CreateSink, and disconnected by DetachSink. If CreateSink failed it stays
        /// null, and DetachSink's catch absorbs the resulting exception.
        /// </summary>
        private ConnectionPointCookie cookie;

        /// <summary>
        /// The CLSID string here must match the Clsid attribute and the Guid searched in
        /// AttachManagedControl. Off Windows the managed control is looked up and hosted at once,
        /// because no ActiveX object is created there.
        /// </summary>
        public AxAlbedexScheduleIntervals() : base("3c3fc767-2012-4ece-9d47-4f15d735e9b2")
        {
            // If no matching type is found, ocx stays null and every method below throws.
            if (!IsRunningOnWindows) AttachManagedControl();
        }

        /// <summary>
        /// These are raised only through the internal Raise methods further down.
        /// </summary>
        public event _DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler OnAddInterval;
        public event _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler OnRemoveInterval;
        public event _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler OnChangeInterval;
        public event _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler OnSelectionChanged;

        /// <summary>
        /// Each method passes its own name to Ocx, so the exception raised while nothing is
        /// attached names the member that was called. Return values come straight from the control.
        /// </summary>
        public virtual short GetIntervalsCount() { return Ocx("GetIntervalsCount").GetIntervalsCount(); }

        public virtual bool RemoveInterval(short index) { return Ocx("RemoveInterval").RemoveInterval(index); }

        public virtual void RemoveAllIntervals() { Ocx("RemoveAllIntervals").RemoveAllIntervals(); }

        public virtual short GetCurSel() { return Ocx("GetCurSel").GetCurSel(); }

        public virtual bool SetCurSel(short index) { return Ocx("SetCurSel").SetCurSel(index); }

        public virtual bool AddInterval(DateTime dateFrom, DateTime dateTo, short iStatus)
        {
            return Ocx("AddInterval").AddInterval(dateFrom, dateTo, iStatus);
        }

        public virtual bool ChangeInterval(short iIndex, DateTime dateFrom, DateTime dateTo, short iStatus)
        {
            return Ocx("ChangeInterval").ChangeInterval(iIndex, dateFrom, dateTo, iStatus);
        }

        /// <summary>
        /// The control fills the three ref arguments; the bool result is whatever the control
        /// returns.
        /// </summary>
        public virtual bool GetInterval(short iIndex, ref DateTime dateFrom, ref DateTime dateTo, ref short iStatus)
        {
            return Ocx("GetInterval").GetInterval(iIndex, ref dateFrom, ref dateTo, ref iStatus);
        }

        public virtual bool SetIntervalStatus(short iIndex, short iStatus)
        {
            return Ocx("SetIntervalStatus").SetIntervalStatus(iIndex, iStatus);
        }

        public virtual void SetStatusColor(short iStatus, uint color) { Ocx("SetStatusColor").SetStatusColor(iStatus, color); }

        public virtual void AboutBox() { Ocx("AboutBox").AboutBox(); }

        /// <summary>
        /// This is the single guard for the public methods: it throws instead of returning null.
        /// </summary>
        private BribeVio.AlbedexScheduleIntervals Ocx(string member)
        {
            if (ocx == null) throw new InvalidActiveXStateException(member, ActiveXInvokeKind.MethodInvoke);
            return ocx;
        }

        /// <summary>
        /// Subscribes the multicaster to the COM object's _DAlbedexScheduleIntervalsEvents
        /// connection point, and keeps the cookie for DetachSink. Any exception is swallowed, so
        /// the control still loads but raises no events.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                eventMulticaster = new AxAlbedexScheduleIntervalsEventMulticaster(this);
                // If AttachInterfaces failed, ocx is null here; the resulting exception is
                // swallowed and no events are connected.
                cookie = new ConnectionPointCookie(ocx, eventMulticaster, typeof(BribeVio._DAlbedexScheduleIntervalsEvents));
            }
            catch (Exception)
            {
            }
        }

        protected override void DetachSink()
        {
            try
            {
                cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// GetOcx returns the underlying COM object. A failed cast is swallowed, which leaves ocx
        /// null.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                ocx = (BribeVio.AlbedexScheduleIntervals)GetOcx();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Each Raise method passes sender and arguments through unchanged, and does nothing when
        /// no handler is subscribed.
        /// </summary>
        internal void RaiseOnOnAddInterval(object sender, _DAlbedexScheduleIntervalsEvents_OnAddIntervalEvent e)
        {
            if (OnAddInterval != null) OnAddInterval(sender, e);
        }

        internal void RaiseOnOnRemoveInterval(object sender, _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEvent e)
        {
            if (OnRemoveInterval != null) OnRemoveInterval(sender, e);
        }

        internal void RaiseOnOnChangeInterval(object sender, _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEvent e)
        {
            if (OnChangeInterval != null) OnChangeInterval(sender, e);
        }

        internal void RaiseOnOnSelectionChanged(object sender, _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEvent e)
        {
            if (OnSelectionChanged != null) OnSelectionChanged(sender, e);
        }

        #region Where ActiveX cannot be created (Mono)

        /// <summary>
        /// Re-evaluated on every call; every override below branches on it.
        /// </summary>
        private static bool IsRunningOnWindows
        {
            get { return Environment.OSVersion.Platform == PlatformID.Win32NT; }
        }

        /// <summary>
        /// Without COM, the control is a managed class of the program that carries the control's
        /// CLSID in its Guid attribute, as CreateObject finds a class by its ProgId or name. It is
        /// hosted as this control's child, and its events reach the multicaster directly.
        /// </summary>
        private void AttachManagedControl()
        {
            Type type = FindManagedControl(new Guid("3c3fc767-2012-4ece-9d47-4f15d735e9b2"));
            if (type == null) return;
            // Activator.CreateInstance needs a public parameterless constructor. This line is
            // outside any try, so its exceptions leave the host's constructor.
            var control = (Control)Activator.CreateInstance(type);
            // The cast holds because FindIn accepts only types assignable to both Control and the
            // control interface.
            ocx = (BribeVio.AlbedexScheduleIntervals)control;
            eventMulticaster = new AxAlbedexScheduleIntervalsEventMulticaster(this);
            // With no connection point off Windows, the managed control's events are wired to the
            // multicaster handlers by hand.
            ocx.OnAddInterval += eventMulticaster.OnAddInterval;
            ocx.OnRemoveInterval += eventMulticaster.OnRemoveInterval;
            ocx.OnChangeInterval += eventMulticaster.OnChangeInterval;
            ocx.OnSelectionChanged += eventMulticaster.OnSelectionChanged;
            // Fills the host, so the child takes the host's whole area.
            control.Dock = DockStyle.Fill;
            Controls.Add(control);
        }

        /// <summary>
        /// Searches already loaded assemblies first, then each *.dll in the program's base
        /// directory, loaded with LoadFrom. Files that fail to load or search are skipped. The
        /// first match wins, so the enumeration order decides which type is used when several
        /// match.
        /// </summary>
        private static Type FindManagedControl(Guid clsid)
        {
            foreach (Assembly assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type found = FindIn(assembly, clsid);
                if (found != null) return found;
            }
            foreach (string file in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
            {
                try
                {
                    Type found = FindIn(Assembly.LoadFrom(file), clsid);
                    if (found != null) return found;
                }
                catch (Exception)
                {
                }
            }
            return null;
        }

        /// <summary>
        /// A partial load through ReflectionTypeLoadException still yields the types that did load.
        /// The failed slots in that array are null, which the loop skips.
        /// </summary>
        private static Type FindIn(Assembly assembly, Guid clsid)
        {
            Type[] types;
            try
            {
                types = assembly.GetTypes();
            }
            catch (ReflectionTypeLoadException ex)
            {
                types = ex.Types;
            }
            foreach (Type type in types)
            {
                // Skips null slots, COM import types, and any type that is not both a Control and
                // the control interface.
                if (type == null || type.IsImport || !typeof(Control).IsAssignableFrom(type) ||
                    !typeof(BribeVio.AlbedexScheduleIntervals).IsAssignableFrom(type)) continue;
                var guid = (GuidAttribute)Attribute.GetCustomAttribute(type, typeof(GuidAttribute));
                // The attribute text is parsed and compared as a Guid, so letter case and brace
                // formatting do not affect the match.
                if (guid != null && new Guid(guid.Value) == clsid) return type;
            }
            return null;
        }

        // AxHost on Mono refuses to create or show a window; the managed control needs what
        // Control itself does there, so these call Control's own members.
        private static readonly Action<Control> ControlCreateHandle = BaseCall<Action<Control>>("CreateHandle");
        private static readonly Action<Control, EventArgs> ControlOnHandleCreated = BaseCall<Action<Control, EventArgs>>("OnHandleCreated", typeof(EventArgs));
        private static readonly Action<Control, EventArgs> ControlOnLostFocus = BaseCall<Action<Control, EventArgs>>("OnLostFocus", typeof(EventArgs));
        private static readonly Action<Control, bool> ControlSetVisibleCore = BaseCall<Action<Control, bool>>("SetVisibleCore", typeof(bool));

        /// <summary>
        /// Finds Control's non-public instance method with exactly the given argument types, then
        /// emits a dynamic method with parameters Control followed by those types. The dynamic
        /// method loads every argument and calls the method with a non-virtual call, so AxHost's
        /// override and this class's override are both bypassed, with no recursion. skipVisibility
        /// lets it reach the protected member. For example, OnHandleCreated with EventArgs yields
        /// parameters [Control, EventArgs] and emits ldarg 0, ldarg 1, call, ret.
        /// </summary>
        private static T BaseCall<T>(string name, params Type[] args) where T : class
        {
            MethodInfo method = typeof(Control).GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic, null, args, null);
            var parameters = new Type[args.Length + 1];
            parameters[0] = typeof(Control);
            args.CopyTo(parameters, 1);
            var dm = new DynamicMethod("Control_" + name, null, parameters, typeof(AxAlbedexScheduleIntervals), true);
            ILGenerator il = dm.GetILGenerator();
            for (int i = 0; i < parameters.Length; i++) il.Emit(OpCodes.Ldarg, i);
            il.Emit(OpCodes.Call, method);
            il.Emit(OpCodes.Ret);
            return dm.CreateDelegate(typeof(T)) as T;
        }

        /// <summary>
        /// On Windows AxHost creates the handle; elsewhere Control's own CreateHandle runs.
        /// </summary>
        protected override void CreateHandle()
        {
            if (IsRunningOnWindows) base.CreateHandle();
            else ControlCreateHandle(this);
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            if (IsRunningOnWindows) base.OnHandleCreated(e);
            else ControlOnHandleCreated(this, e);
        }

        protected override void OnLostFocus(EventArgs e)
        {
            if (IsRunningOnWindows) base.OnLostFocus(e);
            else ControlOnLostFocus(this, e);
        }

        protected override void SetVisibleCore(bool value)
        {
            if (IsRunningOnWindows) base.SetVisibleCore(value);
            else ControlSetVisibleCore(this, value);
        }

        /// <summary>
        /// Off Windows this returns false without AxHost's preprocessing, so keys go through normal
        /// Control handling.
        /// </summary>
        public override bool PreProcessMessage(ref Message msg)
        {
            return IsRunningOnWindows && base.PreProcessMessage(ref msg);
        }

        /// <summary>
        /// Off Windows no mnemonic is ever reported as handled.
        /// </summary>
        protected override bool ProcessMnemonic(char charCode)
        {
            return IsRunningOnWindows && base.ProcessMnemonic(charCode);
        }

        protected override bool IsInputChar(char charCode)
        {
            // Off Windows every character counts as input when a managed control is hosted, and
            // none counts when ocx is null.
            return IsRunningOnWindows ? base.IsInputChar(charCode) : ocx != null;
        }

        #endregion
    }

    public delegate void _DAlbedexScheduleIntervalsEvents_OnAddIntervalEventHandler(object sender, _DAlbedexScheduleIntervalsEvents_OnAddIntervalEvent e);

    /// <summary>
    /// The fields are public and set only by the constructor. index is a short, as in the control's
    /// methods.
    /// </summary>
    public class _DAlbedexScheduleIntervalsEvents_OnAddIntervalEvent
    {
        public short index;
        public DateTime fromTime;
        public DateTime toTime;

        public _DAlbedexScheduleIntervalsEvents_OnAddIntervalEvent(short index, DateTime fromTime, DateTime toTime)
        {
            this.index = index;
            this.fromTime = fromTime;
            this.toTime = toTime;
        }
    }

    public delegate void _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEventHandler(object sender, _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEvent e);

    /// <summary>
    /// A removal carries only the removed interval's times, with no index.
    /// </summary>
    public class _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEvent
    {
        public DateTime fromTime;
        public DateTime toTime;

        public _DAlbedexScheduleIntervalsEvents_OnRemoveIntervalEvent(DateTime fromTime, DateTime toTime)
        {
            this.fromTime = fromTime;
            this.toTime = toTime;
        }
    }

    public delegate void _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEventHandler(object sender, _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEvent e);

    public class _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEvent
    {
        public short index;
        public DateTime fromTime;
        public DateTime toTime;

        public _DAlbedexScheduleIntervalsEvents_OnChangeIntervalEvent(short index, DateTime fromTime, DateTime toTime)
        {
            this.index = index;
            this.fromTime = fromTime;
            this.toTime = toTime;
        }
    }

    public delegate void _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEventHandler(object sender, _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEvent e);

    /// <summary>
    /// Carries only the new selection index, in the same short form that GetCurSel returns.
    /// </summary>
    public class _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEvent
    {
        public short index;

        public _DAlbedexScheduleIntervalsEvents_OnSelectionChangedEvent(short index)
        {
            this.index = index;
        }
    }
}
