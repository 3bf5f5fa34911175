/*
 * Delegate type for handlers that take no arguments and return nothing.
 */
using System.Runtime.InteropServices;

namespace ObdeRio
{
    /// <summary>
    /// Keeps this delegate type hidden from COM clients.
    /// </summary>
    [ComVisible(false)]
    public delegate void __SODocuments_BeforeClearEventHandler();
}
