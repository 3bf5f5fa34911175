/*
 * Stores one cancel flag from its constructor in a public, mutable field.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentRowExitEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentRowExitEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
