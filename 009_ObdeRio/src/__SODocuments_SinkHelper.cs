/*
 * Receives __SODocuments events from COM and forwards each to the matching public delegate field.
 * A null field means the event is dropped silently. Because the fields are public and hold
 * multicast delegates, every handler combined into a field is invoked in turn.
 */
using System.Runtime.InteropServices;
namespace ObdeRio
{
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class __SODocuments_SinkHelper : __SODocuments
    {
        /// <summary>
        /// m_dwCookie is a plain int that starts at 0; no member of this class reads it.
        /// </summary>
        public int m_dwCookie;

        public __SODocuments_OnDocumentActivatedEventHandler m_OnDocumentActivatedDelegate;

        public __SODocuments_OnRegisterDocumentCompleteEventHandler m_OnRegisterDocumentCompleteDelegate;

        public __SODocuments_BeforeClearEventHandler m_BeforeClearDelegate;

        /// <summary>
        /// d is forwarded by reference, so a handler's replacement flows back to the COM caller.
        /// </summary>
        public void OnDocumentActivated(ref mshtml.DispHTMLDocument d)
        {
            if (m_OnDocumentActivatedDelegate != null)
            {
                m_OnDocumentActivatedDelegate(ref d);
            }
        }

        public void OnRegisterDocumentComplete()
        {
            if (m_OnRegisterDocumentCompleteDelegate != null)
            {
                m_OnRegisterDocumentCompleteDelegate();
            }
        }

        public void BeforeClear()
        {
            if (m_BeforeClearDelegate != null)
            {
                m_BeforeClearDelegate();
            }
        }

        /// <summary>
        /// The internal constructor limits creation to this assembly and starts with no delegates
        /// and a cookie of 0.
        /// </summary>
        internal __SODocuments_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnDocumentActivatedDelegate = null;
            m_OnRegisterDocumentCompleteDelegate = null;
            m_BeforeClearDelegate = null;
        }
    }
}
