/*
 * Declares COM interop types for a component exposing a dual interface of port and input
 * properties plus Connect, Disconnect and StartData, and raising three callbacks through a
 * connection point. Clients create the class through OBMENO or OBMENOClass. A .NET handler
 * attached to one of the three events goes through _IMTSEvents_Event, which the runtime routes to
 * _IMTSEvents_EventProvider. The provider finds the connection point lazily, advises one
 * _IMTSEvents_SinkHelper per handler and keeps the sinks with their cookies. Each sink forwards
 * the component's callback to its delegate; removing the last handler, or disposing, unadvises and
 * releases the connection point.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace BrameLio
{
    /// <summary>
    /// Sink object passed to Advise. It implements the event dispinterface so the component's
    /// callbacks land here, and ClassInterfaceType.None exposes only _IMTSEvents to COM.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class _IMTSEvents_SinkHelper : _IMTSEvents
    {
        /// <summary>
        /// Each sink is created for one handler, so the provider's add methods set exactly one of
        /// these three delegate fields. The other two stay null, and their callbacks do nothing on
        /// this sink.
        /// </summary>
        public _IMTSEvents_ConnectionEventEventHandler m_ConnectionEventDelegate = null;        
        public _IMTSEvents_ConnectionErrorEventHandler m_ConnectionErrorDelegate = null;        
        public _IMTSEvents_NewDataEventHandler m_NewDataDelegate = null;

        /// <summary>
        /// Cookie returned by Advise for this sink. Remove and Dispose pass it back to Unadvise, so
        /// it is set before the sink is stored in the list.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// Forwards the integer result unchanged; with no delegate set, the call is ignored.
        /// </summary>
        public void ConnectionEvent(int a)
        {
            if (m_ConnectionEventDelegate != null) {
              m_ConnectionEventDelegate(a);
                return;
            }
        }
        
        /// <summary>
        /// Forwards the argumentless callback only if this sink was registered for ConnectionError.
        /// </summary>
        public void ConnectionError()
        {
            if (m_ConnectionErrorDelegate != null) {
              m_ConnectionErrorDelegate();
                return;
            }
        }
        
        public void NewData()
        {
            if (m_NewDataDelegate != null) {
              m_NewDataDelegate();
                return;
            }
        }

        /// <summary>
        /// Internal constructor, so only code in this assembly, here the event provider, creates
        /// sinks.
        /// </summary>
        internal _IMTSEvents_SinkHelper()
        {
        }
        
    }
    internal sealed partial class _IMTSEvents_EventProvider : _IMTSEvents_Event, IDisposable
    {
        /// <summary>
        /// Container cast from the object given to the constructor; Init queries it for the
        /// connection point. These fields are shared by all add and remove methods under
        /// lock(this).
        /// </summary>
        System.Runtime.InteropServices.ComTypes.IConnectionPointContainer
            m_ConnectionPointContainer = null;
        /// <summary>
        /// Holds every advised sink in Advise order. It is null until Init, and set back to null
        /// when the last sink is removed.
        /// </summary>
        ArrayList m_aEventSinkHelpers = null;
        /// <summary>
        /// Null means not yet initialised or already released; the add methods test it to decide
        /// whether to call Init.
        /// </summary>
        System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint = null;

        /// <summary>
        /// Builds a GUID from the sixteen-byte table, asks the container for the connection point
        /// with that id, then starts an empty sink list. Only the add methods call it, while
        /// holding the lock and while m_ConnectionPoint is null.
        /// </summary>
        void Init()
        {
            byte[] aGuid = new byte[]{0xAC, 0xA6, 0x8A, 0x4A, 
                0x80, 0xE1, 
                0x3E, 0x43, 
                0x88, 0x71, 0xA2, 0xF8, 0xD2, 0x41, 0x3F, 0x03};
            
            System.Guid tmp_guid = new System.Guid(aGuid);
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp_ConnectionPoint = null;
            
            m_ConnectionPointContainer.FindConnectionPoint(ref tmp_guid, out tmp_ConnectionPoint);

            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint) tmp_ConnectionPoint;

            m_aEventSinkHelpers = new ArrayList();
        }

        /// <summary>
        /// Each call advises a fresh sink. Adding the same delegate twice therefore gives two sinks
        /// with two cookies, and the handler runs twice per callback.
        /// </summary>
        public void add_ConnectionEvent(_IMTSEvents_ConnectionEventEventHandler m_delegate)
        {
            lock (this) {        
            if (m_ConnectionPoint == null) {
              Init();
            }
            /// Create sink helper
            _IMTSEvents_SinkHelper tmp_Sink = new _IMTSEvents_SinkHelper();
            /// Advise the connection point - pass the sink Upcasted as its implemeting an interface
            int tmp_Cookie = 0;
            // Advise happens before the delegate is stored and the sink is listed, so if Advise
            // throws, the list is left unchanged.
            m_ConnectionPoint.Advise(tmp_Sink, out tmp_Cookie );
            tmp_Sink.m_dwCookie = tmp_Cookie;
            /// Initialize event firing delegate 
            tmp_Sink.m_ConnectionEventDelegate = m_delegate;
            /// Add the sinkhelper to the sink helper array
            m_aEventSinkHelpers.Add(tmp_Sink);
            }
        }
        
        /// <summary>
        /// Removes only the first sink whose delegate Equals the given one, so a delegate added
        /// twice needs two removes. An unknown delegate, or a provider with no list, leaves
        /// everything unchanged.
        /// </summary>
        public void remove_ConnectionEvent(_IMTSEvents_ConnectionEventEventHandler m_delegate)
        {
            lock (this) {        
            if (m_aEventSinkHelpers != null) {
              int iIndex = 0;
              // Count is taken before RemoveAt, so cnt == 1 means the list has just become empty.
              // Example: one handler attached gives cnt 1; after removal the connection point is
              // released and both fields are nulled, so the next add calls Init again.
              int cnt = m_aEventSinkHelpers.Count;

              foreach( _IMTSEvents_SinkHelper tmp_SinkHelper in m_aEventSinkHelpers) {
                // Only sinks registered for ConnectionEvent can match; sinks of the other events
                // have a null delegate here and are skipped.
                if (tmp_SinkHelper.m_ConnectionEventDelegate != null && tmp_SinkHelper.m_ConnectionEventDelegate.Equals(m_delegate)) {
                  m_aEventSinkHelpers.RemoveAt(iIndex);
                  
                // The sink has already left the list by this point, so if Unadvise throws, the
                // list no longer holds it.
                m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                  if (cnt == 1) {
                  System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                  }
                  
                  // The break is required because RemoveAt changed the ArrayList, and continuing
                  // the foreach would make its enumerator throw InvalidOperationException.
                  break;
                }
                iIndex++;
              }
            }
            }
        }
        
        /// <summary>
        /// Same steps as add_ConnectionEvent, filling only the ConnectionError delegate of the new
        /// sink.
        /// </summary>
        public void add_ConnectionError(_IMTSEvents_ConnectionErrorEventHandler m_delegate)
        {
            lock (this) {        
            if (m_ConnectionPoint == null) {
              Init();
            }
            /// Create sink helper
            _IMTSEvents_SinkHelper tmp_Sink = new _IMTSEvents_SinkHelper();
            /// Advise the connection point - pass the sink Upcasted as its implemeting an interface
            int tmp_Cookie = 0;
            m_ConnectionPoint.Advise(tmp_Sink, out tmp_Cookie );
            tmp_Sink.m_dwCookie = tmp_Cookie;
            /// Initialize event firing delegate 
            tmp_Sink.m_ConnectionErrorDelegate = m_delegate;
            /// Add the sinkhelper to the sink helper array
            m_aEventSinkHelpers.Add(tmp_Sink);
            }
        }
        
        /// <summary>
        /// Mirrors remove_ConnectionEvent but matches on the ConnectionError delegate. The list is
        /// shared by all three events, so cnt counts every sink, and the connection point is
        /// released only when no handler of any event remains.
        /// </summary>
        public void remove_ConnectionError(_IMTSEvents_ConnectionErrorEventHandler m_delegate)
        {
            lock (this) {        
            if (m_aEventSinkHelpers != null) {
              int iIndex = 0;
              int cnt = m_aEventSinkHelpers.Count;

              foreach( _IMTSEvents_SinkHelper tmp_SinkHelper in m_aEventSinkHelpers) {
                if (tmp_SinkHelper.m_ConnectionErrorDelegate != null && tmp_SinkHelper.m_ConnectionErrorDelegate.Equals(m_delegate)) {
                  m_aEventSinkHelpers.RemoveAt(iIndex);
                  
                m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                  if (cnt == 1) {
                  System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                  }
                  
                  break;
                }
                iIndex++;
              }
            }
            }
        }
        
        /// <summary>
        /// Same steps as the other add methods, filling only the NewData delegate.
        /// </summary>
        public void add_NewData(_IMTSEvents_NewDataEventHandler m_delegate)
        {
            lock (this) {        
            if (m_ConnectionPoint == null) {
              Init();
            }
            /// Create sink helper
            _IMTSEvents_SinkHelper tmp_Sink = new _IMTSEvents_SinkHelper();
            /// Advise the connection point - pass the sink Upcasted as its implemeting an interface
            int tmp_Cookie = 0;
            m_ConnectionPoint.Advise(tmp_Sink, out tmp_Cookie );
            tmp_Sink.m_dwCookie = tmp_Cookie;
            /// Initialize event firing delegate 
            tmp_Sink.m_NewDataDelegate = m_delegate;
            /// Add the sinkhelper to the sink helper array
            m_aEventSinkHelpers.Add(tmp_Sink);
            }
        }
        
        /// <summary>
        /// Mirrors the other remove methods, matching on the NewData delegate.
        /// </summary>
        public void remove_NewData(_IMTSEvents_NewDataEventHandler m_delegate)
        {
            lock (this) {        
            if (m_aEventSinkHelpers != null) {
              int iIndex = 0;
              int cnt = m_aEventSinkHelpers.Count;

              foreach( _IMTSEvents_SinkHelper tmp_SinkHelper in m_aEventSinkHelpers) {
                if (tmp_SinkHelper.m_NewDataDelegate != null && tmp_SinkHelper.m_NewDataDelegate.Equals(m_delegate)) {
                  m_aEventSinkHelpers.RemoveAt(iIndex);
                  
                m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
                  if (cnt == 1) {
                  System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                  }
                  
                  break;
                }
                iIndex++;
              }
            }
            }
        }
        
        /// <summary>
        /// pUnk must implement IConnectionPointContainer, or this cast throws InvalidCastException.
        /// The connection point itself is looked up later, by the first add.
        /// </summary>
        public _IMTSEvents_EventProvider(Object pUnk)
        {
            m_ConnectionPointContainer =
                (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pUnk;
        }

        /// <summary>
        /// Explicit implementations send the interface's add and remove through the locked methods
        /// above.
        /// </summary>
        event _IMTSEvents_ConnectionEventEventHandler _IMTSEvents_Event.ConnectionEvent { add { add_ConnectionEvent(value); } remove { remove_ConnectionEvent(value); } }
        event _IMTSEvents_ConnectionErrorEventHandler _IMTSEvents_Event.ConnectionError { add { add_ConnectionError(value); } remove { remove_ConnectionError(value); } }
        event _IMTSEvents_NewDataEventHandler _IMTSEvents_Event.NewData { add { add_NewData(value); } remove { remove_NewData(value); } }

        /// <summary>
        /// Runs the same cleanup as Dispose when the provider is collected without being disposed.
        /// </summary>
        ~_IMTSEvents_EventProvider()
        {
            Dispose();
        }

        public void Dispose()
        {
            // Unadvises every sink still advised and releases the connection point; the component may be gone already.
            try {
            // A null connection point means nothing was advised, or it was already released. Any
            // exception is swallowed, so neither Dispose nor the finalizer throws.
            if (m_ConnectionPoint != null) {
              foreach (_IMTSEvents_SinkHelper tmp_SinkHelper in m_aEventSinkHelpers)
                m_ConnectionPoint.Unadvise(tmp_SinkHelper.m_dwCookie);
              System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
            }
            } catch (Exception) {
            }
            // Called after cleanup so the finalizer does not run Dispose a second time.
            GC.SuppressFinalize(this);
        }
    }
}// BrameLio

namespace BrameLio
{
    /// <summary>
    /// Dual interface, reachable both by vtable and through IDispatch with the listed DispIds. The
    /// member order and ids must match the component's type library.
    /// </summary>
    [Guid("FCE3DA3F-110C-4781-B751-ABDC039BCF18"), ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IMTS
    {
        // Methods
        [DispId(0x1)] int PortCount { get; }
        /// <summary>
        /// CurrentPort and CurrentInput are the only writable properties; every other property is
        /// get-only.
        /// </summary>
        [DispId(0x2)] int CurrentPort { get; set; }
        [DispId(0x3)] string PortName { get; }
        /// <summary>
        /// InternalCall on a ComImport interface means there is no managed body; the call goes to
        /// the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x4)]
        void Connect();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x5)]
        void Disconnect();
        [DispId(0x6)] int InputCount { get; }
        [DispId(0x7)] int CurrentInput { get; set; }
        [DispId(0x8)] string InputName { get; }
        [DispId(0x9)] string InputUnit { get; }
        [DispId(0xA)] string InputDeviceName { get; }
        [DispId(0xB)] int InputDeviceType { get; }
        [DispId(0xC)] int InputType { get; }
        [DispId(0xD)] int InputDeviceChannel { get; }
        [DispId(0xE)] float InputAFRMultiplier { get; }
        [DispId(0xF)] float InputMinValue { get; }
        [DispId(0x10)] float InputMaxValue { get; }
        [DispId(0x11)] float InputMinVolt { get; }
        [DispId(0x12)] float InputMaxVolt { get; }
        [DispId(0x13)] int InputSample { get; }
        [DispId(0x14)] int InputFunction { get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15)]
        void StartData();
    }
}

namespace BrameLio
{
    /// <summary>
    /// Runtime-callable wrapper for the creatable class with this CLSID. Its extern members have no
    /// managed body and are forwarded to the COM object. ComSourceInterfaces names _IMTSEvents as
    /// the source interface, with the double null ending the list.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("BrameLio._IMTSEvents\0\0"), Guid("74087A4E-4AF1-4F8C-BACB-3959C212AAD2"), ComImport, TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class OBMENOClass : IMTS, OBMENO, _IMTSEvents_Event
    {
        // Methods
        [DispId(0x1)] public virtual extern int PortCount { get; }
        [DispId(0x2)] public virtual extern int CurrentPort { get; set; }
        [DispId(0x3)] public virtual extern string PortName { get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x4)]
        public virtual extern void Connect();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x5)]
        public virtual extern void Disconnect();
        [DispId(0x6)] public virtual extern int InputCount { get; }
        [DispId(0x7)] public virtual extern int CurrentInput { get; set; }
        [DispId(0x8)] public virtual extern string InputName { get; }
        [DispId(0x9)] public virtual extern string InputUnit { get; }
        [DispId(0xA)] public virtual extern string InputDeviceName { get; }
        [DispId(0xB)] public virtual extern int InputDeviceType { get; }
        [DispId(0xC)] public virtual extern int InputType { get; }
        [DispId(0xD)] public virtual extern int InputDeviceChannel { get; }
        [DispId(0xE)] public virtual extern float InputAFRMultiplier { get; }
        [DispId(0xF)] public virtual extern float InputMinValue { get; }
        [DispId(0x10)] public virtual extern float InputMaxValue { get; }
        [DispId(0x11)] public virtual extern float InputMinVolt { get; }
        [DispId(0x12)] public virtual extern float InputMaxVolt { get; }
        [DispId(0x13)] public virtual extern int InputSample { get; }
        [DispId(0x14)] public virtual extern int InputFunction { get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x15)]
        public virtual extern void StartData();
        /// <summary>
        /// The runtime handles these extern events through _IMTSEvents_Event and its event
        /// provider, which advises one sink per handler.
        /// </summary>
        public virtual extern event _IMTSEvents_ConnectionEventEventHandler ConnectionEvent;
        public virtual extern event _IMTSEvents_ConnectionErrorEventHandler ConnectionError;
        public virtual extern event _IMTSEvents_NewDataEventHandler NewData;
    }
}

namespace BrameLio
{
    /// <summary>
    /// Shares the IMTS Guid and adds the events. The CoClass attribute lets C# code write new
    /// OBMENO() to create an OBMENOClass.
    /// </summary>
    [Guid("FCE3DA3F-110C-4781-B751-ABDC039BCF18"), CoClass(typeof(OBMENOClass)), ComImport]
    public interface OBMENO : IMTS, _IMTSEvents_Event
    {
    }
}

namespace BrameLio
{
    /// <summary>
    /// ComEventInterface ties these .NET events to the _IMTSEvents source interface. It names
    /// _IMTSEvents_EventProvider as the class the runtime creates to handle add and remove.
    /// </summary>
    [ComEventInterface(typeof(_IMTSEvents), typeof(_IMTSEvents_EventProvider)), TypeLibType(TypeLibTypeFlags.FHidden), ComVisible(false)]
    public interface _IMTSEvents_Event
    {
        event _IMTSEvents_ConnectionEventEventHandler ConnectionEvent;
        event _IMTSEvents_ConnectionErrorEventHandler ConnectionError;
        event _IMTSEvents_NewDataEventHandler NewData;
    }
}

namespace BrameLio
{
    /// <summary>
    /// Dispatch-only callback interface that _IMTSEvents_SinkHelper implements. Its DispIds 1 to 3
    /// identify which method each incoming callback invokes.
    /// </summary>
    [Guid("4A8AA6AC-E180-433E-8871-A2F8D2413F03"), ComImport, TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface _IMTSEvents
    {
        // Methods
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x1)]
        void ConnectionEvent([MarshalAs(UnmanagedType.I4)] 
        int Result);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2)]
        void ConnectionError();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x3)]
        void NewData();
    }
}

namespace BrameLio
{
    /// <summary>
    /// ComVisible(false): only .NET handlers use these delegates, invoked by the sink helper.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IMTSEvents_ConnectionErrorEventHandler();
}

namespace BrameLio
{
    /// <summary>
    /// Result uses the same I4 marshalling as _IMTSEvents.ConnectionEvent, and the sink passes it
    /// through unchanged.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IMTSEvents_ConnectionEventEventHandler(
        [MarshalAs(UnmanagedType.I4)] 
        int Result);
}

namespace BrameLio
{
    /// <summary>
    /// Takes no arguments, like the NewData callback it receives from the sink.
    /// </summary>
    [ComVisible(false)]
    public delegate void _IMTSEvents_NewDataEventHandler();
}
