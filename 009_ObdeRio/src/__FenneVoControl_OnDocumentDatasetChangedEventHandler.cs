/*
 * Parameterless delegate shaped like __FenneVoControl.OnDocumentDatasetChanged and kept out of
 * COM.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __FenneVoControl_OnDocumentDatasetChangedEventHandler();
}
