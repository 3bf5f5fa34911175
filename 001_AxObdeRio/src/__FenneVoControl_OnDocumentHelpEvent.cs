/*
 * Keeps a single cancel flag, set in the constructor and open to reassignment afterwards.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnDocumentHelpEvent
    {
        public bool cancel;

        public __FenneVoControl_OnDocumentHelpEvent(bool cancel)
        {
            this.cancel = cancel;
        }
    }
}
