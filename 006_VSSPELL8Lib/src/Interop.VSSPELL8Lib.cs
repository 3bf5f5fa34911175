/*
 * Declares the managed side of a COM event source: a dispatch-only event interface with ten
 * members, each bound to a fixed DispId, plus one delegate per member with a matching signature.
 * Events reach a sink as IDispatch calls selected by DispId, so the numbers, not the method names
 * or their order, decide which member runs.
 */
namespace VSSPELL8Lib
{
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	/// <summary>
	/// ComImport with the Guid ties this interface to an existing COM interface instead of defining
	/// a new one, and InterfaceIsIDispatch makes calls go through IDispatch by DispId.
	/// </summary>
	[ComImport, Guid("ED3312CC-FA7A-496A-9AEA-8733C9558910"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface _IVSSpellEvents
	{
		/// <summary>
		/// Every ref short parameter is marshaled in and out, so a value the sink writes is passed
		/// back to the event source when the call returns.
		/// </summary>
		[DispId(1), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void BadWord([In, Out] ref short Problem);
		[DispId(2), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Changed();
		[DispId(3), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Complete([In, Out] ref short Cancelled);
		[DispId(4), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void OptionBtnClick();
		[DispId(5), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Suggestion([In, Out] ref short Problem, [In, Out] ref short Cancel);
		[DispId(6), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void HelpBtnClick();
		[DispId(7), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void DialogAction([In, Out] ref short Action);
		[DispId(8), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void Checking([In, Out] ref short Cancel);
		[DispId(9), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void TypingError([In] int SelStart, [In] int SelLength, [In, Out] ref short Cancel);
		[DispId(10), MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall)]
		void TypingOK([In] int SelStart, [In] int SelLength);
	}

	/// <summary>
	/// ComVisible(false) keeps these delegates out of COM; each one mirrors the interface member
	/// whose name it carries.
	/// </summary>
	[ComVisible(false)]
	public delegate void _IVSSpellEvents_BadWordEventHandler([In, Out] ref short Problem);

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_ChangedEventHandler();

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_CheckingEventHandler([In, Out] ref short Cancel);

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_CompleteEventHandler([In, Out] ref short Cancelled);

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_DialogActionEventHandler([In, Out] ref short Action);

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_HelpBtnClickEventHandler();

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_OptionBtnClickEventHandler();

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_SuggestionEventHandler([In, Out] ref short Problem, [In, Out] ref short Cancel);

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_TypingErrorEventHandler([In] int SelStart, [In] int SelLength, [In, Out] ref short Cancel);

	[ComVisible(false)]
	public delegate void _IVSSpellEvents_TypingOKEventHandler([In] int SelStart, [In] int SelLength);
}
