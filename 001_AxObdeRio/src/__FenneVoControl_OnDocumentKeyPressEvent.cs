/*
 * Wraps one public cancel flag, initialized from the constructor argument and writable later.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentKeyPressEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentKeyPressEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
