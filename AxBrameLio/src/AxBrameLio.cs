/*
 * Hosts a COM ActiveX control inside Windows Forms through AxHost and exposes its properties,
 * methods and events as ordinary .NET members. AxHost calls AttachInterfaces to fetch the
 * BrameLio.IMTS interface into the ocx field, and every property and method here checks that field
 * and throws InvalidActiveXStateException while it is null. CreateSink registers an
 * AxOBMENOEventMulticaster on the control's _IMTSEvents connection point, and DetachSink
 * unregisters it through the saved cookie. COM callbacks reach the multicaster, which builds .NET
 * event arguments and calls the host's internal RaiseOn methods, which then invoke the delegates
 * stored by the public events.
 */
namespace AxBrameLio
{
    using System;
    using System.ComponentModel;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;


    /// <summary>
    /// ClsidAttribute names the COM class that AxHost instantiates, and DefaultEvent makes
    /// ConnectionEvent the handler the designer creates when the control is double-clicked.
    /// </summary>
    [DefaultEvent("ConnectionEvent"), AxHost.ClsidAttribute("{74087a4e-4af1-4f8c-bacb-3959c212aad2}"), DesignTimeVisible(true)]
    public class AxOBMENO : AxHost
    {
        /// <summary>
        /// The typed COM interface; it stays null until AttachInterfaces succeeds, which is why
        /// every member below checks it before forwarding.
        /// </summary>
        private BrameLio.IMTS ocx;
        /// <summary>
        /// The callback object handed to COM in CreateSink; it forwards each COM event to this
        /// host.
        /// </summary>
        private AxOBMENOEventMulticaster eventMulticaster;
        /// <summary>
        /// Result of advising the connection point; DetachSink uses it to unadvise, and it stays
        /// null if CreateSink failed.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;
        /// <summary>
        /// Backing delegates for the three public events; each is null while it has no subscribers.
        /// </summary>
        private _IMTSEvents_ConnectionEventEventHandler _IMTSEvents_ConnectionEventEvent;
        private EventHandler ConnectionErrorEvent;
        private EventHandler NewDataEvent;

        /// <summary>
        /// AxHost uses this CLSID string to create the ActiveX instance, so it must match the
        /// ClsidAttribute above.
        /// </summary>
        public AxOBMENO() : base("74087a4e-4af1-4f8c-bacb-3959c212aad2")
        {
        }

        /// <summary>
        /// DispId matches the COM dispatch id, and Hidden stops the designer from writing the value
        /// into generated code, since reading it needs a live control.
        /// </summary>
        [DispId(1), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int PortCount
        {
            get
            {
                // Throwing with the member name and access kind tells the caller exactly which
                // call reached the control before its interface was attached.
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("PortCount", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PortCount;
            }
        }

        /// <summary>
        /// Read-write selector; neither accessor validates the value, so whatever the control does
        /// with an out-of-range port is passed back unchanged.
        /// </summary>
        [DispId(2), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int CurrentPort
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CurrentPort", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CurrentPort;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CurrentPort", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Assigning here changes state inside the COM object.
                this.ocx.CurrentPort = value;
            }
        }

        [DispId(3), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string PortName
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("PortName", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.PortName;
            }
        }

        [DispId(6), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int InputCount
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputCount", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputCount;
            }
        }

        /// <summary>
        /// Like CurrentPort, this is a selector that the wrapper passes through without checking
        /// against InputCount.
        /// </summary>
        [DispId(7), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int CurrentInput
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CurrentInput", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CurrentInput;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CurrentInput", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CurrentInput = value;
            }
        }

