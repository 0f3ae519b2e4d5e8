/*
 * Bridges events from a COM connection point onto .NET delegates: for each event an add_ method
 * subscribes one handler and a matching remove_ method unsubscribes it. The constructor stores the
 * given object as an IConnectionPointContainer. The first add_ call runs Init, which finds the
 * connection point for one fixed source interface IID and creates the list of sink helpers. Every
 * add_ wraps its handler in a new _DSpreadPreviewEvents_SinkHelper, calls Advise and keeps the
 * returned cookie on that helper. Every remove_ unadvises the first helper holding an equal
 * delegate, and releases the connection point once the list of helpers for all events is empty.
 * All add_ and remove_ calls lock on the provider instance, so they run one at a time.
 */
namespace FPSpreadADO
{
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Collections;

    internal sealed partial class _DSpreadPreviewEvents_EventProvider : System.IDisposable
	{
		/// <summary>
		/// Called from every add_ method when m_ConnectionPoint is null, which is true before the
		/// first subscription and again after a remove_ call released the last helper; each run
		/// sets up a new connection point and a new, empty helper list.
		/// </summary>
		private void Init()
		{
            IConnectionPoint pConnectionPoint = null;
			// The Guid(byte[]) constructor requires exactly 16 bytes; the resulting IID selects
			// which outgoing interface of the container the sink helpers are connected to.
			System.Guid SourceIID = new System.Guid(new byte[] {
																		   0x42, 0x68, 0x14, 0x71, 0x0D, 0x02, 0x16, 0x4D, 0x80, 0xFD, 0x6A, 0xCE, 0x38, 0x4B, 0x66, 0xDF});
			// FindConnectionPoint on the ComTypes interface reports a failure as an exception; if
			// it throws, neither field below is assigned, so m_ConnectionPoint stays null and the
			// next add_ call runs Init again.
			this.m_ConnectionPointContainer.FindConnectionPoint(ref SourceIID, out pConnectionPoint);
			this.m_ConnectionPoint = pConnectionPoint;
			// The list is created here rather than in the constructor, so it exists only while a
			// connection point is held; remove_ sets both back to null together.
			this.m_aEventSinkHelpers = new System.Collections.ArrayList();
		}
		/// <summary>
		/// Subscribes one handler: each call creates its own sink helper and its own Advise
		/// connection, so adding the same delegate twice gives two helpers with two separate
		/// cookies.
		/// </summary>
		public void add_PageChange(_DSpreadPreviewEvents_PageChangeEventHandler handler)
		{
			// All add_ and remove_ methods lock on this same instance, so lazy Init, Advise and
			// list changes from different threads cannot interleave.
			System.Threading.Monitor.Enter(this);
			try
			{
				// Null both before the first subscription and after the last helper was removed;
				// in either case Init rebuilds the connection point and the helper list.
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				// The helper is the object handed to COM as the event sink; this method sets only
				// its PageChange delegate field.
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				// Advise registers the helper and returns a cookie that identifies this
				// connection; if Advise throws, the helper is never added to the list and the
				// finally block still releases the lock.
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				// The cookie is kept on the helper because remove_PageChange needs it for
				// Unadvise.
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_PageChangeDelegate = handler;
				// Appended only after Advise returned, so every helper in the list carries a
				// cookie from Advise.
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Unsubscribes the first helper whose PageChange delegate equals the handler; delegate
		/// equality compares target and method, so a new delegate built from the same instance
		/// method matches. If nothing matches, or nothing was ever added, the call changes nothing.
		/// </summary>
		public void remove_PageChange(_DSpreadPreviewEvents_PageChangeEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				// Null before any add_ call and after the last helper was removed, so a removal at
				// those times does nothing.
				if (this.m_aEventSinkHelpers != null)
				{
					// The count is taken before the loop and covers helpers of every event, not
					// only PageChange ones; the break after RemoveAt keeps the loop from indexing
					// past the shortened list.
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						// The null check skips helpers made for other events, whose PageChange
						// field this class does not set, and keeps Equals from being called on
						// null.
						if ((sinkHelper.m_PageChangeDelegate != null) && sinkHelper.m_PageChangeDelegate.Equals(handler))
						{
							// The helper leaves the list before Unadvise runs; if Unadvise throws,
							// the helper is already gone and the exception passes through the
							// finally block, which releases the lock.
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// helperCount is the size before RemoveAt, so 1 means the list is now
							// empty. Example: with helpers [Zoom, PageChange], helperCount is 2
							// and the connection point is kept; with only [PageChange] it is 1 and
							// both fields are cleared.
							if (helperCount == 1)
							{
								// Releases the runtime callable wrapper for the connection point;
								// setting both fields to null afterwards is what makes the next
								// add_ call run Init again.
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							// Only one matching helper is removed per call; a handler added twice
							// needs a second remove_PageChange call for its second helper.
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Follows the same path as add_PageChange but stores the handler in the helper's Zoom
		/// field; the list shared by all events grows by one entry per call, whatever the event.
		/// </summary>
		public void add_Zoom(_DSpreadPreviewEvents_ZoomEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ZoomDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Example: after add_Zoom(h) and add_Click(c) the list is [Zoom h, Click c];
		/// remove_Zoom(h) matches index 0, unadvises its cookie and keeps the connection point,
		/// because helperCount was 2.
		/// </summary>
		public void remove_Zoom(_DSpreadPreviewEvents_ZoomEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_ZoomDelegate != null) && sinkHelper.m_ZoomDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// The connection point is released here only when this Zoom helper was
							// the last helper of any event.
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Each handler costs its own Advise call on the COM object, since a helper is never shared
		/// between handlers or events.
		/// </summary>
		public void add_OLECompleteDrag(_DSpreadPreviewEvents_OLECompleteDragEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				// If Init throws here, no helper is created and the lock is still released by the
				// finally block.
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OLECompleteDragDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Searches in list order, so among equal handlers the one added earliest is unadvised
		/// first.
		/// </summary>
		public void remove_OLECompleteDrag(_DSpreadPreviewEvents_OLECompleteDragEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_OLECompleteDragDelegate != null) && sinkHelper.m_OLECompleteDragDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							// Uses the cookie that add_OLECompleteDrag saved on this same helper.
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// The steps run in a fixed order: take the lock, run Init if needed, Advise, store the
		/// cookie and handler, then append the helper.
		/// </summary>
		public void add_OLEDragDrop(_DSpreadPreviewEvents_OLEDragDropEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OLEDragDropDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// A handler that was never added, or was already removed, leaves the list, the connection
		/// point and all cookies untouched.
		/// </summary>
		public void remove_OLEDragDrop(_DSpreadPreviewEvents_OLEDragDropEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_OLEDragDropDelegate != null) && sinkHelper.m_OLEDragDropDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// Example: with one helper left, helperCount is 1; it is removed and
							// unadvised, then the connection point is released and both fields
							// become null.
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// A null handler still gets a connected helper whose OLEDragOver field is null;
		/// remove_OLEDragOver can never match that helper, because of its null check.
		/// </summary>
		public void add_OLEDragOver(_DSpreadPreviewEvents_OLEDragOverEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OLEDragOverDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Runs under the same instance lock as the add_ methods, so it never sees a helper whose
		/// cookie has not yet been stored.
		/// </summary>
		public void remove_OLEDragOver(_DSpreadPreviewEvents_OLEDragOverEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						// The short-circuit && keeps Equals from being called on a null field.
						if ((sinkHelper.m_OLEDragOverDelegate != null) && sinkHelper.m_OLEDragOverDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Subscribes a feedback handler; as in every add_ method, an exception from Init or Advise
		/// reaches the caller only after the lock is released.
		/// </summary>
		public void add_OLEGiveFeedback(_DSpreadPreviewEvents_OLEGiveFeedbackEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OLEGiveFeedbackDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Example: list [Click c, OLEGiveFeedback f, OLEGiveFeedback f]; one call with f removes
		/// index 1, leaving [Click c, OLEGiveFeedback f], and keeps the connection point.
		/// </summary>
		public void remove_OLEGiveFeedback(_DSpreadPreviewEvents_OLEGiveFeedbackEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_OLEGiveFeedbackDelegate != null) && sinkHelper.m_OLEGiveFeedbackDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// A helperCount of 1 means this helper was the only entry, so no
							// helper of any other event is still connected when the point is
							// released.
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// The shared list records every active subscription of every event, and the remove_
		/// methods rely on its size to decide when to release the connection point.
		/// </summary>
		public void add_OLESetData(_DSpreadPreviewEvents_OLESetDataEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OLESetDataDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Unadvise uses the cookie from the matched helper, so only that one connection ends and
		/// other helpers holding the same handler stay connected.
		/// </summary>
		public void remove_OLESetData(_DSpreadPreviewEvents_OLESetDataEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_OLESetDataDelegate != null) && sinkHelper.m_OLESetDataDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// The helper is created inside the try block, so an exception from its constructor also
		/// leaves the lock released.
		/// </summary>
		public void add_OLEStartDrag(_DSpreadPreviewEvents_OLEStartDragEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OLEStartDragDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// On a match the method does three things in order: drop the helper from the list, end its
		/// COM connection with the saved cookie, and release the connection point if the list is
		/// now empty.
		/// </summary>
		public void remove_OLEStartDrag(_DSpreadPreviewEvents_OLEStartDragEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_OLEStartDragDelegate != null) && sinkHelper.m_OLEStartDragDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							// Leaving the loop at once is required, because after RemoveAt the
							// index and helperCount no longer fit the list.
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Script events use their own delegate types and helper fields, separate from the plain
		/// OLE events, so a ScriptOLECompleteDrag handler is tracked apart from an OLECompleteDrag
		/// one.
		/// </summary>
		public void add_ScriptOLECompleteDrag(_DSpreadPreviewEvents_ScriptOLECompleteDragEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ScriptOLECompleteDragDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Compares only the ScriptOLECompleteDrag field, so it never removes helpers registered
		/// through add_OLECompleteDrag.
		/// </summary>
		public void remove_ScriptOLECompleteDrag(_DSpreadPreviewEvents_ScriptOLECompleteDragEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_ScriptOLECompleteDragDelegate != null) && sinkHelper.m_ScriptOLECompleteDragDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Running Init inside the lock means two threads subscribing at the same moment still
		/// share one connection point and one list.
		/// </summary>
		public void add_ScriptOLEDragDrop(_DSpreadPreviewEvents_ScriptOLEDragDropEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ScriptOLEDragDropDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Called before any add_, this finds m_aEventSinkHelpers null and returns without touching
		/// m_ConnectionPoint, which is also null then.
		/// </summary>
		public void remove_ScriptOLEDragDrop(_DSpreadPreviewEvents_ScriptOLEDragDropEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_ScriptOLEDragDropDelegate != null) && sinkHelper.m_ScriptOLEDragDropDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Example: the first add_ on a new provider runs Init, calls Advise and leaves a one-entry
		/// list; a later add_ for any event skips Init and makes it two entries.
		/// </summary>
		public void add_ScriptOLEDragOver(_DSpreadPreviewEvents_ScriptOLEDragOverEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ScriptOLEDragOverDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// If the list holds only helpers of other events, the loop visits each of them, finds no
		/// ScriptOLEDragOver delegate and returns with nothing changed.
		/// </summary>
		public void remove_ScriptOLEDragOver(_DSpreadPreviewEvents_ScriptOLEDragOverEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_ScriptOLEDragOverDelegate != null) && sinkHelper.m_ScriptOLEDragOverDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		public void add_ScriptOLEGiveFeedback(_DSpreadPreviewEvents_ScriptOLEGiveFeedbackEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				// The 0 given to cookie is replaced through Advise's out parameter before it is
				// stored; if Advise throws, it is never stored.
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ScriptOLEGiveFeedbackDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// With the same delegate added twice, this removes the earlier helper; the later one keeps
		/// its own cookie and connection.
		/// </summary>
		public void remove_ScriptOLEGiveFeedback(_DSpreadPreviewEvents_ScriptOLEGiveFeedbackEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_ScriptOLEGiveFeedbackDelegate != null) && sinkHelper.m_ScriptOLEGiveFeedbackDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Subscribes a script start-drag handler through a new helper and a new cookie, like every
		/// other add_ method.
		/// </summary>
		public void add_ScriptOLEStartDrag(_DSpreadPreviewEvents_ScriptOLEStartDragEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ScriptOLEStartDragDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Removal affects one connection only; other script or plain drag handlers stay advised
		/// and keep the connection point alive.
		/// </summary>
		public void remove_ScriptOLEStartDrag(_DSpreadPreviewEvents_ScriptOLEStartDragEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_ScriptOLEStartDragDelegate != null) && sinkHelper.m_ScriptOLEStartDragDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Click handlers share the helper list with all other events, so many Click subscriptions
		/// keep the connection point held until every helper of every event is removed.
		/// </summary>
		public void add_Click(_DSpreadPreviewEvents_ClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ClickDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Example: list [Click a, Click b]; remove_Click(b) skips index 0 because a does not equal
		/// b, removes index 1, and keeps the connection point because helperCount was 2.
		/// </summary>
		public void remove_Click(_DSpreadPreviewEvents_ClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_ClickDelegate != null) && sinkHelper.m_ClickDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Each add_DblClick call Advises a new sink helper, even when a helper for the same
		/// handler is already in the list.
		/// </summary>
		public void add_DblClick(_DSpreadPreviewEvents_DblClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_DblClickDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Only the DblClick field is compared, so a Click handler built from the same method is
		/// not removed here.
		/// </summary>
		public void remove_DblClick(_DSpreadPreviewEvents_DblClickEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_DblClickDelegate != null) && sinkHelper.m_DblClickDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// As with the other add_ methods, the helper enters the list only after its cookie is
		/// known.
		/// </summary>
		public void add_KeyDown(_DSpreadPreviewEvents_KeyDownEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_KeyDownDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// The lock is released in finally even if the cast to _DSpreadPreviewEvents_SinkHelper or
		/// Unadvise throws.
		/// </summary>
		public void remove_KeyDown(_DSpreadPreviewEvents_KeyDownEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_KeyDownDelegate != null) && sinkHelper.m_KeyDownDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Subscribes a key-press handler; Init runs here only if no connection point is held at
		/// the moment.
		/// </summary>
		public void add_KeyPress(_DSpreadPreviewEvents_KeyPressEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_KeyPressDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// After removing the last remaining helper, the next add_ of any event reconnects through
		/// Init.
		/// </summary>
		public void remove_KeyPress(_DSpreadPreviewEvents_KeyPressEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_KeyPressDelegate != null) && sinkHelper.m_KeyPressDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Every key-up subscription holds its own COM connection until remove_KeyUp ends it with
		/// that helper's cookie.
		/// </summary>
		public void add_KeyUp(_DSpreadPreviewEvents_KeyUpEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_KeyUpDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Searches the whole shared list in order and stops at the first KeyUp helper holding an
		/// equal delegate.
		/// </summary>
		public void remove_KeyUp(_DSpreadPreviewEvents_KeyUpEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_KeyUpDelegate != null) && sinkHelper.m_KeyUpDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Subscribes a mouse-down handler through a new helper; if the same handler is added
		/// twice, two helpers stay connected until remove_MouseDown is called twice.
		/// </summary>
		public void add_MouseDown(_DSpreadPreviewEvents_MouseDownEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_MouseDownDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Returns without effect when no MouseDown helper holds an equal delegate.
		/// </summary>
		public void remove_MouseDown(_DSpreadPreviewEvents_MouseDownEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_MouseDownDelegate != null) && sinkHelper.m_MouseDownDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Advise runs inside the lock, so a call from another thread to any add_ or remove_ method
		/// waits until it finishes.
		/// </summary>
		public void add_MouseMove(_DSpreadPreviewEvents_MouseMoveEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_MouseMoveDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// The connection point is released only when helperCount was 1, that is, when this
		/// MouseMove helper was the only one left.
		/// </summary>
		public void remove_MouseMove(_DSpreadPreviewEvents_MouseMoveEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_MouseMoveDelegate != null) && sinkHelper.m_MouseMoveDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Subscribes a mouse-up handler; as everywhere in this class, the helper list changes only
		/// while the instance lock is held.
		/// </summary>
		public void add_MouseUp(_DSpreadPreviewEvents_MouseUpEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				_DSpreadPreviewEvents_SinkHelper sinkHelper = new _DSpreadPreviewEvents_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_MouseUpDelegate = handler;
				this.m_aEventSinkHelpers.Add(sinkHelper);
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Unadvise is called while the lock is held, so no add_ call can start a new connection
		/// until this removal finishes.
		/// </summary>
		public void remove_MouseUp(_DSpreadPreviewEvents_MouseUpEventHandler handler)
		{
			System.Threading.Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					int helperCount = this.m_aEventSinkHelpers.Count;
					for (int pos = 0; pos < helperCount; pos++)
					{
						_DSpreadPreviewEvents_SinkHelper sinkHelper = (_DSpreadPreviewEvents_SinkHelper) this.m_aEventSinkHelpers[pos];
						if ((sinkHelper.m_MouseUpDelegate != null) && sinkHelper.m_MouseUpDelegate.Equals(handler))
						{
							this.m_aEventSinkHelpers.RemoveAt(pos);
							this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (helperCount == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
								this.m_ConnectionPoint = null;
								this.m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
			finally
			{
				System.Threading.Monitor.Exit(this);
			}
		}

		/// <summary>
		/// Stores the container but connects nothing; the connection point is looked up only on the
		/// first add_ call.
		/// </summary>
		public _DSpreadPreviewEvents_EventProvider(object container)
		{
			// The cast throws InvalidCastException when the object does not implement
			// IConnectionPointContainer.
			this.m_ConnectionPointContainer = (IConnectionPointContainer) container;
		}

        /// <summary>
        /// Calls the class's Finalize method directly, then tells the garbage collector not to run
        /// the finalizer for this object afterwards.
        /// </summary>
        public void Dispose()
        { 
            this.Finalize(); 
            System.GC.SuppressFinalize(this); 
        }
    }
}
