/*
 * Bridges managed ButtonClick handlers to a COM connection point, found lazily on first add. Each
 * handler gets its own sink helper, advised separately and listed with its cookie; removing
 * unadvises the first helper with an equal delegate, and removing the last releases the connection
 * point. Add and remove lock on the instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Collections;
using System.Reflection;
using System.Security.Permissions;
using System.Threading;
namespace IxdaBex
{
	internal sealed partial class __clsMELTEDORWaitProgress_EventProvider : __clsMELTEDORWaitProgress_Event, System.IDisposable
	{
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// One sink helper per added handler, in add order; null until Init runs and again after
		/// the last removal.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
			// Interface ID of the outgoing event interface, given as the 16 bytes of the Guid.
			Guid eventsIid = new Guid(new byte[] {
			153,
			209,
			19,
			185,
			120,
			29,
			114,
			77,
			139,
			159,
			60,
			248,
			185,
			150,
			205,
			62});
			this.m_ConnectionPointContainer.FindConnectionPoint(ref eventsIid, out connectionPoint);
			this.m_ConnectionPoint = connectionPoint;
			this.m_aEventSinkHelpers = new ArrayList();
		}

		public void add_ButtonClick(__clsMELTEDORWaitProgress_ButtonClickEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (this.m_ConnectionPoint == null)
				{
					this.Init();
				}
				__clsMELTEDORWaitProgress_SinkHelper helper = new __clsMELTEDORWaitProgress_SinkHelper();
				int cookie = 0;
				// Advise returns the cookie that Unadvise needs later, so it is stored on the
				// helper.
				this.m_ConnectionPoint.Advise(helper, out cookie);
				helper.m_dwCookie = cookie;
				helper.m_ButtonClickDelegate = handler;
				this.m_aEventSinkHelpers.Add(helper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_ButtonClick(__clsMELTEDORWaitProgress_ButtonClickEventHandler handler)
		{
			Monitor.Enter(this);
			try
			{
				if (this.m_aEventSinkHelpers != null)
				{
					// Count is read before RemoveAt, so count == 1 below means the list has just
					// become empty.
					int count = this.m_aEventSinkHelpers.Count;
					int i = 0;
					if (i < count)
					{
						do
						{
							__clsMELTEDORWaitProgress_SinkHelper helper = (__clsMELTEDORWaitProgress_SinkHelper)this.m_aEventSinkHelpers[i];
							bool isMatch;
							if (helper.m_ButtonClickDelegate != null)
							{
								isMatch = helper.m_ButtonClickDelegate.Equals(handler);
							}
							else
							{
								isMatch = false;
							}
							if (isMatch)
							{
								// Only the first match is removed; a handler added twice needs two
								// removals.
								this.m_aEventSinkHelpers.RemoveAt(i);
								this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
								if (count == 1)
								{
									Marshal.ReleaseComObject(this.m_ConnectionPoint);
									this.m_ConnectionPoint = null;
									this.m_aEventSinkHelpers = null;
								}
								break;
							}
							else
							{
								i++;
							}
						}
						while (i < count);
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public __clsMELTEDORWaitProgress_EventProvider(object pContainer)
		{
			this.m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
		}

		public void Dispose()
		{
			// Runs the nonpublic Finalize method through reflection, then suppresses finalization
			// so the garbage collector does not run it again.
			this.GetType().GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}
}
