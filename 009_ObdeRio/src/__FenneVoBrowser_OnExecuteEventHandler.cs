/*
 * Delegate taking the same OLECMDID and OLECMDEXECOPT pair as __FenneVoBrowser.OnExecute, hidden
 * from COM.
 */
namespace ObdeRio
{
    using SHDocVw;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoBrowser_OnExecuteEventHandler([In] OLECMDID cmdID, [In] OLECMDEXECOPT cmdexecopt);
}
