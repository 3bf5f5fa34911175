/*
 * Exposes a COM spell-checking component to .NET code. IVSSpell declares the component's dispatch
 * methods, and VSSpellClass binds those same methods to the COM object. Calls flow from managed
 * code through VSSpellClass into that object. Events flow the other way: the object calls the
 * methods of _IVSSpellEvents_SinkHelper, which hand each event to whichever delegate is set for
 * it. The enums give named numbers for dialog language, common-word cache, typing-error action and
 * underline style.
 */
namespace VSSPELL8Lib {
    using System.Runtime.InteropServices;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices.ComTypes;
    /// <summary>
    /// Implements the event interface so the COM side can call into managed code. Each method
    /// forwards its arguments to the matching delegate field and does nothing when that field is
    /// null. The constructor is internal, so only code in this assembly can create a sink.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IVSSpellEvents_SinkHelper : _IVSSpellEvents {
        /// <summary>
        /// Each delegate field is public and starts null. Assigning one turns on forwarding for
        /// that event; to reach several handlers, store a multicast delegate.
        /// </summary>
        public _IVSSpellEvents_BadWordEventHandler m_BadWordDelegate;
        public _IVSSpellEvents_ChangedEventHandler m_ChangedDelegate;
        public _IVSSpellEvents_CompleteEventHandler m_CompleteDelegate;
        public _IVSSpellEvents_OptionBtnClickEventHandler m_OptionBtnClickDelegate;
        public _IVSSpellEvents_SuggestionEventHandler m_SuggestionDelegate;
        public _IVSSpellEvents_HelpBtnClickEventHandler m_HelpBtnClickDelegate;
        public _IVSSpellEvents_DialogActionEventHandler m_DialogActionDelegate;
        public _IVSSpellEvents_CheckingEventHandler m_CheckingDelegate;
        public _IVSSpellEvents_TypingErrorEventHandler m_TypingErrorDelegate;
        public _IVSSpellEvents_TypingOKEventHandler m_TypingOKDelegate;
        /// <summary>
        /// Set to 0 by the constructor; nothing in this type reads or changes it afterward.
        /// </summary>
        public int m_dwCookie;
        /// <summary>
        /// Problem is passed by reference, so a value the handler writes back reaches the COM
        /// caller. With no handler set, it returns unchanged.
        /// </summary>
        public void BadWord(ref short Problem) {
            if (m_BadWordDelegate != null) {
                m_BadWordDelegate(ref Problem);
            }
        }
        public void Changed() {
            if (m_ChangedDelegate != null) {
                m_ChangedDelegate();
            }
        }
        public void Complete(ref short Cancelled) {
            if (m_CompleteDelegate != null) {
                m_CompleteDelegate(ref Cancelled);
            }
        }
        public void OptionBtnClick() {
            if (m_OptionBtnClickDelegate != null) {
                m_OptionBtnClickDelegate();
            }
        }
        /// <summary>
        /// Both arguments go by reference. For example, a handler that sets Cancel to 1 hands 1
        /// back to the caller; what that value means is decided on the COM side.
        /// </summary>
        public void Suggestion(ref short Problem, ref short Cancel) {
            if (m_SuggestionDelegate != null) {
                m_SuggestionDelegate(ref Problem, ref Cancel);
            }
        }
        public void HelpBtnClick() {
            if (m_HelpBtnClickDelegate != null) {
                m_HelpBtnClickDelegate();
            }
        }
        public void DialogAction(ref short Action) {
            if (m_DialogActionDelegate != null) {
                m_DialogActionDelegate(ref Action);
            }
        }
        public void Checking(ref short Cancel) {
            if (m_CheckingDelegate != null) {
                m_CheckingDelegate(ref Cancel);
            }
        }
        /// <summary>
        /// Only Cancel is by reference. The handler can read SelStart and SelLength but cannot change
        /// them for the caller.
        /// </summary>
        public void TypingError(int SelStart, int SelLength, ref short Cancel) {
            if (m_TypingErrorDelegate != null) {
                m_TypingErrorDelegate(SelStart, SelLength, ref Cancel);
            }
        }
        /// <summary>
        /// Unlike TypingError, nothing here is by reference, so the handler can only observe the
        /// selection range.
        /// </summary>
        public void TypingOK(int SelStart, int SelLength) {
            if (m_TypingOKDelegate != null) {
                m_TypingOKDelegate(SelStart, SelLength);
            }
        }
        /// <summary>
        /// Clears the cookie and every delegate field explicitly. These are the same values the
        /// runtime would give the fields by default.
        /// </summary>
        internal _IVSSpellEvents_SinkHelper() {
            m_dwCookie = 0;
            m_BadWordDelegate = null;
            m_ChangedDelegate = null;
            m_CompleteDelegate = null;
            m_OptionBtnClickDelegate = null;
            m_SuggestionDelegate = null;
            m_HelpBtnClickDelegate = null;
            m_DialogActionDelegate = null;
            m_CheckingDelegate = null;
            m_TypingErrorDelegate = null;
            m_TypingOKDelegate = null;
        }
    }
    /// <summary>
    /// Every value is explicit, so each constant keeps its number even if the declarations are
    /// reordered.
    /// </summary>
    public enum BadWordDialogConstants {
        vsspellNoDialog = 0,
        vsspellEnglishDialog = 1,
        vsspellSpanishDialog = 2,
        vsspellGermanDialog = 3,
        vsspellFrenchDialog = 4,
    }
    public enum CommonWordCacheConstants {
        vsspellNoCommonCache = 0,
        vsspellEnglishCommonCache = 1,
        vsspellSpanishCommonCache = 2,
    }
    /// <summary>
    /// A dual interface: each member carries a DispId, so it can be reached through IDispatch by
    /// that number as well as through the vtable. Declaration order sets the vtable layout, so
    /// reordering or inserting members would misroute calls.
    /// </summary>
    [ComImport()]
    [Guid("3BBD30C1-E467-4EC9-9DC4-8A8D22E85FE0")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface IVSSpell {
        /// <summary>
        /// -552 and -512 are the standard OLE dispatch ids for an About box and a Font property.
        /// </summary>
        [DispId(-552)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void About();
        /// <summary>
        /// The let_ prefix marks a by-value property put. The font arrives as an IFontDisp
        /// interface pointer.
        /// </summary>
        [DispId(-512)]
        void let_DialogFont([In()][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp pVal);
        /// <summary>
        /// Indexed getter: returns the string at Index, marshalled from a BSTR into a .NET string.
        /// </summary>
        [DispId(49)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_IgnoreAll(int Index);
        [DispId(50)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ChangeAll(int Index);
        [DispId(51)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ChangeAllTo(int Index);
        [DispId(53)]
        void Clear();
        [DispId(54)]
        void CheckText();
        /// <summary>
        /// hWnd is passed as a plain int window handle.
        /// </summary>
        [DispId(55)]
        void CheckWindow(int hWnd);
        [DispId(56)]
        void CheckTyping(int hWnd);
        [DispId(60)]
        void AddIgnoreAll([MarshalAs(UnmanagedType.BStr)] string Word);
        [DispId(61)]
        void AddChangeAll([MarshalAs(UnmanagedType.BStr)] string Word, [MarshalAs(UnmanagedType.BStr)] string ChangeTo);
    }
    /// <summary>
    /// vsspellBeepAndUnderline is 3, which is the sum of vsspellBeep (1) and vsspellUnderline (2).
    /// </summary>
    public enum TypingErrorActionConstants {
        vsspellNoAction = 0,
        vsspellBeep = 1,
        vsspellUnderline = 2,
        vsspellBeepAndUnderline = 3,
    }
    public enum UnderlineStyleConstants {
        vsspellULNone = 0,
        vsspellULInvert = 1,
        vsspellULSingle = 2,
        vsspellULDouble = 3,
        vsspellULWiggly = 4,
    }
    /// <summary>
    /// ComImport together with the Guid makes new VSSpellClass() create the COM object registered
    /// under that CLSID. ComSourceInterfaces names _IVSSpellEvents as its event interface, and the
    /// double null ends that list.
    /// </summary>
    [ComImport()]
    [Guid("D171451B-94CB-4952-98E9-77D25F23F10D")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComSourceInterfaces("VSSPELL8Lib._IVSSpellEvents\0\0")]
    public class VSSpellClass : IVSSpell, VSSpell, _IVSSpellEvents_Event {
        /// <summary>
        /// Each extern InternalCall method has no managed body. The runtime routes the call to the
        /// COM object through the interface member with the same DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(-552)]
        public virtual extern void About();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(-512)]
        public virtual extern void let_DialogFont([In()][MarshalAs(UnmanagedType.Interface)][ComAliasName("stdole.IFontDisp")] stdole.IFontDisp pVal);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(49)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_IgnoreAll(int Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(50)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ChangeAll(int Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(51)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ChangeAllTo(int Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(53)]
        public virtual extern void Clear();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(54)]
        public virtual extern void CheckText();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(55)]
        public virtual extern void CheckWindow(int hWnd);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(56)]
        public virtual extern void CheckTyping(int hWnd);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(60)]
        public virtual extern void AddIgnoreAll([MarshalAs(UnmanagedType.BStr)] string Word);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(61)]
        public virtual extern void AddChangeAll([MarshalAs(UnmanagedType.BStr)] string Word, [MarshalAs(UnmanagedType.BStr)] string ChangeTo);
    }
}
