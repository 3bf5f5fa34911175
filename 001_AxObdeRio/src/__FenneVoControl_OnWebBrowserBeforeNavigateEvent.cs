/*
 * Pairs a URL string with a cancel flag, both copied by the constructor into public fields that
 * handlers can rewrite.
 */
namespace AxObdeRio
{
    public class __FenneVoControl_OnWebBrowserBeforeNavigateEvent
    {
        public string uRL;
        public bool cancel;

        public __FenneVoControl_OnWebBrowserBeforeNavigateEvent(string uRL, bool cancel)
        {
            this.uRL = uRL;
            this.cancel = cancel;
        }
    }
}
