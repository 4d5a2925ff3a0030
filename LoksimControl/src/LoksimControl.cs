/*
 * Declares the managed COM interop view of an automation server: a dual interface with six
 * dispatch methods, a creatable class that exposes the same methods under the same dispatch ids,
 * and an event interface served through a connection-point provider. Callers work with
 * LoksimAutoServer, whose CoClass attribute lets it be instantiated as LoksimAutoServerClass, and
 * every call is forwarded to the COM object by dispatch id. The event provider treats the server
 * object as an IConnectionPointContainer, finds the connection point keyed by the event interface
 * GUID, keeps sink helpers that carry advise cookies, and on Dispose unadvises each one and
 * releases the point. Warning 1591 is turned off because these public members carry no XML doc
 * comments.
 */
#pragma warning disable 1591

namespace LoksimControl
{
    /// <summary>
    /// FDual plus FDispatchable makes the interface callable both through its vtable and through
    /// IDispatch, so member order and dispatch ids both have to match the server's interface. Its
    /// GUID is the same as LoksimAutoServer's, so the two managed interfaces name one COM
    /// interface.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDual | global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [global::System.Runtime.InteropServices.Guid("35F2D309-C825-4FAD-BEE7-CA6F5E51101A")]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface ILoksimAutoServer
    {
        /// <summary>
        /// Dispatch ids 1 to 6 pick the server method on late-bound calls; renumbering one here or
        /// in LoksimAutoServerClass sends the call to a different method.
        /// </summary>
        [global::System.Runtime.InteropServices.DispId(1)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool LoksimIsRunning();
        
        [global::System.Runtime.InteropServices.DispId(2)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void StartWaitForCommands([global::System.Runtime.InteropServices.In()] int TimeOut);
        
        [global::System.Runtime.InteropServices.DispId(3)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void StopWaitForCommands();
        
        [global::System.Runtime.InteropServices.DispId(4)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool SimulationIsRunning();
        
        [global::System.Runtime.InteropServices.DispId(5)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        string GetSimData([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string ParamStr);
        
        [global::System.Runtime.InteropServices.DispId(6)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void SendKey([global::System.Runtime.InteropServices.In()] int KeyIndex);
    }

    /// <summary>
    /// ComSourceInterfaces takes a null-separated list of interface names ending in a double null,
    /// here naming only the event interface. ClassInterfaceType.None stops an automatic class
    /// interface from being generated, so callers reach the class only through the interfaces it
    /// implements.
    /// </summary>
    [global::System.Runtime.InteropServices.Guid("64CF4CD3-FA44-4606-B7FD-279BB59C51CA")]
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    [global::System.Runtime.InteropServices.ComSourceInterfaces("LoksimControl.ILoksimAutoServerEvents\0\0")]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [global::System.Runtime.InteropServices.ComImport()]
    public class LoksimAutoServerClass : ILoksimAutoServer, LoksimAutoServer, ILoksimAutoServerEvents_Event
    {
        [global::System.Runtime.InteropServices.DispId(1)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool LoksimIsRunning();
        
        [global::System.Runtime.InteropServices.DispId(2)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void StartWaitForCommands([global::System.Runtime.InteropServices.In()] int TimeOut);
        
        [global::System.Runtime.InteropServices.DispId(3)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void StopWaitForCommands();
        
        [global::System.Runtime.InteropServices.DispId(4)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern bool SimulationIsRunning();
        
        [global::System.Runtime.InteropServices.DispId(5)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)]
        public virtual extern string GetSimData([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string ParamStr);
        
        [global::System.Runtime.InteropServices.DispId(6)]
        [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        public virtual extern void SendKey([global::System.Runtime.InteropServices.In()] int KeyIndex);
    }

    /// <summary>
    /// Hidden from the type library; one instance stands for one advised sink on the connection
    /// point.
    /// </summary>
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class ILoksimAutoServerEvents_SinkHelper : ILoksimAutoServerEvents
    {
        /// <summary>
        /// Advise cookie for this sink; Finalize passes it to Unadvise. It stays 0 until a cookie
        /// is assigned.
        /// </summary>
        public int m_dwCookie;

        internal ILoksimAutoServerEvents_SinkHelper()
        {
            m_dwCookie = 0;
        }
    }

    internal sealed partial class ILoksimAutoServerEvents_EventProvider : ILoksimAutoServerEvents_Event, global::System.IDisposable
    {
        /// <summary>
        /// Finalize does nothing while m_ConnectionPoint is null, so until Init has run there is
        /// nothing to unadvise or release.
        /// </summary>
        private void Init()
        {
            // Connection point identifier: the event interface's GUID; FindConnectionPoint looks up
            // the container's outgoing event source by this value.
            global::System.Guid eventsGuid = typeof(ILoksimAutoServerEvents).GUID;
            // Looks up the event source on the server by the event interface GUID, which is
            // declared on ILoksimAutoServerEvents.
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsGuid, out m_ConnectionPoint);
            m_aEventSinkHelpers = new global::System.Collections.ArrayList();
        }

        private global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds ILoksimAutoServerEvents_SinkHelper instances; Finalize casts each entry to that
        /// type.
        /// </summary>
        private global::System.Collections.ArrayList m_aEventSinkHelpers;
        private global::System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        public ILoksimAutoServerEvents_EventProvider(object container)
        {
            // Casting a COM object to an interface queries it for that interface, so a container
            // without connection points throws InvalidCastException here.
            m_ConnectionPointContainer = (global::System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) container;
        }

        public void Dispose()
        {
            // Runs the cleanup in Finalize right away, then suppresses finalization because the
            // connection point has already been released.
            Finalize();
            global::System.GC.SuppressFinalize(this);
        }
    }

    [global::System.Runtime.InteropServices.Guid("35F2D309-C825-4FAD-BEE7-CA6F5E51101A")]
    [global::System.Runtime.InteropServices.CoClass(typeof(LoksimAutoServerClass))]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface LoksimAutoServer : ILoksimAutoServer, ILoksimAutoServerEvents_Event
    {
    }

    /// <summary>
    /// Bound only through IDispatch, and its GUID is the key Init passes to FindConnectionPoint.
    /// </summary>
    [global::System.Runtime.InteropServices.InterfaceType(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [global::System.Runtime.InteropServices.Guid("EC0B0BD3-A000-41B0-A325-C84F27EA5E54")]
    [global::System.Runtime.InteropServices.ComImport()]
    public interface ILoksimAutoServerEvents
    {
    }

    /// <summary>
    /// Ties the event interface to the provider type that carries out advise and unadvise for it.
    /// </summary>
    [global::System.Runtime.InteropServices.ComEventInterface(typeof(ILoksimAutoServerEvents), typeof(ILoksimAutoServerEvents_EventProvider))]
    [global::System.Runtime.InteropServices.TypeLibType(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [global::System.Runtime.InteropServices.ComVisible(false)]
    public interface ILoksimAutoServerEvents_Event
    {
    }

    internal sealed partial class ILoksimAutoServerEvents_EventProvider
    {
        public void Finalize()
        {
            // Unadvises every sink helper by its cookie, then releases the connection point.
            if (m_ConnectionPoint == null)
                return;
            // Each stored cookie is unadvised before the connection point is released, since
            // Unadvise needs a live point.
            foreach (ILoksimAutoServerEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
                m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
            // Decrements the runtime wrapper's reference count on the connection point.
            global::System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
            // Clearing both fields makes any later call return at the null check, so calling
            // Dispose twice does nothing more.
            m_ConnectionPoint = null;
            m_aEventSinkHelpers = null;
        }
    }
}
