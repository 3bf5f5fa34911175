/*
 * Receives the spell-checker COM control's event callbacks through the _IVSSpellEvents interface
 * and forwards each one to the owning AxVSSpell by calling its matching Raise method, with that
 * wrapper as sender. Callbacks that take ref parameters wrap the incoming values in an event-args
 * object, raise the event, then copy the fields back into the ref parameters, so .NET handlers can
 * answer the control.
 */
namespace AxVSSPELL8Lib {
    using System;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// With ClassInterfaceType.None no class interface is generated, so COM reaches this object
    /// only through the event interface it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public class AxVSSpellEventMulticaster : VSSPELL8Lib._IVSSpellEvents {
        
        /// <summary>
        /// Set once by the constructor and used by every callback, so a null parent makes the first
        /// incoming event throw NullReferenceException.
        /// </summary>
        private AxVSSpell parent;
        
        public AxVSSpellEventMulticaster(AxVSSpell parent) {
            this.parent = parent;
        }
        
        public virtual void BadWord(ref short problem) {
            _IVSSpellEvents_BadWordEvent e = new _IVSSpellEvents_BadWordEvent(problem);
            this.parent.RaiseOnBadWord(this.parent, e);
            // The copy back runs after all handlers return, so a handler's change to e.problem
            // reaches the control; without it the change would be lost.
            problem = e.problem;
        }
        
        public virtual void Changed() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnChanged(this.parent, e);
        }
        
        public virtual void Complete(ref short cancelled) {
            _IVSSpellEvents_CompleteEvent e = new _IVSSpellEvents_CompleteEvent(cancelled);
            this.parent.RaiseOnComplete(this.parent, e);
            cancelled = e.cancelled;
        }
        
        public virtual void OptionBtnClick() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOptionBtnClick(this.parent, e);
        }
        
        public virtual void Suggestion(ref short problem, ref short cancel) {
            _IVSSpellEvents_SuggestionEvent e = new _IVSSpellEvents_SuggestionEvent(problem, cancel);
            this.parent.RaiseOnSuggestionEvent(this.parent, e);
            // Both problem and cancel are written back, so a handler can change either one.
            problem = e.problem;
            cancel = e.cancel;
        }
        
        public virtual void HelpBtnClick() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnHelpBtnClick(this.parent, e);
        }
        
        public virtual void DialogAction(ref short action) {
            _IVSSpellEvents_DialogActionEvent e = new _IVSSpellEvents_DialogActionEvent(action);
            this.parent.RaiseOnDialogAction(this.parent, e);
            action = e.action;
        }
        
        public virtual void Checking(ref short cancel) {
            _IVSSpellEvents_CheckingEvent e = new _IVSSpellEvents_CheckingEvent(cancel);
            this.parent.RaiseOnChecking(this.parent, e);
            cancel = e.cancel;
        }
        
        public virtual void TypingError(int selStart, int selLength, ref short cancel) {
            _IVSSpellEvents_TypingErrorEvent e = new _IVSSpellEvents_TypingErrorEvent(selStart, selLength, cancel);
            this.parent.RaiseOnTypingError(this.parent, e);
            // selStart and selLength go to handlers by value; only cancel is returned to the
            // control.
            cancel = e.cancel;
        }
        
        public virtual void TypingOK(int selStart, int selLength) {
            _IVSSpellEvents_TypingOKEvent e = new _IVSSpellEvents_TypingOKEvent(selStart, selLength);
            this.parent.RaiseOnTypingOK(this.parent, e);
        }
    }
}
