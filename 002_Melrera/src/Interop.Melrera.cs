/*
 * Connects a COM control's FPError event to .NET delegates. The event provider looks up the
 * control's connection point on first use, and gives each added handler its own sink helper
 * registered with Advise. The sink forwards each FPError call to its handler. Removing a handler
 * unregisters the first sink whose delegate equals it, and removing the last one releases the
 * connection point, so a later add looks it up again. Adding and removing both lock on the
 * provider instance.
 */
namespace Melrera {
    
    
    /// <summary>
    /// Sink object handed to the connection point; the control calls FPError on it, and FPError
    /// passes both ref arguments on to the stored delegate.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class __MivolixFPControl_SinkHelper : __MivolixFPControl {
        
        public __MivolixFPControl_FPErrorEventHandler m_FPErrorDelegate;
        
        /// <summary>
        /// Cookie returned by Advise; remove_FPError passes it to Unadvise to disconnect this sink.
        /// </summary>
        public int m_dwCookie;
        
        public void FPError(ref short a, ref int b) {
            // add_FPError sets the delegate only after Advise, so a call arriving in between finds
            // it null and is dropped.
            if ((this.m_FPErrorDelegate != null)) {
                this.m_FPErrorDelegate(ref a, ref b);
            }
        }
        
        internal __MivolixFPControl_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_FPErrorDelegate = null;
        }
    }
    
    internal sealed partial class __MivolixFPControl_EventProvider : __MivolixFPControl_Event, System.IDisposable {
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink per added handler, in add order; it is null before Init and after the
        /// last handler is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        private void Init() {
            // Identifies the outgoing event interface to request from the container.
            System.Guid tmpGUID = new System.Guid(new byte[] { 103, 181, 124, 197, 162, 18, 131, 66, 174, 208, 80, 37, 223, 129, 84, 19 });
            m_ConnectionPointContainer.FindConnectionPoint(ref tmpGUID, out this.m_ConnectionPoint);
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        public void add_FPError(__MivolixFPControl_FPErrorEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                // The connection point is null on first use and after the last removal, so the
                // lookup and a fresh sink list happen here.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                __MivolixFPControl_SinkHelper tmpSinkHelper = new __MivolixFPControl_SinkHelper();
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpSinkHelper.m_dwCookie);
                tmpSinkHelper.m_FPErrorDelegate = value;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        public void remove_FPError(__MivolixFPControl_FPErrorEventHandler value) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tmpEventSinkCount = this.m_aEventSinkHelpers.Count;
                    // Only the first sink whose delegate equals value is removed, so a handler
                    // added twice needs two removals.
                    for (int index = 0; (index < tmpEventSinkCount); index = (index + 1)) {
                        __MivolixFPControl_SinkHelper tmpSink = ((__MivolixFPControl_SinkHelper)(this.m_aEventSinkHelpers[index]));
                        if (((tmpSink.m_FPErrorDelegate != null) 
                                    && (tmpSink.m_FPErrorDelegate.Equals(value) == true))) {
                            this.m_aEventSinkHelpers.RemoveAt(index);
                            this.m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                            // The count was read before RemoveAt, so a value of 1 means the list
                            // is now empty.
                            if ((tmpEventSinkCount <= 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        public __MivolixFPControl_EventProvider(object objectWithEvents) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(objectWithEvents));
        }
        
        public void Dispose() {
            // Runs the instance's non-public Finalize through reflection, since it cannot be
            // called directly, then suppresses the later finalizer run.
            System.Reflection.MethodInfo finalizer = this.GetType().GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic);
            finalizer.Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
namespace Melrera {
    using System.Runtime.InteropServices;
    using System;
    
    
    /// <summary>
    /// Empty dispatch interface that the sink helper implements, so the control's calls arrive at
    /// its FPError method.
    /// </summary>
    [TypeLibTypeAttribute((TypeLibTypeFlags.FControl | TypeLibTypeFlags.FHidden))]
    [GuidAttribute("478F2D3C-6EF8-11D4-A33C-9299FD109E42")]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIDispatch)]
    public interface __MivolixFPControl {
    }
    
    /// <summary>
    /// Both arguments are passed by reference, so a handler can change the values that the caller
    /// sees.
    /// </summary>
    [GuidAttribute("A713F2CB-687E-11D4-A33B-8A4ECCE63E52")]
    public delegate void __MivolixFPControl_FPErrorEventHandler(ref short a1, ref int a2);
    
    // The driver's euro settings; its callers only cast numbers to it.
    public enum enumEPS_EUROSETTINGS {
    }
}
namespace Melrera {
    using System;
    
    
    internal interface __MivolixFPControl_Event {
        
        // Adds an event sink.
        void add_FPError(__MivolixFPControl_FPErrorEventHandler value);
        
        // Removes an event sink.
        void remove_FPError(__MivolixFPControl_FPErrorEventHandler value);
    }
}
