/*
 * Parameterless delegate matching __FenneVoBrowser.OnClose and kept out of COM.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoBrowser_OnCloseEventHandler();
}
