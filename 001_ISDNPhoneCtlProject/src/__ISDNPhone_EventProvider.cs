/*
 * Connects the COM object given to the constructor to .NET event handlers through a single COM
 * connection point. The constructor keeps the object as an IConnectionPointContainer. The first
 * handler added to any event runs Init, which finds the connection point and creates the list of
 * sink helpers that all events share. Each add creates a sink helper, registers it with Advise,
 * stores the returned cookie and the handler in it, and appends it to the list; each remove finds
 * the oldest helper holding an equal handler for that event, drops it and calls Unadvise. When the
 * last helper goes, the connection point is released and both shared fields are reset to null, so
 * the next add starts over with Init; every accessor runs under one lock on the provider instance.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Threading;

namespace ISDNPhoneCtlProject
{
	// Helper class containing Find/Advise/Unadvise methods for IConnectionPoints
	internal sealed class __ISDNPhone_EventProvider : __ISDNPhone_Event, IDisposable
	{
		/// <summary>
		/// Set once by the constructor and afterwards only read, by Init when it looks up the
		/// connection point. The teardown in the remove accessors never resets it, so a later add
		/// can run Init again against the same container.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;

		/// <summary>
		/// Holds one sink helper per active subscription, for all events alike; which event a
		/// helper serves shows only in which of its delegate fields is non-null. It is null until
		/// Init runs and again after the last helper has been removed.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// The one connection point on which the helpers of every event are advised. The add
		/// accessors treat a null value as the sign that Init must run, and the remove accessors
		/// set it back to null when they clear the helper list.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Looks up the connection point and starts an empty helper list. Only the add accessors
		/// call it, while they hold the lock and only when m_ConnectionPoint is null.
		/// </summary>
		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			// The interface id passed to FindConnectionPoint is built from this fixed 16-byte
			// array; Guid's byte-array constructor requires exactly 16 bytes.
			Guid riid = new Guid(new byte[16]
			{
				207, 160, 42, 75, 150, 157, 91, 69,
				151, 222, 12, 47, 75, 25, 229, 85
			});
			// This interop signature turns a failing HRESULT into an exception, for example when
			// the container has no connection point for this id. The exception leaves the calling
			// add accessor after its finally block has released the lock.
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out connectionPoint);
			// Assigned only after the lookup has returned, so a lookup that throws leaves
			// m_ConnectionPoint null and the next add tries Init again.
			m_ConnectionPoint = connectionPoint;
			// Starts empty; the add accessor that called Init appends its own helper right after.
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Each handler added gets its own sink helper and its own Advise cookie, so adding the
		/// same handler twice makes two separate registrations on the connection point.
		/// </summary>
		public event __ISDNPhone_IncomingCallEventHandler IncomingCall
		{
			add
			{
				// Taken on the provider itself and shared by every add and remove accessor of
				// every event, so Init, Advise, Unadvise and the list changes cannot interleave
				// between threads.
				Monitor.Enter(this);
				try
				{
					// Null both before the first subscription and after the last one was removed,
					// so this creates or recreates the connection point and the helper list on
					// demand.
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					// A new helper for every add, even when the same handler is already
					// subscribed; it carries only this event's delegate.
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					// Advise runs before the helper is stored. If it throws, nothing is added to
					// the list, so the list holds only helpers that Advise accepted.
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					// The cookie identifies this registration to the connection point; the remove
					// accessor passes it back to Unadvise.
					sinkHelper.m_dwCookie = pdwCookie;
					// This is the only delegate field set on the helper, which is how the remove
					// accessors tell apart the helpers of different events.
					sinkHelper.m_IncomingCallDelegate = value;
					// Appended at the end, so the list keeps subscription order and remove
					// searches it from oldest to newest.
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			// Removes at most one subscription: the oldest helper whose IncomingCall delegate
			// equals value. Removing a handler that was never added, or null, finds no match and
			// changes nothing.
			remove
			{
				Monitor.Enter(this);
				try
				{
					// Null when nothing has been subscribed yet or after the last helper was
					// removed; the remove then does nothing.
					if (m_aEventSinkHelpers != null)
					{
						// Read before RemoveAt, so it still includes the helper about to be
						// removed.
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						// The list can be empty but non-null when Advise threw right after Init;
						// the search is skipped then.
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								// Every entry is a sink helper whichever event it serves, so this
								// cast holds for helpers added by any event.
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								// Delegate.Equals compares target and method, and for multicast
								// delegates the whole invocation list, so a new delegate built
								// from the same method on the same object also matches. Helpers of
								// other events have this field null and are passed over.
								if (sinkHelper.m_IncomingCallDelegate != null && sinkHelper.m_IncomingCallDelegate.Equals(value))
								{
									break;
								}
								index++;
								// Reaching the end without a match returns with nothing changed; a
								// return inside try still runs the finally block, so the lock is
								// released.
								if (index >= count)
								{
									return;
								}
							}
							// Taken out of the list first and then unregistered with the cookie
							// stored when it was added.
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// count is the size before removal, so count <= 1 means the list is
							// now empty. Example: one handler on IncomingCall and one on Connected
							// give count 2 when the first is removed, so the connection point
							// stays; removing the second sees count 1 and tears everything down.
							if (count <= 1)
							{
								// Releases the runtime callable wrapper's reference to the
								// connection point. The field is set to null right after, so later
								// code does not use the released wrapper and the next add gets a
								// new one through Init.
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								// Clearing the list as well makes every remove accessor return
								// early until an add runs Init again.
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Stores its handler in m_IncomingCallAdditionalNumberInformationDelegate. Because all
		/// events share one helper list, its remove search also walks past IncomingCall helpers,
		/// whose field for this event is null.
		/// </summary>
		public event __ISDNPhone_IncomingCallAdditionalNumberInformationEventHandler IncomingCallAdditionalNumberInformation
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					// Any event's add can be the one that runs Init; a first subscription here
					// creates the connection point that handlers of other events added later
					// reuse.
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_IncomingCallAdditionalNumberInformationDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_IncomingCallAdditionalNumberInformationDelegate != null && sinkHelper.m_IncomingCallAdditionalNumberInformationDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// Teardown depends on the helpers of all events together, not just
							// this one's: with one IncomingCall helper still present, count here
							// is 2 and the connection point stays.
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_IncomingPhoneCallDelegate. Adding it three times leaves three helpers
		/// with three cookies, and each remove takes out only the oldest of them.
		/// </summary>
		public event __ISDNPhone_IncomingPhoneCallEventHandler IncomingPhoneCall
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_IncomingPhoneCallDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_IncomingPhoneCallDelegate != null && sinkHelper.m_IncomingPhoneCallDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_CallProgressDelegate. A remove that finds no matching CallProgress
		/// helper returns early and skips both Unadvise and the teardown.
		/// </summary>
		public event __ISDNPhone_CallProgressEventHandler CallProgress
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_CallProgressDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_CallProgressDelegate != null && sinkHelper.m_CallProgressDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_ConnectedDelegate. Example: with helpers [IncomingCall, Connected,
		/// Connected], removing the Connected handler passes index 0 (field null), stops at index 1
		/// and removes it; count was 3, so nothing is released.
		/// </summary>
		public event __ISDNPhone_ConnectedEventHandler Connected
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_ConnectedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_ConnectedDelegate != null && sinkHelper.m_ConnectedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_DisconnectedDelegate. As in every add here, an exception from Init or
		/// Advise reaches the subscriber after the lock has been released.
		/// </summary>
		public event __ISDNPhone_DisconnectedEventHandler Disconnected
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_DisconnectedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_DisconnectedDelegate != null && sinkHelper.m_DisconnectedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_HeldDelegate. The cookie Advise returns here is kept only in this
		/// helper, so only this event's remove accessor ever unregisters it.
		/// </summary>
		public event __ISDNPhone_HeldEventHandler Held
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_HeldDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_HeldDelegate != null && sinkHelper.m_HeldDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_RetrievedDelegate. Each subscription costs one Advise call on the
		/// shared connection point; events do not get connection points of their own.
		/// </summary>
		public event __ISDNPhone_RetrievedEventHandler Retrieved
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_RetrievedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_RetrievedDelegate != null && sinkHelper.m_RetrievedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_SuspendedDelegate. Removal compares with Equals rather than reference
		/// identity, so a new delegate for the same method and target removes the earlier
		/// subscription.
		/// </summary>
		public event __ISDNPhone_SuspendedEventHandler Suspended
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_SuspendedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_SuspendedDelegate != null && sinkHelper.m_SuspendedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_ResumedDelegate. Removing the only helper left, whichever event it
		/// belongs to, releases the connection point and clears the list.
		/// </summary>
		public event __ISDNPhone_ResumedEventHandler Resumed
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_ResumedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_ResumedDelegate != null && sinkHelper.m_ResumedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_DialtonesDelegate. After a full teardown, adding a Dialtones handler
		/// runs Init again and gets a new connection point and an empty list.
		/// </summary>
		public event __ISDNPhone_DialtonesEventHandler Dialtones
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_DialtonesDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_DialtonesDelegate != null && sinkHelper.m_DialtonesDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_UserMessageDelegate. Its accessors take the same lock as all other
		/// events, so a teardown in another event's remove cannot happen halfway through this add.
		/// </summary>
		public event __ISDNPhone_UserMessageEventHandler UserMessage
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_UserMessageDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_UserMessageDelegate != null && sinkHelper.m_UserMessageDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_IncomingAudioFormatDelegate. The remove search is linear over the
		/// helpers of all events, so its cost grows with the total number of subscriptions.
		/// </summary>
		public event __ISDNPhone_IncomingAudioFormatEventHandler IncomingAudioFormat
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_IncomingAudioFormatDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_IncomingAudioFormatDelegate != null && sinkHelper.m_IncomingAudioFormatDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_InformationElementDelegate. A remove before any add, on this or any
		/// other event, finds a null list and returns.
		/// </summary>
		public event __ISDNPhone_InformationElementEventHandler InformationElement
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_InformationElementDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_InformationElementDelegate != null && sinkHelper.m_InformationElementDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_GiveMoreDataDelegate. The helper is appended only after Advise has
		/// returned a cookie, so if Advise fails here the list and the other events' helpers stay
		/// unchanged.
		/// </summary>
		public event __ISDNPhone_GiveMoreDataEventHandler GiveMoreData
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_GiveMoreDataDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_GiveMoreDataDelegate != null && sinkHelper.m_GiveMoreDataDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_YouGotDataDelegate. When the teardown branch runs, Unadvise for the
		/// removed helper has already been called, so the release comes after the last
		/// unregistration.
		/// </summary>
		public event __ISDNPhone_YouGotDataEventHandler YouGotData
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_YouGotDataDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_YouGotDataDelegate != null && sinkHelper.m_YouGotDataDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_DebuggingMessageDelegate. As in every remove here, a handler that
		/// matches nothing leaves the lock released through the finally block.
		/// </summary>
		public event __ISDNPhone_DebuggingMessageEventHandler DebuggingMessage
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_DebuggingMessageDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_DebuggingMessageDelegate != null && sinkHelper.m_DebuggingMessageDelegate.Equals(value))
								{
									// The break leaves index and sinkHelper pointing at the match,
									// and the steps after the loop use both to remove and
									// unregister it.
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_FilePlaybackStartedDelegate. Example: with a single
		/// FilePlaybackStarted helper, count is 1, so removing that handler unregisters it and then
		/// releases the connection point.
		/// </summary>
		public event __ISDNPhone_FilePlaybackStartedEventHandler FilePlaybackStarted
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_FilePlaybackStartedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_FilePlaybackStartedDelegate != null && sinkHelper.m_FilePlaybackStartedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_FilePlaybackFinishedDelegate. When no helper matches, the return comes
		/// before RemoveAt, so the list stays as it was.
		/// </summary>
		public event __ISDNPhone_FilePlaybackFinishedEventHandler FilePlaybackFinished
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_FilePlaybackFinishedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_FilePlaybackFinishedDelegate != null && sinkHelper.m_FilePlaybackFinishedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_FileRecordingStartedDelegate. The list stores its entries as object,
		/// and the add accessors are the only code that fills it, which is what the cast in each
		/// search step relies on.
		/// </summary>
		public event __ISDNPhone_FileRecordingStartedEventHandler FileRecordingStarted
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_FileRecordingStartedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_FileRecordingStartedDelegate != null && sinkHelper.m_FileRecordingStartedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Handler kept in m_FileRecordingStoppedDelegate. It follows the same lock, Init, Advise
		/// and search steps as every other event.
		/// </summary>
		public event __ISDNPhone_FileRecordingStoppedEventHandler FileRecordingStopped
		{
			add
			{
				Monitor.Enter(this);
				try
				{
					if (m_ConnectionPoint == null)
					{
						Init();
					}
					__ISDNPhone_SinkHelper sinkHelper = new __ISDNPhone_SinkHelper();
					int pdwCookie = 0;
					m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
					sinkHelper.m_dwCookie = pdwCookie;
					sinkHelper.m_FileRecordingStoppedDelegate = value;
					m_aEventSinkHelpers.Add(sinkHelper);
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
			remove
			{
				Monitor.Enter(this);
				try
				{
					if (m_aEventSinkHelpers != null)
					{
						int count = m_aEventSinkHelpers.Count;
						int index = 0;
						if (index < count)
						{
							__ISDNPhone_SinkHelper sinkHelper;
							while (true)
							{
								sinkHelper = (__ISDNPhone_SinkHelper)m_aEventSinkHelpers[index];
								if (sinkHelper.m_FileRecordingStoppedDelegate != null && sinkHelper.m_FileRecordingStoppedDelegate.Equals(value))
								{
									break;
								}
								index++;
								if (index >= count)
								{
									return;
								}
							}
							m_aEventSinkHelpers.RemoveAt(index);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (count <= 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
						}
					}
				}
				finally
				{
					Monitor.Exit(this);
				}
			}
		}

		/// <summary>
		/// Only stores the object as a connection point container; the cast throws
		/// InvalidCastException if the object does not implement IConnectionPointContainer. No
		/// connection point is looked up until the first handler is added.
		/// </summary>
		public __ISDNPhone_EventProvider(object RCWAttachedObject)
		{
			m_ConnectionPointContainer = (IConnectionPointContainer)RCWAttachedObject;
		}

		/// <summary>
		/// Finalize is looked up on object as a non-public instance method and invoked on this
		/// instance.
		/// </summary>
		public void Dispose()
		{
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			// Keeps the runtime from calling the finalizer again when this object is collected.
			GC.SuppressFinalize(this);
		}
	}
}
