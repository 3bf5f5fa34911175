/*
 * Parameterless delegate with no matching method on either interface shown here, hidden from COM.
 */
namespace ObdeRio
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void __SODocuments_OnRegisterDocumentCompleteEventHandler();
}
