namespace AxObdeRio
{
    /// <summary>
    /// Event data for a change of the browser's status text.
    /// </summary>
    public class __FenneVoControl_OnWebBrowserStatusTextChangeEvent
    {
        public string text;

        public __FenneVoControl_OnWebBrowserStatusTextChangeEvent(string text)
        {
            this.text = text;
        }
    }
}
