/*
 * Connects a COM event source to .NET delegates for the DModelViewEvents event set. The
 * constructor only stores the source as a connection-point container. The first add_ call runs
 * Init, which looks up the connection point and creates the helper list. Each add_ advises a new
 * DModelViewEvents_SinkHelper carrying one delegate and its cookie. Each remove_ unadvises the
 * first helper whose matching delegate equals the argument, and if that helper was the only one
 * left, it releases the connection point so the next add starts over. Every add and remove runs
 * under a lock on the instance.
 */
namespace LanroLio
{
	using System;
	using System.Runtime.InteropServices;

	internal sealed partial class DModelViewEvents_EventProvider : DModelViewEvents_Event , IDisposable
	{
		/// <summary>
		/// Event source cast in the constructor; it lives as long as the provider and is reused by
		/// Init each time the connection point has been released.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// One sink helper per successful add, in subscription order. It is null before the first
		/// add and again after the last helper is removed, which is what the remove methods test
		/// for.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Connection point found by Init. Null means no subscription is live, and the add methods
		/// check this to decide whether to call Init.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

				
		/// <summary>
		/// Called only from the add methods, under the lock, when m_ConnectionPoint is null. It
		/// fetches the connection point from the container and starts a new empty helper list.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
			// Interface ID passed to FindConnectionPoint to select which outgoing interface the
			// source will call back on.
			System.Guid tmpGuid = new System.Guid(new byte[] { 0x4c,0x3d,0xa3,0x83,0xc5,0x37,0xce,0x11,0xbf,0xd4,0x0,0x40,0x5,0x13,0xbb,0x57});
			m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out pConnectionPoint);
			m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint) pConnectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		#region DModelViewEvents_EventProvider Members

				
		/// <summary>
		/// Subscribes one RepaintNotify handler by giving the COM source its own sink helper.
		/// Adding the same delegate twice creates two helpers with two cookies, and each needs its
		/// own remove.
		/// </summary>
		public void add_RepaintNotify(DModelViewEvents_RepaintNotifyEventHandler ev)
		{
			lock(this)
			{
				// Lazy connect: the first subscription, or the first after all were removed, calls
				// Init here.
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				// Advise registers the helper with the source and returns the cookie that Unadvise
				// needs later; if Advise throws, the helper never reaches the list.
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				// Only this event's delegate field is set, which is how remove_RepaintNotify tells
				// this helper apart from helpers of other events in the same list.
				tmpSinkHelper.m_RepaintNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Unsubscribes the first helper, in add order, whose RepaintNotify delegate equals ev. A
		/// handler never added, or a call before any add, changes nothing.
		/// </summary>
		public void remove_RepaintNotify(DModelViewEvents_RepaintNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					// The count is taken before removal and includes the match, so a value of 1
					// means the matching helper was the last subscription of any event.
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						// Delegate Equals compares target and method, so a new delegate built from
						// the same method and object still matches the stored one.
						if((sinkHelper.m_RepaintNotifyDelegate != null) && (sinkHelper.m_RepaintNotifyDelegate.Equals(ev))) 
						{
							// The loop stops right after this removal, so the shifted indexes and
							// the stale count are never used.
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// Worked case: with helpers for RepaintNotify and PrintNotify,
							// removing RepaintNotify sees helperNumber 2 and keeps the connection;
							// removing PrintNotify next sees 1 and tears it down.
							if(helperNumber == 1) 
							{
								// Releases the runtime callable wrapper. Nulling both fields then
								// returns the provider to its state before any subscription, so a
								// later add calls Init again.
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							// One call removes at most one helper, matching one earlier add.
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Same pattern as add_RepaintNotify, but the handler goes into the ViewChangeNotify field,
		/// so only remove_ViewChangeNotify can match it.
		/// </summary>
		public void add_ViewChangeNotify(DModelViewEvents_ViewChangeNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_ViewChangeNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Matches only on the ViewChangeNotify field; helpers whose field is null for this event
		/// are skipped by the null test.
		/// </summary>
		public void remove_ViewChangeNotify(DModelViewEvents_ViewChangeNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_ViewChangeNotifyDelegate != null) && (sinkHelper.m_ViewChangeNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// The last helper of any event, not just this one, ends the
							// connection.
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a DestroyNotify handler through a new helper and cookie, connecting first if
		/// no connection point is held.
		/// </summary>
		public void add_DestroyNotify(DModelViewEvents_DestroyNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_DestroyNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Finds the helper by its DestroyNotify field and unadvises it with its own cookie. It
		/// drops the connection when the list held only that helper.
		/// </summary>
		public void remove_DestroyNotify(DModelViewEvents_DestroyNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_DestroyNotifyDelegate != null) && (sinkHelper.m_DestroyNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							// The cookie saved at add time identifies this one advise to the
							// source.
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a RepaintPostNotify handler; the helper stores the delegate in its
		/// RepaintPostNotify field alongside the cookie.
		/// </summary>
		public void add_RepaintPostNotify(DModelViewEvents_RepaintPostNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_RepaintPostNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest RepaintPostNotify helper equal to ev; if the list is already null,
		/// there is nothing to unadvise.
		/// </summary>
		public void remove_RepaintPostNotify(DModelViewEvents_RepaintPostNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_RepaintPostNotifyDelegate != null) && (sinkHelper.m_RepaintPostNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a BufferSwapNotify handler with its own helper and cookie, sharing the one
		/// connection point with every other event.
		/// </summary>
		public void add_BufferSwapNotify(DModelViewEvents_BufferSwapNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_BufferSwapNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest matching BufferSwapNotify helper and disconnects if it was the sole
		/// entry.
		/// </summary>
		public void remove_BufferSwapNotify(DModelViewEvents_BufferSwapNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_BufferSwapNotifyDelegate != null) && (sinkHelper.m_BufferSwapNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a DestroyNotify2 handler, separate from DestroyNotify, through its own helper
		/// field.
		/// </summary>
		public void add_DestroyNotify2(DModelViewEvents_DestroyNotify2EventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_DestroyNotify2Delegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Matches on DestroyNotify2 only; a DestroyNotify subscription with the same delegate is
		/// not touched.
		/// </summary>
		public void remove_DestroyNotify2(DModelViewEvents_DestroyNotify2EventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_DestroyNotify2Delegate != null) && (sinkHelper.m_DestroyNotify2Delegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a PerspectiveViewNotify handler, connecting on demand.
		/// </summary>
		public void add_PerspectiveViewNotify(DModelViewEvents_PerspectiveViewNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_PerspectiveViewNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest PerspectiveViewNotify helper equal to ev, with the same last-helper
		/// teardown as the other removes.
		/// </summary>
		public void remove_PerspectiveViewNotify(DModelViewEvents_PerspectiveViewNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_PerspectiveViewNotifyDelegate != null) && (sinkHelper.m_PerspectiveViewNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a RenderLayer0Notify handler through a new advised helper.
		/// </summary>
		public void add_RenderLayer0Notify(DModelViewEvents_RenderLayer0NotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_RenderLayer0NotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest RenderLayer0Notify helper equal to ev and releases the connection
		/// point when none remain.
		/// </summary>
		public void remove_RenderLayer0Notify(DModelViewEvents_RenderLayer0NotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_RenderLayer0NotifyDelegate != null) && (sinkHelper.m_RenderLayer0NotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a UserClearSelectionsNotify handler through a new advised helper.
		/// </summary>
		public void add_UserClearSelectionsNotify(DModelViewEvents_UserClearSelectionsNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_UserClearSelectionsNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest UserClearSelectionsNotify helper equal to ev; duplicates added
		/// earlier stay subscribed until removed one by one.
		/// </summary>
		public void remove_UserClearSelectionsNotify(DModelViewEvents_UserClearSelectionsNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_UserClearSelectionsNotifyDelegate != null) && (sinkHelper.m_UserClearSelectionsNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a PrintNotify handler through a new advised helper.
		/// </summary>
		public void add_PrintNotify(DModelViewEvents_PrintNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_PrintNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest PrintNotify helper equal to ev and disconnects if it was the only
		/// one.
		/// </summary>
		public void remove_PrintNotify(DModelViewEvents_PrintNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_PrintNotifyDelegate != null) && (sinkHelper.m_PrintNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a GraphicsRenderPostNotify handler through a new advised helper.
		/// </summary>
		public void add_GraphicsRenderPostNotify(DModelViewEvents_GraphicsRenderPostNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_GraphicsRenderPostNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest GraphicsRenderPostNotify helper equal to ev, with the same teardown
		/// rule.
		/// </summary>
		public void remove_GraphicsRenderPostNotify(DModelViewEvents_GraphicsRenderPostNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_GraphicsRenderPostNotifyDelegate != null) && (sinkHelper.m_GraphicsRenderPostNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a DisplayModeChangePreNotify handler through a new advised helper.
		/// </summary>
		public void add_DisplayModeChangePreNotify(DModelViewEvents_DisplayModeChangePreNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_DisplayModeChangePreNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest DisplayModeChangePreNotify helper equal to ev; the Post variant
		/// below keeps separate helpers.
		/// </summary>
		public void remove_DisplayModeChangePreNotify(DModelViewEvents_DisplayModeChangePreNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_DisplayModeChangePreNotifyDelegate != null) && (sinkHelper.m_DisplayModeChangePreNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
				
		/// <summary>
		/// Subscribes a DisplayModeChangePostNotify handler through a new advised helper.
		/// </summary>
		public void add_DisplayModeChangePostNotify(DModelViewEvents_DisplayModeChangePostNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_ConnectionPoint == null)
				{
					this.Init();
				}
				DModelViewEvents_SinkHelper tmpSinkHelper = new DModelViewEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(tmpSinkHelper, out cookie);
				tmpSinkHelper.m_dwCookie = cookie;
				tmpSinkHelper.m_DisplayModeChangePostNotifyDelegate = ev;
				m_aEventSinkHelpers.Add(tmpSinkHelper);
			}
		}

				
		/// <summary>
		/// Removes the earliest DisplayModeChangePostNotify helper equal to ev and drops the
		/// connection after the last helper of any event goes.
		/// </summary>
		public void remove_DisplayModeChangePostNotify(DModelViewEvents_DisplayModeChangePostNotifyEventHandler ev)
		{
			lock(this)
			{
				if(m_aEventSinkHelpers != null)
				{
					int helperNumber = m_aEventSinkHelpers.Count;
					for(int i=0;i<helperNumber; i++)
					{
						DModelViewEvents_SinkHelper sinkHelper = (DModelViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if((sinkHelper.m_DisplayModeChangePostNotifyDelegate != null) && (sinkHelper.m_DisplayModeChangePostNotifyDelegate.Equals(ev))) 
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if(helperNumber == 1) 
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}

		#endregion DModelViewEvents_EventProvider Members

		/// <summary>
		/// Only casts and stores the source, so no COM call happens until the first add. A non-null
		/// source that is not a connection-point container makes this cast throw
		/// InvalidCastException.
		/// </summary>
		public DModelViewEvents_EventProvider(object EventsSource) 
		{ 
			m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)EventsSource;
		}

        /// <summary>
        /// Disposal reuses the class's Finalize logic, and SuppressFinalize afterwards stops the GC
        /// from running the finalizer again for this instance.
        /// </summary>
        public void Dispose() 
		{
			Finalize(); 
			System.GC.SuppressFinalize(this);
		}
	}
}
