namespace ObdeRio
{
    internal sealed partial class __FenneVoBrowser_EventProvider
    {
        ~__FenneVoBrowser_EventProvider()
        {
            Cleanup();
        }

        /// <summary>
        /// Unadvises every sink still listed, releases the connection point and clears both fields,
        /// so a later add starts again through Init.
        /// </summary>
        private void Cleanup()
        {
            lock (this)
            {
                // Cleanup also runs from the finalizer, where an exception would end the process,
                // so a connection point that fails to let go is left as it is.
                try
                {
                    if (m_ConnectionPoint == null)
                    {
                        return;
                    }
                    foreach (__FenneVoBrowser_SinkHelper sinkHelper in m_aEventSinkHelpers)
                    {
                        m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = m_ConnectionPoint;
                    m_ConnectionPoint = null;
                    m_aEventSinkHelpers = null;
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(connectionPoint);
                }
                catch (System.Exception)
                {
                }
            }
        }
    }
}
