namespace ACAMNESTLib {
    using System;
    using System.Runtime.InteropServices;
    
    
    internal sealed partial class INestingExtensionEvents_EventProvider {
        
        /// <summary>
        /// The teardown Dispose runs: every sink still connected is unadvised with its own cookie,
        /// and the connection point is released. Both fields are cleared afterwards, so a second
        /// Dispose finds nothing to do and a later add_ connects again through Init. A source that
        /// has already gone away makes Unadvise throw; that is ignored, since the connection is
        /// dropped either way. This is a plain method, not a finalizer: the garbage collector does
        /// not call it, only Dispose does.
        /// </summary>
        private void Finalize() {
            int index;
            int count;
            INestingExtensionEvents_SinkHelper sinkHelper;
            bool entered = false;
            try {
                System.Threading.Monitor.Enter(this, ref entered);
                if ((m_ConnectionPoint != null)) {
                    count = m_aEventSinkHelpers.Count;
                    for (index = 0; (index < count); index = (index + 1)) {
                        sinkHelper = ((INestingExtensionEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    Marshal.ReleaseComObject(m_ConnectionPoint);
                }
            }
            catch (Exception) {
            }
            finally {
                m_ConnectionPoint = null;
                m_aEventSinkHelpers = null;
                if ((entered == true)) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
    }
}
