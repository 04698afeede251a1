namespace ACAMNESTLib
{
    using System;
    using System.Runtime.InteropServices;

    internal sealed partial class INestEventsEvents_EventProvider
    {
        /// <summary>
        /// The teardown Dispose runs: every sink still connected is unadvised with its own cookie,
        /// and the connection point is released. Both fields are cleared afterwards, so a second
        /// Dispose finds nothing to do and a later add connects again through Init. A source that
        /// has already gone away makes Unadvise throw; that is ignored, since the connection is
        /// dropped either way. This is a plain method, not a finalizer: the garbage collector does
        /// not call it, only Dispose does.
        /// </summary>
        private void Finalize()
        {
            lock (this)
            {
                try
                {
                    if (m_ConnectionPoint != null)
                    {
                        int cnt = m_aEventSinkHelpers.Count;
                        for (int index = 0; index < cnt; index++)
                        {
                            INestEventsEvents_SinkHelper pSink = ((INestEventsEvents_SinkHelper)m_aEventSinkHelpers[index]);
                            m_ConnectionPoint.Unadvise(pSink.m_dwCookie);
                        }
                        Marshal.ReleaseComObject((object)m_ConnectionPoint);
                    }
                }
                catch (Exception)
                {
                }
                finally
                {
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                }
            }
        }
    }
}
