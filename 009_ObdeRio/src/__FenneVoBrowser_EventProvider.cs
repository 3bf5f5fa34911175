/*
 * Routes events from a COM object into .NET delegates. The constructor casts the given object to
 * IConnectionPointContainer. The first add_ call, or the first one after the last handler was
 * removed, runs Init to find the event connection point and start an empty helper list. Each add_
 * creates one sink helper that holds only its handler, advises it and keeps its cookie. When the
 * COM source raises an event it calls the matching method on each advised helper, and a helper
 * forwards only if its own delegate for that event is set. Each remove_ unadvises the first
 * matching helper and releases the connection point once no helpers remain.
 */
namespace ObdeRio
{

    #region __FenneVoBrowser_SinkHelper Class

    /// <summary>
    /// FHidden hides the sink in type library browsers. ClassInterfaceType.None means COM callers
    /// see only the implemented event interface, not a class interface built automatically from
    /// these public fields and methods.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class __FenneVoBrowser_SinkHelper : ObdeRio.__FenneVoBrowser
    {
        /// <summary>
        /// Each add_ method on the provider sets exactly one of these delegate fields per helper
        /// and leaves the rest null. A helper created for OnNavigate therefore ignores every other
        /// event it receives.
        /// </summary>
        public ObdeRio.__FenneVoBrowser_OnNavigateEventHandler m_OnNavigateDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnStopEventHandler m_OnStopDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnCloseEventHandler m_OnCloseDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnRefreshEventHandler m_OnRefreshDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnBackEventHandler m_OnBackDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnForwardEventHandler m_OnForwardDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnHomeEventHandler m_OnHomeDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnCloseDocumentEventHandler m_OnCloseDocumentDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnWriteInEventHandler m_OnWriteInDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnIsBusyRequestEventHandler m_OnIsBusyRequestDelegate = null;
        public ObdeRio.__FenneVoBrowser_OnExecuteEventHandler m_OnExecuteDelegate = null;
        /// <summary>
        /// Holds the token that IConnectionPoint.Advise returned for this helper. The provider
        /// hands it back to Unadvise when the handler is removed, so it has to stay as it was set
        /// right after advising.
        /// </summary>
        public int m_dwCookie = 0;

        /// <summary>
        /// The constructor is internal, so only code in this assembly, such as the provider's add_
        /// methods, can create helpers.
        /// </summary>
        internal __FenneVoBrowser_SinkHelper()
        {
        }

        /// <summary>
        /// The COM source calls this when it raises the navigation event. The url goes to the
        /// handler unchanged, and nothing happens when this helper was registered for a different
        /// event.
        /// </summary>
        public void OnNavigate(string url)
        {
            // This null check lets one helper type serve every event, since only the single field
            // set by add_ is non-null.
            if (m_OnNavigateDelegate != null)
            {
                m_OnNavigateDelegate(url);
            }
        }

        /// <summary>
        /// Takes no arguments. Any exception thrown by the handler leaves this method uncaught.
        /// </summary>
        public void OnStop()
        {
            if (m_OnStopDelegate != null)
            {
                m_OnStopDelegate();
            }
        }

        /// <summary>
        /// A helper registered for any other event has a null close delegate and returns at once.
        /// </summary>
        public void OnClose()
        {
            if (m_OnCloseDelegate != null)
            {
                m_OnCloseDelegate();
            }
        }

        /// <summary>
        /// Forwards the refresh event with no arguments.
        /// </summary>
        public void OnRefresh()
        {
            if (m_OnRefreshDelegate != null)
            {
                m_OnRefreshDelegate();
            }
        }

        /// <summary>
        /// Forwards the back event only when this helper carries a back handler.
        /// </summary>
        public void OnBack()
        {
            if (m_OnBackDelegate != null)
            {
                m_OnBackDelegate();
            }
        }

        /// <summary>
        /// Forwards the forward event only when this helper carries a forward handler.
        /// </summary>
        public void OnForward()
        {
            if (m_OnForwardDelegate != null)
            {
                m_OnForwardDelegate();
            }
        }

        /// <summary>
        /// Forwards the home event with no arguments.
        /// </summary>
        public void OnHome()
        {
            if (m_OnHomeDelegate != null)
            {
                m_OnHomeDelegate();
            }
        }

        /// <summary>
        /// Forwards the close-document event only when this helper was created by
        /// add_OnCloseDocument.
        /// </summary>
        public void OnCloseDocument()
        {
            if (m_OnCloseDocumentDelegate != null)
            {
                m_OnCloseDocumentDelegate();
            }
        }

        /// <summary>
        /// Passes the html string to the handler exactly as the source supplied it.
        /// </summary>
        public void OnWriteIn(string html)
        {
            if (m_OnWriteInDelegate != null)
            {
                m_OnWriteInDelegate(html);
            }
        }

        /// <summary>
        /// fIsBusy is passed by ref so a handler can set it and the new value goes back to the COM
        /// caller. If this helper has no such handler, the value stays as the caller supplied it.
        /// </summary>
        public void OnIsBusyRequest(ref bool fIsBusy)
        {
            if (m_OnIsBusyRequestDelegate != null)
            {
                m_OnIsBusyRequestDelegate(ref fIsBusy);
            }
        }

        /// <summary>
        /// Passes the SHDocVw command id and execution option to the handler unchanged.
        /// </summary>
        public void OnExecute(SHDocVw.OLECMDID nCmdID, SHDocVw.OLECMDEXECOPT nCmdExecOpt)
        {
            if (m_OnExecuteDelegate != null)
            {
                m_OnExecuteDelegate(nCmdID, nCmdExecOpt);
            }
        }
    }

