/*
 * Forwards events raised by a COM source onto .NET delegates. The source calls one of the
 * interface methods; that method reads the matching public delegate field and, if it holds a
 * handler, invokes it with the same arguments. Code in the same assembly creates the sink through
 * the internal constructor and then fills in only the fields it cares about. Callbacks that carry
 * ref bool Cancel are the only ones where a handler's decision flows back to the caller. The other
 * callbacks return nothing, so nothing a handler does reaches the source. The fields are public
 * and carry no locking, so they are shared state between the code that assigns them and the thread
 * that delivers events.
 */
using System.Runtime.InteropServices;

namespace ObdeRio
{
	/// <summary>
	/// Receives every event of the __FenneVoControl source interface and forwards each one to the
	/// matching public delegate field. ClassInterfaceType.None gives COM clients no class
	/// interface, so they reach this object only through __FenneVoControl. FHidden keeps the type out
	/// of type-library browsers. A callback whose field is null does nothing and returns normally.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
	public sealed class __FenneVoControl_SinkHelper : ObdeRio.__FenneVoControl
	{
		/// <summary>
		/// Each delegate field pairs with exactly one callback below of the same base name. Plain
		/// assignment replaces any handler already there, while += chains another one onto it. A
		/// chained field runs its handlers in the order they were added, and each is called with
		/// the same arguments.
		/// </summary>
		public ObdeRio.__FenneVoControl_OnDocumentRegisterCompleteEventHandler m_OnDocumentRegisterCompleteDelegate;

		/// <summary>
		/// Its handler receives the Text string exactly as the callback got it. Nothing here trims,
		/// checks or copies it on its way to the handler.
		/// </summary>
		public ObdeRio.__FenneVoControl_OnWebBrowserStatusTextChangeEventHandler m_OnWebBrowserStatusTextChangeDelegate;

		public ObdeRio.__FenneVoControl_OnWebBrowserGotFocusEventHandler m_OnWebBrowserGotFocusDelegate;

		/// <summary>
		/// The matching callback has no parameters and no Cancel. A handler learns only that the
		/// event fired, and it has no way to report a decision back.
		/// </summary>
		public ObdeRio.__FenneVoControl_OnNewWindowEventHandler m_OnNewWindowDelegate;

		public ObdeRio.__FenneVoControl_OnWebBrowserNavigateCompleteEventHandler m_OnWebBrowserNavigateCompleteDelegate;

		public ObdeRio.__FenneVoControl_OnWebBrowserDocumentCompleteEventHandler m_OnWebBrowserDocumentCompleteDelegate;

		public ObdeRio.__FenneVoControl_OnWebBrowserDownloadCompleteEventHandler m_OnWebBrowserDownloadCompleteDelegate;

		/// <summary>
		/// Its delegate type must accept a string followed by a ref bool. This is the only field
		/// whose handler gets both a value and a way to answer.
		/// </summary>
		public ObdeRio.__FenneVoControl_OnWebBrowserBeforeNavigateEventHandler m_OnWebBrowserBeforeNavigateDelegate;

