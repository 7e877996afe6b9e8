/*
 * Exposes an unmanaged audio-level component to .NET code and turns its outgoing OnFrame calls
 * into a managed event. A caller creates the component through the AudioLevelFilter interface,
 * calls InsertInGraph, and subscribes to OnFrame. The runtime routes each subscription to
 * _IAudioEvents_EventProvider. On first use, the provider finds the component's connection point
 * for _IAudioEvents, then registers one _IAudioEvents_SinkHelper per handler. The component calls
 * OnFrame on each registered sink, and the sink invokes its stored delegate. Removing the last
 * handler, disposing the provider or finalizing it unregisters the sinks and releases the
 * connection point.
 */
namespace AudioLevelLib {
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute ( ( global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden ) )]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute ( global::System.Runtime.InteropServices.ClassInterfaceType.None )]
    public sealed class _IAudioEvents_SinkHelper : global::AudioLevelLib._IAudioEvents {
        /// <summary>
        /// Holds the cookie returned by Advise; it stays zero until add_OnFrame fills it in and is
        /// later passed to Unadvise to detach this sink.
        /// </summary>
        public int m_dwCookie;
        public global::AudioLevelLib._IAudioEvents_OnFrameEventHandler m_OnFrameDelegate;
        /// <summary>
        /// Called by the component for each frame; it only forwards the arguments to the stored
        /// delegate, and a call arriving while no delegate is set does nothing.
        /// </summary>
        public void OnFrame (int RMSLeft, int RMSRight, int PeakLeft, int PeakRight, double tStart, double tStop) {
            if ((m_OnFrameDelegate != null)) {
                m_OnFrameDelegate(RMSLeft, RMSRight, PeakLeft, PeakRight, tStart, tStop);
                return;
            }
        }
        /// <summary>
        /// Internal, so only the event provider creates sinks.
        /// </summary>
        internal _IAudioEvents_SinkHelper () {
            m_dwCookie = 0;
            m_OnFrameDelegate = null;
        }
    }
    internal sealed partial class _IAudioEvents_EventProvider : global::AudioLevelLib._IAudioEvents_Event, global::System.IDisposable {
        /// <summary>
        /// Holds one sink per subscribed handler in subscription order; it is null until Init runs
        /// and again after the last handler is removed.
        /// </summary>
        private global::System.Collections.ArrayList m_aEventSinkHelpers;
        private global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        private global::System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        /// <summary>
        /// Looks up the connection point lazily, on the first subscription rather than in the
        /// constructor. The interface id comes from the Guid attribute on _IAudioEvents, so it
        /// always matches the event interface declared below.
        /// </summary>
        private void Init () {
            global::System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint;
            global::System.Guid eventsInterfaceId = typeof(global::AudioLevelLib._IAudioEvents).GUID;
            this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsInterfaceId, out connectionPoint);
            this.m_ConnectionPoint = connectionPoint;
            this.m_aEventSinkHelpers = new global::System.Collections.ArrayList();
        }
        /// <summary>
        /// The explicit interface event only forwards to the public add and remove methods, so both
        /// paths share the same lock and bookkeeping.
        /// </summary>
        event global::AudioLevelLib._IAudioEvents_OnFrameEventHandler global::AudioLevelLib._IAudioEvents_Event.OnFrame {
            add { this.add_OnFrame(value); }
            remove { this.remove_OnFrame(value); }
        }
        /// <summary>
        /// Locks on the provider itself, so adds, removes and UnadviseAll never interleave on the
        /// sink list.
        /// </summary>
        public void add_OnFrame (global::AudioLevelLib._IAudioEvents_OnFrameEventHandler handler) {
            global::System.Threading.Monitor.Enter(this);
            try {
                // The connection point is null before the first add and after the last remove, so
                // Init runs again here to reconnect.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                global::AudioLevelLib._IAudioEvents_SinkHelper sinkHelper = new global::AudioLevelLib._IAudioEvents_SinkHelper();
                int cookie = 0;
                // The cookie and delegate are set after Advise succeeds; if Advise throws, the
                // sink is never added to the list.
                this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnFrameDelegate = handler;
                this.m_aEventSinkHelpers.Add(sinkHelper);
            }
            finally {
                global::System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Removes only the first sink whose delegate equals the handler. A handler added twice
        /// therefore needs two removes, and a handler that was never added leaves everything
        /// unchanged.
        /// </summary>
        public void remove_OnFrame (global::AudioLevelLib._IAudioEvents_OnFrameEventHandler handler) {
            global::System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    // The count is read before RemoveAt, but the loop breaks right after removing,
                    // so the shifted indices are never visited.
                    for (int index = 0; (index < count); index = (index + 1)) {
                        global::AudioLevelLib._IAudioEvents_SinkHelper sinkHelper = ((global::AudioLevelLib._IAudioEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((sinkHelper.m_OnFrameDelegate != null) && sinkHelper.m_OnFrameDelegate.Equals(handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // A count of one means the list held only this sink and is now empty.
                            // For example, with two sinks the count is 2, so the connection point
                            // is kept; with one sink, removal releases it and nulls the list,
                            // making the next add call Init again.
                            if ((count == 1)) {
                                global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally {
                global::System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// The cast throws InvalidCastException if the container object does not support
        /// IConnectionPointContainer; no connection point is sought until the first add.
        /// </summary>
        public _IAudioEvents_EventProvider (object container) {
            this.m_ConnectionPointContainer = ((global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        /// <summary>
        /// Unadvises every sink still listed and releases the connection point. Dispose runs it
        /// at once; otherwise the finalizer does.
        /// </summary>
        private void UnadviseAll () {
            // Any exception raised by Unadvise or ReleaseComObject is caught and dropped, so a
            // finalizer run never throws.
            global::System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint != null)) {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int index = 0; (index < count); index = (index + 1)) {
                        global::AudioLevelLib._IAudioEvents_SinkHelper sinkHelper = ((global::AudioLevelLib._IAudioEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    global::System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                }
            }
            catch (global::System.Exception) {
            }
            finally {
                global::System.Threading.Monitor.Exit(this);
            }
        }
        /// <summary>
        /// Runs only if Dispose was not called, because Dispose suppresses finalization.
        /// </summary>
        ~_IAudioEvents_EventProvider () {
            this.UnadviseAll();
        }
        public void Dispose () {
            this.UnadviseAll();
            // Suppressing finalization keeps UnadviseAll from running a second time on the same
            // connection point.
            global::System.GC.SuppressFinalize(this);
        }
    }
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute ( ( global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual ) )]
    [global::System.Runtime.InteropServices.GuidAttribute ( "26DD0038-8A12-4686-9DBB-61E8C5A7DAF6" )]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface IAudioLevelInfo {
        /// <summary>
        /// Takes its argument marshaled as an IUnknown pointer; dispatch id 1 is the member number
        /// used for late-bound calls.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute ( global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall )]
        [global::System.Runtime.InteropServices.DispIdAttribute ( 1 )]
        void InsertInGraph ([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute ( global::System.Runtime.InteropServices.UnmanagedType.IUnknown )] object pGraph);
    }
    /// <summary>
    /// Shares its Guid with IAudioLevelInfo. Through the CoClass attribute, writing new
    /// AudioLevelFilter() in C# creates an AudioLevelFilterClass instance, which exposes both
    /// InsertInGraph and the OnFrame event.
    /// </summary>
    [global::System.Runtime.InteropServices.GuidAttribute ( "26DD0038-8A12-4686-9DBB-61E8C5A7DAF6" )]
    [global::System.Runtime.InteropServices.CoClassAttribute ( typeof(global::AudioLevelLib.AudioLevelFilterClass) )]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface AudioLevelFilter : global::AudioLevelLib.IAudioLevelInfo, global::AudioLevelLib._IAudioEvents_Event {
    }
    /// <summary>
    /// Names _IAudioEvents as the outgoing interface, which lets the runtime wire the OnFrame event
    /// through the provider class above.
    /// </summary>
    [global::System.Runtime.InteropServices.ComSourceInterfacesAttribute(typeof(_IAudioEvents))]
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute ( ( global::System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate ) )]
    [global::System.Runtime.InteropServices.Guid ( "B5EB07E6-B9E2-42A4-BFC7-352B5C35C9E5" )]
    [global::System.Runtime.InteropServices.ComImport()]
    public class AudioLevelFilterClass : global::AudioLevelLib.IAudioLevelInfo, global::AudioLevelLib.AudioLevelFilter, global::AudioLevelLib._IAudioEvents_Event {
        [global::System.Runtime.CompilerServices.MethodImplAttribute ( global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall )]
        [global::System.Runtime.InteropServices.DispIdAttribute ( 1 )]
        public virtual extern void InsertInGraph ([global::System.Runtime.InteropServices.InAttribute()] [global::System.Runtime.InteropServices.MarshalAsAttribute ( global::System.Runtime.InteropServices.UnmanagedType.IUnknown )] object pGraph);
        public virtual extern event global::AudioLevelLib._IAudioEvents_OnFrameEventHandler OnFrame;
    }
    /// <summary>
    /// Dispatch-only interface that the component calls back on; the sink helper implements it, and
    /// its single member matches the delegate's parameters.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute ( ( global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable ) )]
    [global::System.Runtime.InteropServices.InterfaceTypeAttribute ( global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch )]
    [global::System.Runtime.InteropServices.GuidAttribute ( "74ED337B-4543-41E9-87F9-52F6D38123C7" )]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface _IAudioEvents {
        [global::System.Runtime.CompilerServices.MethodImplAttribute ( global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall )]
        [global::System.Runtime.InteropServices.DispIdAttribute ( 1 )]
        void OnFrame (int RMSLeft, int RMSRight, int PeakLeft, int PeakRight, double tStart, double tStop);
    }
    /// <summary>
    /// Ties this managed event interface to _IAudioEvents and to the provider type, which the
    /// runtime instantiates with the component object when a handler is first attached.
    /// </summary>
    [global::System.Runtime.InteropServices.ComEventInterfaceAttribute ( typeof(global::AudioLevelLib._IAudioEvents), typeof(global::AudioLevelLib._IAudioEvents_EventProvider) )]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute ( ( global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden ) )]
    [global::System.Runtime.InteropServices.ComVisible(false)]
    public interface _IAudioEvents_Event {
        event global::AudioLevelLib._IAudioEvents_OnFrameEventHandler OnFrame;
    }
    /// <summary>
    /// The parameter list must stay identical to _IAudioEvents.OnFrame, because the sink passes its
    /// arguments straight through.
    /// </summary>
    [global::System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IAudioEvents_OnFrameEventHandler (int RMSLeft, int RMSRight, int PeakLeft, int PeakRight, double tStart, double tStop);
}