    #endregion

    #region __FenneVoBrowser_EventProvider Class

    internal sealed partial class __FenneVoBrowser_EventProvider : ObdeRio.__FenneVoBrowser_Event, System.IDisposable
    {
        /// <summary>
        /// The constructor sets this once. Init uses it to look up the connection point again each
        /// time the provider starts over after its last handler was removed.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Holds every sink helper that is currently advised, across all event types. It is null
        /// before the first add_ and again after the last helper is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// A null value means the provider is not initialized. Each add_ checks it to decide
        /// whether to call Init, and the remove_ that takes out the last helper releases it and
        /// sets it back to null.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Finds the connection point for the event interface and starts an empty helper list. Only
        /// add_ methods call it, under the lock, and only when m_ConnectionPoint is null.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            // The identifier of the outgoing event interface, written as raw bytes.
            // FindConnectionPoint matches it against the connection points the container exposes.
            System.Guid guid = new System.Guid(new byte[] {
                0x93, 0x2F, 0x18, 0x3C, 0x47, 0x13, 0x6E, 0x41, 0xB9, 0x9D, 0x9D, 0x4D, 0xC, 0xA0, 0xB3, 0x3E
            });
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out pCP);
            // The list is created after the connection point is stored, so every later add_ finds
            // both fields ready.
            m_ConnectionPoint = pCP;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Subscribes one navigation handler by advising a new helper that carries only this
        /// delegate. Adding the same handler twice advises two helpers, and the source then calls
        /// it twice for each event.
        /// </summary>
        public void add_OnNavigate(ObdeRio.__FenneVoBrowser_OnNavigateEventHandler handler)
        {

            // Locks on the provider itself, so add_ and remove_ calls on the same provider cannot
            // interleave initialization, advising and list changes.
            lock (this)
            {
                // On the very first subscription, or the first one after the last handler was
                // removed, Init runs to get a connection point and a fresh list.
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                // Registers the helper with the COM source, which can call it from then on. The
                // cookie identifies this registration for a later Unadvise.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                // Only this one delegate field is set, so the helper ignores every event except
                // navigation.
                sinkHelper.m_OnNavigateDelegate = handler;
                // Keeping the helper in the list is what lets remove_OnNavigate find it and its
                // cookie later.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Scans the helpers in order and removes only the first whose navigation delegate equals
        /// handler. Passing a handler that was never added, or calling before any add_, changes
        /// nothing.
        /// </summary>
        public void remove_OnNavigate(ObdeRio.__FenneVoBrowser_OnNavigateEventHandler handler)
        {

            // Uses the same lock as the add_ methods, so removal cannot run during an Advise or an
            // Init.
            lock (this)
            {
                // The list is null before the first add_ and after the last remove_, and then
                // there is nothing to remove.
                if (m_aEventSinkHelpers != null)
                {
                    // count is the list length before any removal. The loop breaks right after
                    // removing, so it never indexes past the shortened list.
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        // Delegate Equals compares the target object and the method, so a
                        // separately created delegate for the same method on the same instance
                        // still matches. Helpers for other events have this field null and are
                        // skipped.
                        if (sinkHelper.m_OnNavigateDelegate != null && sinkHelper.m_OnNavigateDelegate.Equals(handler))
                        {
                            // The helper leaves the list first and is then unadvised with the
                            // cookie stored when it was added.
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // Other helpers of any event type are still advised, so the connection
                            // point stays in use. For example, with three helpers count is 3, and
                            // removing one leaves two still connected.
                            if (count > 1)
                            {
                                break;
                            }
                            // The removed helper was the only one. For example, with count 1 the
                            // list is now empty, so the connection point is released and both
                            // fields go back to null, which sends the next add_ through Init
                            // again.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a stop handler the same way add_OnNavigate does, with one new advised helper
        /// per call, even for a handler that is already subscribed.
        /// </summary>
        public void add_OnStop(ObdeRio.__FenneVoBrowser_OnStopEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                // Every helper advised on the shared connection point, whatever its event,
                // receives every event the source raises, and its null fields filter out the rest.
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnStopDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes at most one stop helper per call, so a handler added twice takes two calls to
        /// remove completely.
        /// </summary>
        public void remove_OnStop(ObdeRio.__FenneVoBrowser_OnStopEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        // Matches on the stop field only. A helper holding the same delegate under
                        // another event is left alone.
                        if (sinkHelper.m_OnStopDelegate != null && sinkHelper.m_OnStopDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            // This runs only when the removed stop helper was the last helper of
                            // any kind.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a close handler with its own helper and cookie, initializing the provider
        /// first if needed.
        /// </summary>
        public void add_OnClose(ObdeRio.__FenneVoBrowser_OnCloseEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnCloseDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first helper whose close delegate equals handler and unadvises it.
        /// </summary>
        public void remove_OnClose(ObdeRio.__FenneVoBrowser_OnCloseEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnCloseDelegate != null && sinkHelper.m_OnCloseDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                // Leaving the loop here keeps the connection point and list for
                                // the helpers that remain.
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a refresh handler, sharing the single connection point with every other
        /// subscribed handler.
        /// </summary>
        public void add_OnRefresh(ObdeRio.__FenneVoBrowser_OnRefreshEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnRefreshDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first matching refresh helper. Unmatched handlers and a null list are
        /// ignored silently.
        /// </summary>
        public void remove_OnRefresh(ObdeRio.__FenneVoBrowser_OnRefreshEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnRefreshDelegate != null && sinkHelper.m_OnRefreshDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            // The last helper is gone, so the release follows Unadvise and the
                            // next subscription finds the connection point again.
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a back handler through a dedicated helper that is advised on the shared
        /// connection point.
        /// </summary>
        public void add_OnBack(ObdeRio.__FenneVoBrowser_OnBackEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnBackDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first helper whose back delegate equals handler.
        /// </summary>
        public void remove_OnBack(ObdeRio.__FenneVoBrowser_OnBackEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        // A null handler never matches, because the field must be non-null before
                        // Equals is called.
                        if (sinkHelper.m_OnBackDelegate != null && sinkHelper.m_OnBackDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a forward handler. The cookie is stored on the helper before it joins the
        /// list.
        /// </summary>
        public void add_OnForward(ObdeRio.__FenneVoBrowser_OnForwardEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnForwardDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes one matching forward helper and frees the connection point if it was the last
        /// helper.
        /// </summary>
        public void remove_OnForward(ObdeRio.__FenneVoBrowser_OnForwardEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnForwardDelegate != null && sinkHelper.m_OnForwardDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a home handler with one new advised helper.
        /// </summary>
        public void add_OnHome(ObdeRio.__FenneVoBrowser_OnHomeEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnHomeDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first helper whose home delegate equals handler. Later duplicates stay
        /// subscribed.
        /// </summary>
        public void remove_OnHome(ObdeRio.__FenneVoBrowser_OnHomeEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnHomeDelegate != null && sinkHelper.m_OnHomeDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a close-document handler with its own helper, initializing lazily under the
        /// lock.
        /// </summary>
        public void add_OnCloseDocument(ObdeRio.__FenneVoBrowser_OnCloseDocumentEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnCloseDocumentDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first matching close-document helper and unadvises it by its cookie.
        /// </summary>
        public void remove_OnCloseDocument(ObdeRio.__FenneVoBrowser_OnCloseDocumentEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnCloseDocumentDelegate != null && sinkHelper.m_OnCloseDocumentDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a handler for html write-in events. The helper forwards the string unchanged.
        /// </summary>
        public void add_OnWriteIn(ObdeRio.__FenneVoBrowser_OnWriteInEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnWriteInDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first helper whose write-in delegate equals handler.
        /// </summary>
        public void remove_OnWriteIn(ObdeRio.__FenneVoBrowser_OnWriteInEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnWriteInDelegate != null && sinkHelper.m_OnWriteInDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a busy-query handler. Once advised, its helper can change the ref flag the
        /// source passes in.
        /// </summary>
        public void add_OnIsBusyRequest(ObdeRio.__FenneVoBrowser_OnIsBusyRequestEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnIsBusyRequestDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes one matching busy-query helper. Other handlers that may set the flag stay
        /// subscribed.
        /// </summary>
        public void remove_OnIsBusyRequest(ObdeRio.__FenneVoBrowser_OnIsBusyRequestEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnIsBusyRequestDelegate != null && sinkHelper.m_OnIsBusyRequestDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Subscribes a command handler that receives SHDocVw command ids and execution options.
        /// </summary>
        public void add_OnExecute(ObdeRio.__FenneVoBrowser_OnExecuteEventHandler handler)
        {

            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = new ObdeRio.__FenneVoBrowser_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out cookie);
                sinkHelper.m_dwCookie = cookie;
                sinkHelper.m_OnExecuteDelegate = handler;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Removes the first matching command helper. When it was the last helper of any event, the
        /// provider returns to its uninitialized state.
        /// </summary>
        public void remove_OnExecute(ObdeRio.__FenneVoBrowser_OnExecuteEventHandler handler)
        {

            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    int index = 0;
                    while (index < count)
                    {
                        ObdeRio.__FenneVoBrowser_SinkHelper sinkHelper = (ObdeRio.__FenneVoBrowser_SinkHelper)m_aEventSinkHelpers[index];
                        if (sinkHelper.m_OnExecuteDelegate != null && sinkHelper.m_OnExecuteDelegate.Equals(handler))
                        {
                            m_aEventSinkHelpers.RemoveAt(index);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count > 1)
                            {
                                break;
                            }
                            System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                            m_ConnectionPoint = null;
                            m_aEventSinkHelpers = null;
                            break;
                        }
                        index = index + 1;
                    }
                }
            }
        }

        /// <summary>
        /// Casting a COM object to IConnectionPointContainer queries it for that interface, and an
        /// object that lacks it makes the cast throw InvalidCastException. No connection point is
        /// looked up until the first add_.
        /// </summary>
        public __FenneVoBrowser_EventProvider(object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// Runs Cleanup and then suppresses finalization. Because SuppressFinalize comes second,
        /// finalization is skipped only after Cleanup returns without throwing.
        /// </summary>
        public void Dispose()
        {
            Cleanup();
            System.GC.SuppressFinalize(this);
        }
    }

    #endregion
}
