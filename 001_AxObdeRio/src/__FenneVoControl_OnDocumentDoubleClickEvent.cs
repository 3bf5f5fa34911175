/*
 * Holds one cancel flag taken from the constructor, exposed as a mutable public field.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentDoubleClickEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentDoubleClickEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