		/// <summary>
		/// This is the first of the fields whose delegate takes ref bool. Through them a handler's
		/// write reaches the control.
		/// </summary>
		public ObdeRio.__FenneVoControl_OnDocumentClickEventHandler m_OnDocumentClickDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentContextMenuEventHandler m_OnDocumentContextMenuDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentKeyPressEventHandler m_OnDocumentKeyPressDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentMouseDownEventHandler m_OnDocumentMouseDownDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentControlSelectEventHandler m_OnDocumentControlSelectDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentActivateEventHandler m_OnDocumentActivateDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentMousemoveEventHandler m_OnDocumentMousemoveDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentAfterUpdateEventHandler m_OnDocumentAfterUpdateDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentBeforeActivateEventHandler m_OnDocumentBeforeActivateDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentBeforeDeactivateEventHandler m_OnDocumentBeforeDeactivateDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentBeforeEditfocusEventHandler m_OnDocumentBeforeEditfocusDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentBeforeUpdateEventHandler m_OnDocumentBeforeUpdateDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentCellChangeEventHandler m_OnDocumentCellChangeDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentDataAvailableEventHandler m_OnDocumentDataAvailableDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentDatasetChangedEventHandler m_OnDocumentDatasetChangedDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentDatasetCompleteEventHandler m_OnDocumentDatasetCompleteDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentDoubleClickEventHandler m_OnDocumentDoubleClickDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentDeactivateEventHandler m_OnDocumentDeactivateDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentDragStartEventHandler m_OnDocumentDragStartDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentErrorUpdateEventHandler m_OnDocumentErrorUpdateDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentFocusInEventHandler m_OnDocumentFocusInDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentFocusoutEventHandler m_OnDocumentFocusoutDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentHelpEventHandler m_OnDocumentHelpDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentKeyDownEventHandler m_OnDocumentKeyDownDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentKeyUpEventHandler m_OnDocumentKeyUpDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentMouseOutEventHandler m_OnDocumentMouseOutDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentMouseOverEventHandler m_OnDocumentMouseOverDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentMouseUpEventHandler m_OnDocumentMouseUpDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentMouseWheelEventHandler m_OnDocumentMouseWheelDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentPropertyChangeEventHandler m_OnDocumentPropertyChangeDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentReadyStateChangeEventHandler m_OnDocumentReadyStateChangeDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentRowEnterEventHandler m_OnDocumentRowEnterDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentRowExitEventHandler m_OnDocumentRowExitDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentRowsDeleteEventHandler m_OnDocumentRowsDeleteDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentrowsinsertedEventHandler m_OnDocumentrowsinsertedDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentselectionchangeEventHandler m_OnDocumentselectionchangeDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentselectstartEventHandler m_OnDocumentselectstartDelegate;

		public ObdeRio.__FenneVoControl_OnDocumentStopEventHandler m_OnDocumentStopDelegate;

		/// <summary>
		/// The constructor sets this int to 0, and no member of this class reads it or changes it
		/// afterwards. Because the field is public, any value it later holds comes from code
		/// outside this class.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// The whole pattern of this class is visible here: check the field, then invoke it.
		/// Without the check, an event arriving before a handler is set would throw
		/// NullReferenceException.
		/// </summary>
		public void OnDocumentRegisterComplete()
		{
			if (this.m_OnDocumentRegisterCompleteDelegate != null)
			{
				// No try/catch surrounds the call, so an exception from the handler leaves this
				// method and reaches the event's caller. If the field holds several handlers, an
				// exception in one stops the ones after it from running.
				this.m_OnDocumentRegisterCompleteDelegate();
			}
		}

		/// <summary>
		/// The Text string is handed on unchanged. The handler sees whatever the source sent,
		/// including an empty string.
		/// </summary>
		public void OnWebBrowserStatusTextChange([In] string Text)
		{
			if (this.m_OnWebBrowserStatusTextChangeDelegate != null)
			{
				this.m_OnWebBrowserStatusTextChangeDelegate(Text);
			}
		}

		public void OnWebBrowserGotFocus()
		{
			if (this.m_OnWebBrowserGotFocusDelegate != null)
			{
				this.m_OnWebBrowserGotFocusDelegate();
			}
		}

		/// <summary>
		/// No window details travel with this event. Any handler that needs them must get them some
		/// other way.
		/// </summary>
		public void OnNewWindow()
		{
			if (this.m_OnNewWindowDelegate != null)
			{
				this.m_OnNewWindowDelegate();
			}
		}

		/// <summary>
		/// Both this callback and OnWebBrowserDocumentComplete pass a URL. They go to separate
		/// fields, so a handler set on one never sees the other's events.
		/// </summary>
		public void OnWebBrowserNavigateComplete([In] string URL)
		{
			if (this.m_OnWebBrowserNavigateCompleteDelegate != null)
			{
				this.m_OnWebBrowserNavigateCompleteDelegate(URL);
			}
		}