        [DispId(8), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string InputName
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputName", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputName;
            }
        }

        [DispId(9), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string InputUnit
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputUnit", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputUnit;
            }
        }

        [DispId(10), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string InputDeviceName
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputDeviceName", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputDeviceName;
            }
        }

        [DispId(11), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int InputDeviceType
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputDeviceType", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputDeviceType;
            }
        }

        [DispId(12), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int InputType
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputType", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputType;
            }
        }

        [DispId(13), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int InputDeviceChannel
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputDeviceChannel", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputDeviceChannel;
            }
        }

        /// <summary>
        /// Single-precision values read straight from the control with no scaling applied in this
        /// wrapper.
        /// </summary>
        [DispId(14), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float InputAFRMultiplier
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputAFRMultiplier", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputAFRMultiplier;
            }
        }

        [DispId(15), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float InputMinValue
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputMinValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputMinValue;
            }
        }

        [DispId(16), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float InputMaxValue
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputMaxValue", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputMaxValue;
            }
        }

        [DispId(17), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float InputMinVolt
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputMinVolt", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputMinVolt;
            }
        }

        [DispId(18), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual float InputMaxVolt
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputMaxVolt", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputMaxVolt;
            }
        }

        [DispId(19), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int InputSample
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputSample", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputSample;
            }
        }

        [DispId(20), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int InputFunction
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InputFunction", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InputFunction;
            }
        }

        public event _IMTSEvents_ConnectionEventEventHandler ConnectionEvent
        {
            // Synchronized locks on this instance, so concurrent add and remove calls cannot
            // overwrite each other's result.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                // Delegate.Combine returns a new delegate; combining with a null field yields just
                // the added handler.
                this._IMTSEvents_ConnectionEventEvent = ((_IMTSEvents_ConnectionEventEventHandler)(System.Delegate.Combine(this._IMTSEvents_ConnectionEventEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                // Delegate.Remove returns null once the last handler is removed, which the RaiseOn
                // methods treat as having no subscribers.
                this._IMTSEvents_ConnectionEventEvent = ((_IMTSEvents_ConnectionEventEventHandler)(System.Delegate.Remove(this._IMTSEvents_ConnectionEventEvent, value)));
            }
        }

        public event System.EventHandler ConnectionError
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.ConnectionErrorEvent = ((System.EventHandler)(System.Delegate.Combine(this.ConnectionErrorEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.ConnectionErrorEvent = ((System.EventHandler)(System.Delegate.Remove(this.ConnectionErrorEvent, value)));
            }
        }

        public event System.EventHandler NewData
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add
            {
                this.NewDataEvent = ((System.EventHandler)(System.Delegate.Combine(this.NewDataEvent, value)));
            }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove
            {
                this.NewDataEvent = ((System.EventHandler)(System.Delegate.Remove(this.NewDataEvent, value)));
            }
        }

        /// <summary>
        /// Forwards to the control; any exception from the COM call is not caught here and reaches
        /// the caller.
        /// </summary>
        public virtual void Connect()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Connect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Connect();
        }

        public virtual void Disconnect()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("Disconnect", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.Disconnect();
        }

        /// <summary>
        /// Forwards to the control only; no state is tracked on this side to show whether data has
        /// been started.
        /// </summary>
        public virtual void StartData()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("StartData", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.StartData();
        }

        /// <summary>
        /// AxHost calls this to hook events; the multicaster must exist before the cookie, because
        /// the cookie registers it with the control.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                this.eventMulticaster = new AxOBMENOEventMulticaster(this);
                // typeof(_IMTSEvents) selects which connection point on the control receives the
                // sink.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(BrameLio._IMTSEvents));
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Unregisters the sink from the connection point; if cookie is null, the resulting
        /// exception is caught by the handler below.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// GetOcx returns the underlying COM object; the cast to IMTS is what makes every
        /// forwarding member usable.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                this.ocx = ((BrameLio.IMTS)(this.GetOcx()));
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Called only by the multicaster; it invokes every subscribed handler in order and does
        /// nothing when none is attached.
        /// </summary>
        internal void RaiseOnConnectionEvent(object sender, _IMTSEvents_ConnectionEventEvent e)
        {
            if ((this._IMTSEvents_ConnectionEventEvent != null))
            {
                this._IMTSEvents_ConnectionEventEvent(sender, e);
            }
        }

        /// <summary>
        /// Same pattern as RaiseOnConnectionEvent, but with plain EventArgs because the COM event
        /// has no parameters.
        /// </summary>
        internal void RaiseOnConnectionError(object sender, System.EventArgs e)
        {
            if ((this.ConnectionErrorEvent != null))
            {
                this.ConnectionErrorEvent(sender, e);
            }
        }

        /// <summary>
        /// Invoked once for each NewData callback the multicaster receives.
        /// </summary>
        internal void RaiseOnNewData(object sender, System.EventArgs e)
        {
            if ((this.NewDataEvent != null))
            {
                this.NewDataEvent(sender, e);
            }
        }
    }


    /// <summary>
    /// Carries the single integer from the COM ConnectionEvent callback; the value is passed on
    /// without interpretation.
    /// </summary>
    public class _IMTSEvents_ConnectionEventEvent
    {
        /// <summary>
        /// A public field rather than a property, so handlers read it as e.result.
        /// </summary>
        public int result;

        public _IMTSEvents_ConnectionEventEvent(int result)
        {
            this.result = result;
        }
    }

    /// <summary>
    /// ClassInterfaceType.None keeps COM from generating a class interface, so the control sees
    /// this object only through _IMTSEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxOBMENOEventMulticaster : BrameLio._IMTSEvents
    {
        /// <summary>
        /// The host whose RaiseOn methods receive every translated callback.
        /// </summary>
        private AxOBMENO parent;

        public AxOBMENOEventMulticaster(AxOBMENO parent)
        {
            this.parent = parent;
        }

        /// <summary>
        /// COM calls this with the connection result; it is wrapped in an argument object before
        /// being passed on to the host.
        /// </summary>
        public virtual void ConnectionEvent(int result)
        {
            _IMTSEvents_ConnectionEventEvent e = new _IMTSEvents_ConnectionEventEvent(result);
            // The sender passed is the hosting control, not the sink, so handlers can cast sender
            // to AxOBMENO.
            this.parent.RaiseOnConnectionEvent(this.parent, e);
        }

        /// <summary>
        /// The COM event carries no data, so handlers receive a fresh empty EventArgs with the host
        /// as sender.
        /// </summary>
        public virtual void ConnectionError()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnConnectionError(this.parent, e);
        }

        /// <summary>
        /// Forwards like ConnectionError: there is no payload, and the host is the sender.
        /// </summary>
        public virtual void NewData()
        {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnNewData(this.parent, e);
        }
    }


    /// <summary>
    /// Handler type for ConnectionEvent; sender is the AxOBMENO host, and e carries the integer
    /// result.
    /// </summary>
    public delegate void _IMTSEvents_ConnectionEventEventHandler(object sender, _IMTSEvents_ConnectionEventEvent e);
}
