/*
 * Hosts a spell-checking ActiveX component in Windows Forms and re-raises its COM events as .NET
 * events. AttachInterfaces casts the hosted control to IVSSpell. CreateSink then connects a
 * multicaster to the component's event interface and keeps the returned cookie. DetachSink uses
 * that cookie to disconnect. Each internal RaiseOn method fires its matching event.
 */
namespace AxVSSPELL8Lib {
    using System;
    using System.Windows.Forms;

    /// <summary>
    /// ActiveX wrapper for VSSpellClass. The multicaster it connects to the component's
    /// _IVSSpellEvents connection point raises every event below, with this control as sender.
    /// </summary>
    [AxHost.Clsid("{d171451b-94cb-4952-98e9-77d25f23f10d}")]
    public class AxVSSpell : AxHost {

        /// <summary>
        /// Stays null until AttachInterfaces succeeds. A failed cast is swallowed, which leaves it
        /// null.
        /// </summary>
        private VSSPELL8Lib.IVSSpell ocx;

        private AxVSSpellEventMulticaster eventMulticaster;

        /// <summary>
        /// If CreateSink failed, this stays null, and DetachSink's Disconnect call ends in its
        /// catch.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        public AxVSSpell() : base("d171451b-94cb-4952-98e9-77d25f23f10d") {
        }

        public event _IVSSpellEvents_BadWordEventHandler BadWord;
        public event EventHandler Changed;
        public event _IVSSpellEvents_CompleteEventHandler Complete;
        public event EventHandler OptionBtnClick;
        public event _IVSSpellEvents_SuggestionEventHandler SuggestionEvent;
        public event EventHandler HelpBtnClick;
        public event _IVSSpellEvents_DialogActionEventHandler DialogAction;
        public event _IVSSpellEvents_CheckingEventHandler Checking;
        public event _IVSSpellEvents_TypingErrorEventHandler TypingError;
        public event _IVSSpellEvents_TypingOKEventHandler TypingOK;

        /// <summary>
        /// Reads the ocx field, so it depends on AttachInterfaces having set it first.
        /// </summary>
        protected override void CreateSink() {
            try {
                this.eventMulticaster = new AxVSSpellEventMulticaster(this);
                // The multicaster is created first because the cookie connects that object to the
                // component. The event interface type selects which connection point is used.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(VSSPELL8Lib._IVSSpellEvents));
            }
            catch (Exception) {
            }
        }

        protected override void DetachSink() {
            try {
                this.cookie.Disconnect();
            }
            catch (Exception) {
            }
        }

        protected override void AttachInterfaces() {
            try {
                this.ocx = (VSSPELL8Lib.IVSSpell)this.GetOcx();
            }
            catch (Exception) {
            }
        }

        /// <summary>
        /// The null-conditional invoke reads the delegate once. An unsubscribe on another thread
        /// between the check and the call cannot cause a null invocation.
        /// </summary>
        internal void RaiseOnBadWord(object sender, _IVSSpellEvents_BadWordEvent e) {
            BadWord?.Invoke(sender, e);
        }

        internal void RaiseOnChanged(object sender, EventArgs e) {
            Changed?.Invoke(sender, e);
        }

        internal void RaiseOnComplete(object sender, _IVSSpellEvents_CompleteEvent e) {
            Complete?.Invoke(sender, e);
        }

        internal void RaiseOnOptionBtnClick(object sender, EventArgs e) {
            OptionBtnClick?.Invoke(sender, e);
        }

        internal void RaiseOnSuggestionEvent(object sender, _IVSSpellEvents_SuggestionEvent e) {
            SuggestionEvent?.Invoke(sender, e);
        }

        internal void RaiseOnHelpBtnClick(object sender, EventArgs e) {
            HelpBtnClick?.Invoke(sender, e);
        }

        internal void RaiseOnDialogAction(object sender, _IVSSpellEvents_DialogActionEvent e) {
            DialogAction?.Invoke(sender, e);
        }

        internal void RaiseOnChecking(object sender, _IVSSpellEvents_CheckingEvent e) {
            Checking?.Invoke(sender, e);
        }

        internal void RaiseOnTypingError(object sender, _IVSSpellEvents_TypingErrorEvent e) {
            TypingError?.Invoke(sender, e);
        }

        /// <summary>
        /// As in every RaiseOn method, nothing happens without subscribers, and the sender argument
        /// is passed through unchanged.
        /// </summary>
        internal void RaiseOnTypingOK(object sender, _IVSSpellEvents_TypingOKEvent e) {
            TypingOK?.Invoke(sender, e);
        }
    }
}
