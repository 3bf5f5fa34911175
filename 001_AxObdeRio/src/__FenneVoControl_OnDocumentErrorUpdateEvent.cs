/*
 * Carries one cancel flag from the constructor as a public field any handler may change.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentErrorUpdateEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentErrorUpdateEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
