/*
 * Runs when the garbage collector finalizes an event provider, on the finalizer thread. Each sink
 * helper in the list holds the cookie it was advised with.
 */
namespace Melrera {
    
    internal sealed partial class __MivolixFPControl_EventProvider {
        
        // Unadvises every sink still advised and releases the connection point. Being a
        // finalizer, it lets no exception escape.
        ~__MivolixFPControl_EventProvider() {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint != null)) {
                    foreach (__MivolixFPControl_SinkHelper tmpSink in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(tmpSink.m_dwCookie);
                    }
                    System.Runtime.InteropServices.ComTypes.IConnectionPoint tmpConnectionPoint = this.m_ConnectionPoint;
                    // Both fields are cleared before ReleaseComObject, so even if the release
                    // throws and is swallowed, the provider reads as released.
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(tmpConnectionPoint);
                }
            }
            catch (System.Exception) {
            }
            finally {
                // Exit sits in finally, so the monitor is let go even after a swallowed exception.
                System.Threading.Monitor.Exit(this);
            }
        }
    }
}
