namespace AxObdeRio
{
    /// <summary>
    /// Delegate signature receiving the sender and a status-text-change event object, returning
    /// void.
    /// </summary>
    public delegate void __FenneVoControl_OnWebBrowserStatusTextChangeEventHandler(object sender, __FenneVoControl_OnWebBrowserStatusTextChangeEvent e);
}
