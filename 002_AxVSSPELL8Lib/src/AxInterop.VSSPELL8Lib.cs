/*
 * Defines plain argument classes, each carrying one to three public short or int fields copied
 * from its constructor parameters. It also defines one delegate type per class, whose handlers
 * receive a sender object and an instance of that class. The fields are public and writable, so a
 * handler can change a value such as cancel after the object is built.
 */
using System.Windows.Forms;

namespace AxVSSPELL8Lib 
{ 
public class _IVSSpellEvents_BadWordEvent { public short problem; public _IVSSpellEvents_BadWordEvent(short problem) { this.problem = problem; } }
public class _IVSSpellEvents_CompleteEvent { public short cancelled; public _IVSSpellEvents_CompleteEvent(short cancelled) { this.cancelled = cancelled; } }
public class _IVSSpellEvents_SuggestionEvent { public short problem; public short cancel; public _IVSSpellEvents_SuggestionEvent(short problem, short cancel) { this.problem = problem; this.cancel = cancel; } }
public class _IVSSpellEvents_DialogActionEvent { public short action; public _IVSSpellEvents_DialogActionEvent(short action) { this.action = action; } }
public class _IVSSpellEvents_CheckingEvent { public short cancel; public _IVSSpellEvents_CheckingEvent(short cancel) { this.cancel = cancel; } }
/// <summary>
/// selStart and selLength are both ints, so swapping them in a constructor call still compiles;
/// keep the order selStart, selLength, cancel.
/// </summary>
public class _IVSSpellEvents_TypingErrorEvent { public int selStart; public int selLength; public short cancel; public _IVSSpellEvents_TypingErrorEvent(int selStart, int selLength, short cancel) { this.selStart = selStart; this.selLength = selLength; this.cancel = cancel; } }
public class _IVSSpellEvents_TypingOKEvent { public int selStart; public int selLength; public _IVSSpellEvents_TypingOKEvent(int selStart, int selLength) { this.selStart = selStart; this.selLength = selLength; } }

/// <summary>
/// Each delegate pairs with the class of the same name prefix, and the sender arrives typed only as
/// object.
/// </summary>
public delegate void _IVSSpellEvents_BadWordEventHandler(object sender, _IVSSpellEvents_BadWordEvent e);
public delegate void _IVSSpellEvents_CheckingEventHandler(object sender, _IVSSpellEvents_CheckingEvent e);
public delegate void _IVSSpellEvents_CompleteEventHandler(object sender, _IVSSpellEvents_CompleteEvent e);
public delegate void _IVSSpellEvents_DialogActionEventHandler(object sender, _IVSSpellEvents_DialogActionEvent e);
public delegate void _IVSSpellEvents_SuggestionEventHandler(object sender, _IVSSpellEvents_SuggestionEvent e);
public delegate void _IVSSpellEvents_TypingErrorEventHandler(object sender, _IVSSpellEvents_TypingErrorEvent e);
public delegate void _IVSSpellEvents_TypingOKEventHandler(object sender, _IVSSpellEvents_TypingOKEvent e);
} 