		public void OnWebBrowserDocumentComplete([In] string URL)
		{
			if (this.m_OnWebBrowserDocumentCompleteDelegate != null)
			{
				this.m_OnWebBrowserDocumentCompleteDelegate(URL);
			}
		}

		/// <summary>
		/// Unlike the navigate and document callbacks, this one passes no URL.
		/// </summary>
		public void OnWebBrowserDownloadComplete()
		{
			if (this.m_OnWebBrowserDownloadCompleteDelegate != null)
			{
				this.m_OnWebBrowserDownloadCompleteDelegate();
			}
		}

		/// <summary>
		/// This is the only callback that combines a string with a ref bool. The handler reads the
		/// URL and may overwrite Cancel. The value of Cancel after the call goes back to the
		/// control, which decides whether the default action proceeds. With no handler, Cancel returns
		/// exactly as the control sent it.
		/// </summary>
		public void OnWebBrowserBeforeNavigate([In] string URL, ref bool Cancel)
		{
			if (this.m_OnWebBrowserBeforeNavigateDelegate != null)
			{
				// Cancel goes through by reference rather than as a copy, so the handler's
				// assignment lands in the variable the caller supplied.
				this.m_OnWebBrowserBeforeNavigateDelegate(URL, ref Cancel);
			}
		}

