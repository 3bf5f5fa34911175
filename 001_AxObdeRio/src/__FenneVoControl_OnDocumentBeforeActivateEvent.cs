/*
 * Wraps one cancel flag, set by the constructor and left publicly writable so a handler can change
 * it.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentBeforeActivateEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentBeforeActivateEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
