/*
 * Holds a single cancel flag from the constructor; the field stays public and mutable after
 * construction.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentBeforeDeactivateEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentBeforeDeactivateEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