		/// <summary>
		/// The ref bool is passed straight through, so a handler's assignment is what the control
		/// sees after the call. If the field holds a combined delegate, each handler sees the value
		/// left by the one before it, and the last write wins. For example, if the first handler
		/// sets false and the second sets true, the control receives true. This pass-through rule
		/// applies to every callback that takes ref bool Cancel.
		/// </summary>
		public void OnDocumentClick(ref bool Cancel)
		{
			if (this.m_OnDocumentClickDelegate != null)
			{
				this.m_OnDocumentClickDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// This callback only relays Cancel between the control and the handler and never reads it
		/// itself. Whether true or false suppresses the menu is up to the control, not to this
		/// class.
		/// </summary>
		public void OnDocumentContextMenu(ref bool Cancel)
		{
			if (this.m_OnDocumentContextMenuDelegate != null)
			{
				this.m_OnDocumentContextMenuDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// KeyPress is the only key callback that carries Cancel. OnDocumentKeyDown and
		/// OnDocumentKeyUp take no arguments.
		/// </summary>
		public void OnDocumentKeyPress(ref bool Cancel)
		{
			if (this.m_OnDocumentKeyPressDelegate != null)
			{
				this.m_OnDocumentKeyPressDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// Unlike OnDocumentClick, this callback has no Cancel. A mouse-down handler can observe
		/// the event but cannot answer through this call.
		/// </summary>
		public void OnDocumentMouseDown()
		{
			if (this.m_OnDocumentMouseDownDelegate != null)
			{
				this.m_OnDocumentMouseDownDelegate();
			}
		}

		/// <summary>
		/// Follows the same ref pass-through as the other Cancel callbacks. When no handler is set,
		/// the caller's value comes back unchanged.
		/// </summary>
		public void OnDocumentControlSelect(ref bool Cancel)
		{
			if (this.m_OnDocumentControlSelectDelegate != null)
			{
				this.m_OnDocumentControlSelectDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// Takes no Cancel, whereas OnDocumentBeforeActivate does. Only the Before callback lets a
		/// handler answer.
		/// </summary>
		public void OnDocumentActivate()
		{
			if (this.m_OnDocumentActivateDelegate != null)
			{
				this.m_OnDocumentActivateDelegate();
			}
		}

		public void OnDocumentMousemove()
		{
			if (this.m_OnDocumentMousemoveDelegate != null)
			{
				this.m_OnDocumentMousemoveDelegate();
			}
		}

		public void OnDocumentAfterUpdate()
		{
			if (this.m_OnDocumentAfterUpdateDelegate != null)
			{
				this.m_OnDocumentAfterUpdateDelegate();
			}
		}

		/// <summary>
		/// Of this activation pair, only this callback lets a handler write back. For example, a
		/// handler that sets Cancel to true returns true to the caller.
		/// </summary>
		public void OnDocumentBeforeActivate(ref bool Cancel)
		{
			if (this.m_OnDocumentBeforeActivateDelegate != null)
			{
				this.m_OnDocumentBeforeActivateDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// This is the counterpart of OnDocumentBeforeActivate for deactivation, with the same ref
		/// bool pass-through.
		/// </summary>
		public void OnDocumentBeforeDeactivate(ref bool Cancel)
		{
			if (this.m_OnDocumentBeforeDeactivateDelegate != null)
			{
				this.m_OnDocumentBeforeDeactivateDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// Despite the Before prefix, this callback takes no Cancel. A handler cannot veto anything
		/// through it.
		/// </summary>
		public void OnDocumentBeforeEditfocus()
		{
			if (this.m_OnDocumentBeforeEditfocusDelegate != null)
			{
				this.m_OnDocumentBeforeEditfocusDelegate();
			}
		}

		/// <summary>
		/// Here Cancel is available before the update, while OnDocumentAfterUpdate has none.
		/// </summary>
		public void OnDocumentBeforeUpdate(ref bool Cancel)
		{
			if (this.m_OnDocumentBeforeUpdateDelegate != null)
			{
				this.m_OnDocumentBeforeUpdateDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// Plain notification with no parameters; the handler gets no cell or value.
		/// </summary>
		public void OnDocumentCellChange()
		{
			if (this.m_OnDocumentCellChangeDelegate != null)
			{
				this.m_OnDocumentCellChangeDelegate();
			}
		}

		public void OnDocumentDataAvailable()
		{
			if (this.m_OnDocumentDataAvailableDelegate != null)
			{
				this.m_OnDocumentDataAvailableDelegate();
			}
		}

		/// <summary>
		/// OnDocumentDataAvailable, this callback and OnDocumentDatasetComplete all take no
		/// arguments. They differ only in which field they invoke.
		/// </summary>
		public void OnDocumentDatasetChanged()
		{
			if (this.m_OnDocumentDatasetChangedDelegate != null)
			{
				this.m_OnDocumentDatasetChangedDelegate();
			}
		}

		public void OnDocumentDatasetComplete()
		{
			if (this.m_OnDocumentDatasetCompleteDelegate != null)
			{
				this.m_OnDocumentDatasetCompleteDelegate();
			}
		}

		/// <summary>
		/// Double-click carries Cancel, just as OnDocumentClick does.
		/// </summary>
		public void OnDocumentDoubleClick(ref bool Cancel)
		{
			if (this.m_OnDocumentDoubleClickDelegate != null)
			{
				this.m_OnDocumentDoubleClickDelegate(ref Cancel);
			}
		}

		public void OnDocumentDeactivate()
		{
			if (this.m_OnDocumentDeactivateDelegate != null)
			{
				this.m_OnDocumentDeactivateDelegate();
			}
		}

		/// <summary>
		/// Passes Cancel by ref, so a handler's write goes back to the control.
		/// </summary>
		public void OnDocumentDragStart(ref bool Cancel)
		{
			if (this.m_OnDocumentDragStartDelegate != null)
			{
				this.m_OnDocumentDragStartDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// This is the only update-related callback besides OnDocumentBeforeUpdate that carries
		/// Cancel.
		/// </summary>
		public void OnDocumentErrorUpdate(ref bool Cancel)
		{
			if (this.m_OnDocumentErrorUpdateDelegate != null)
			{
				this.m_OnDocumentErrorUpdateDelegate(ref Cancel);
			}
		}

		public void OnDocumentFocusIn()
		{
			if (this.m_OnDocumentFocusInDelegate != null)
			{
				this.m_OnDocumentFocusInDelegate();
			}
		}

		/// <summary>
		/// The casing of this name differs from OnDocumentFocusIn. Because the interface member
		/// must match exactly, the name has to stay as it is.
		/// </summary>
		public void OnDocumentFocusout()
		{
			if (this.m_OnDocumentFocusoutDelegate != null)
			{
				this.m_OnDocumentFocusoutDelegate();
			}
		}

		/// <summary>
		/// Cancel is passed through here, so a handler may write to it before returning.
		/// </summary>
		public void OnDocumentHelp(ref bool Cancel)
		{
			if (this.m_OnDocumentHelpDelegate != null)
			{
				this.m_OnDocumentHelpDelegate(ref Cancel);
			}
		}

		public void OnDocumentKeyDown()
		{
			if (this.m_OnDocumentKeyDownDelegate != null)
			{
				this.m_OnDocumentKeyDownDelegate();
			}
		}

		/// <summary>
		/// Takes no arguments, so the handler is not told which key was released.
		/// </summary>
		public void OnDocumentKeyUp()
		{
			if (this.m_OnDocumentKeyUpDelegate != null)
			{
				this.m_OnDocumentKeyUpDelegate();
			}
		}

		public void OnDocumentMouseOut()
		{
			if (this.m_OnDocumentMouseOutDelegate != null)
			{
				this.m_OnDocumentMouseOutDelegate();
			}
		}

		public void OnDocumentMouseOver()
		{
			if (this.m_OnDocumentMouseOverDelegate != null)
			{
				this.m_OnDocumentMouseOverDelegate();
			}
		}

		/// <summary>
		/// Of the callbacks with Mouse in their name, only OnDocumentMouseWheel takes Cancel. This
		/// one and the other mouse callbacks are notifications only.
		/// </summary>
		public void OnDocumentMouseUp()
		{
			if (this.m_OnDocumentMouseUpDelegate != null)
			{
				this.m_OnDocumentMouseUpDelegate();
			}
		}

		/// <summary>
		/// A chained field here follows the last-write-wins rule. With one handler setting true and
		/// a later one setting false, the caller receives false.
		/// </summary>
		public void OnDocumentMouseWheel(ref bool Cancel)
		{
			if (this.m_OnDocumentMouseWheelDelegate != null)
			{
				this.m_OnDocumentMouseWheelDelegate(ref Cancel);
			}
		}

		public void OnDocumentPropertyChange()
		{
			if (this.m_OnDocumentPropertyChangeDelegate != null)
			{
				this.m_OnDocumentPropertyChangeDelegate();
			}
		}

		/// <summary>
		/// No state value is passed, so a handler must query the document itself to learn the new
		/// ready state.
		/// </summary>
		public void OnDocumentReadyStateChange()
		{
			if (this.m_OnDocumentReadyStateChangeDelegate != null)
			{
				this.m_OnDocumentReadyStateChangeDelegate();
			}
		}

		public void OnDocumentRowEnter()
		{
			if (this.m_OnDocumentRowEnterDelegate != null)
			{
				this.m_OnDocumentRowEnterDelegate();
			}
		}

		/// <summary>
		/// Of the row callbacks, only this one carries Cancel. OnDocumentRowEnter,
		/// OnDocumentRowsDelete and OnDocumentrowsinserted take no arguments.
		/// </summary>
		public void OnDocumentRowExit(ref bool Cancel)
		{
			if (this.m_OnDocumentRowExitDelegate != null)
			{
				this.m_OnDocumentRowExitDelegate(ref Cancel);
			}
		}

		public void OnDocumentRowsDelete()
		{
			if (this.m_OnDocumentRowsDeleteDelegate != null)
			{
				this.m_OnDocumentRowsDeleteDelegate();
			}
		}

		/// <summary>
		/// The lower-case part of the name matches the interface member, so renaming it would stop
		/// this class from implementing __FenneVoControl.
		/// </summary>
		public void OnDocumentrowsinserted()
		{
			if (this.m_OnDocumentrowsinsertedDelegate != null)
			{
				this.m_OnDocumentrowsinsertedDelegate();
			}
		}

		public void OnDocumentselectionchange()
		{
			if (this.m_OnDocumentselectionchangeDelegate != null)
			{
				this.m_OnDocumentselectionchangeDelegate();
			}
		}

		/// <summary>
		/// Carries Cancel, while OnDocumentselectionchange does not.
		/// </summary>
		public void OnDocumentselectstart(ref bool Cancel)
		{
			if (this.m_OnDocumentselectstartDelegate != null)
			{
				this.m_OnDocumentselectstartDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// The last callback in the class follows the same ref bool pass-through.
		/// </summary>
		public void OnDocumentStop(ref bool Cancel)
		{
			if (this.m_OnDocumentStopDelegate != null)
			{
				this.m_OnDocumentStopDelegate(ref Cancel);
			}
		}

		/// <summary>
		/// Being internal, only code in this assembly can create a sink; outside code gets one only
		/// if that code hands it out.
		/// </summary>
		internal __FenneVoControl_SinkHelper()
		{
			// Setting the cookie first leaves it at 0 until outside code assigns it.
			this.m_dwCookie = 0;
			// From here on every delegate field is set to null, so each callback does nothing
			// until its field is assigned after construction.
			this.m_OnDocumentRegisterCompleteDelegate = null;
			this.m_OnWebBrowserStatusTextChangeDelegate = null;
			this.m_OnWebBrowserGotFocusDelegate = null;
			this.m_OnNewWindowDelegate = null;
			this.m_OnWebBrowserNavigateCompleteDelegate = null;
			this.m_OnWebBrowserDocumentCompleteDelegate = null;
			this.m_OnWebBrowserDownloadCompleteDelegate = null;
			this.m_OnWebBrowserBeforeNavigateDelegate = null;
			this.m_OnDocumentClickDelegate = null;
			this.m_OnDocumentContextMenuDelegate = null;
			this.m_OnDocumentKeyPressDelegate = null;
			this.m_OnDocumentMouseDownDelegate = null;
			this.m_OnDocumentControlSelectDelegate = null;
			this.m_OnDocumentActivateDelegate = null;
			this.m_OnDocumentMousemoveDelegate = null;
			this.m_OnDocumentAfterUpdateDelegate = null;
			this.m_OnDocumentBeforeActivateDelegate = null;
			this.m_OnDocumentBeforeDeactivateDelegate = null;
			this.m_OnDocumentBeforeEditfocusDelegate = null;
			this.m_OnDocumentBeforeUpdateDelegate = null;
			this.m_OnDocumentCellChangeDelegate = null;
			this.m_OnDocumentDataAvailableDelegate = null;
			this.m_OnDocumentDatasetChangedDelegate = null;
			this.m_OnDocumentDatasetCompleteDelegate = null;
			this.m_OnDocumentDoubleClickDelegate = null;
			this.m_OnDocumentDeactivateDelegate = null;
			this.m_OnDocumentDragStartDelegate = null;
			this.m_OnDocumentErrorUpdateDelegate = null;
			this.m_OnDocumentFocusInDelegate = null;
			this.m_OnDocumentFocusoutDelegate = null;
			this.m_OnDocumentHelpDelegate = null;
			this.m_OnDocumentKeyDownDelegate = null;
			this.m_OnDocumentKeyUpDelegate = null;
			this.m_OnDocumentMouseOutDelegate = null;
			this.m_OnDocumentMouseOverDelegate = null;
			this.m_OnDocumentMouseUpDelegate = null;
			this.m_OnDocumentMouseWheelDelegate = null;
			this.m_OnDocumentPropertyChangeDelegate = null;
			this.m_OnDocumentReadyStateChangeDelegate = null;
			this.m_OnDocumentRowEnterDelegate = null;
			this.m_OnDocumentRowExitDelegate = null;
			this.m_OnDocumentRowsDeleteDelegate = null;
			this.m_OnDocumentrowsinsertedDelegate = null;
			this.m_OnDocumentselectionchangeDelegate = null;
			this.m_OnDocumentselectstartDelegate = null;
			this.m_OnDocumentStopDelegate = null;
		}
	}
}
