/*
 * Bridges a COM object's connection-point events to .NET event subscriptions for the
 * IIAXClientEvent interface. The constructor stores the object as an IConnectionPointContainer.
 * The first add accessor on any event calls Init to look up the connection point and create the
 * helper list. Each add accessor then advises the connection point with a new
 * IIAXClientEvent_SinkHelper, which gets its own cookie and one delegate slot, and keeps that
 * helper in the list. Each remove accessor finds the matching helper, unadvises it, and releases
 * the connection point and list once the last helper is gone, so the next add starts over through
 * Init.
 */
namespace IAXCLIENTCOMLib
{
	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.InteropServices.ComTypes;
	using System.Collections;


	/// <summary>
	///		IConnectionPoint-based Event Implementation for IIAXClientEvent.
	///</summary>
	internal sealed partial class  IIAXClientEvent_EventProvider: IIAXClientEvent_Event, IDisposable
	{
		/// <summary>
		/// Supplied by the constructor and kept for the object's lifetime, so Init can look up the
		/// connection point again after it has been released.
		/// </summary>
		private IConnectionPointContainer m_ConnectionPointContainer;
		/// <summary>
		/// One entry per active subscription across all nine events, in the order they were added;
		/// it is null before the first add and after the last remove.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means no subscription is active; every add accessor checks this and calls Init to
		/// look the connection point up again.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		///		Finds the IIAXClientEvent IConnectionPoint.
		/// </summary>
		private void Init()
		{
			// The interface's Guid is copied into a local because FindConnectionPoint takes it by
			// ref.
			Guid iid = typeof(IIAXClientEvent).GUID;
			// Looks up the connection point for the event interface identified by this IID.
			m_ConnectionPointContainer.FindConnectionPoint( ref iid , out m_ConnectionPoint );

			// Init replaces the list with an empty one, so it is only called when the connection
			// point is null, which the remove accessors pair with a null list.
			m_aEventSinkHelpers = new ArrayList();
		}
		/// <summary>
		///		add event delegate for IIAXClientEvent.Levels
		/// </summary>
		public event IIAXClientEvent_LevelsEventHandler Levels { add
		{
			// Every accessor locks the same object, so checking, initialising, advising and list
			// changes run one at a time across all events.
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Each subscription gets its own helper and its own Advise connection rather than
				// sharing one sink, so the source calls each helper separately.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				// The cookie returned here is the only handle Unadvise accepts, so it is stored on
				// the helper before the helper is listed.
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				// Only the Levels slot is set; the helper's other delegate fields stay unset,
				// which is what lets the other remove accessors skip it.
				sinkHelper.m_LevelsDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.Levels
		/// </summary>
		remove
		{
			lock( this )
			{
				// A null list means nothing was ever added or everything was already removed, so
				// removing is then a no-op.
				if( m_aEventSinkHelpers != null )
				{
					// The count is captured before any removal; the loop breaks right after
					// RemoveAt, so the shrinking list is never indexed past its end.
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						// Matches by delegate equality, so the same handler added twice has two
						// helpers and one remove detaches only the first of them. Example: helpers
						// [Levels h, Text t, Levels h]; removing h takes index 0, leaving [Text t,
						// Levels h].
						if(  sinkHelper.m_LevelsDelegate != null && sinkHelper.m_LevelsDelegate.Equals( value ) ) 
						{
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							// Since cnt was taken before RemoveAt, a value of 1 means the list is
							// now empty. With helpers [Levels h, Text t], removing h sees cnt 2,
							// so the connection point stays and t keeps receiving events.
							if( cnt <= 1 )
							{
								// With no helpers left, the COM reference to the connection point
								// is released and both fields are cleared, returning the provider
								// to its state before the first add.
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}



		/// <summary>
		///		add event delegate for IIAXClientEvent.Messages
		/// </summary>
		public event IIAXClientEvent_MessagesEventHandler Messages { add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Follows the same add sequence as Levels, filling only the Messages slot of a
				// fresh helper.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_MessagesDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.Messages
		/// </summary>
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						// Helpers created for other events have a null Messages slot, so only
						// Messages subscriptions can match here.
						if(  sinkHelper.m_MessagesDelegate != null && sinkHelper.m_MessagesDelegate.Equals( value ) ) 
						{
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							// Runs only when the removed helper was the last one of any event
							// kind, not just the last Messages handler.
							if( cnt <= 1 )
							{
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}



		/// <summary>
		///		add event delegate for IIAXClientEvent.Registration
		/// </summary>
		public event IIAXClientEvent_RegistrationEventHandler Registration { add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Follows the same add sequence as Levels, with only the Registration slot filled.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_RegistrationDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.Registration
		/// </summary>
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						// A handler that was never added finds no match, and the loop ends without
						// changing anything.
						if(  sinkHelper.m_RegistrationDelegate != null && sinkHelper.m_RegistrationDelegate.Equals( value ) ) 
						{
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							if( cnt <= 1 )
							{
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}



		/// <summary>
		///		add event delegate for IIAXClientEvent.Text
		/// </summary>
		public event IIAXClientEvent_TextEventHandler Text { add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Follows the same add sequence as Levels, with only the Text slot filled.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_TextDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.Text
		/// </summary>
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						if(  sinkHelper.m_TextDelegate != null && sinkHelper.m_TextDelegate.Equals( value ) ) 
						{
							// The helper is taken out of the list before Unadvise is called with
							// its stored cookie.
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							if( cnt <= 1 )
							{
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}



		/// <summary>
		///		add event delegate for IIAXClientEvent.ErrorEv
		/// </summary>
		public event IIAXClientEvent_ErrorEvEventHandler ErrorEv { add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Follows the same add sequence as Levels, with only the ErrorEv slot filled.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ErrorEvDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.ErrorEv
		/// </summary>
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						if(  sinkHelper.m_ErrorEvDelegate != null && sinkHelper.m_ErrorEvDelegate.Equals( value ) ) 
						{
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							// Teardown is shared across event kinds, so removing the last ErrorEv
							// handler keeps the connection point alive while a helper for any
							// other event remains.
							if( cnt <= 1 )
							{
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}



		/// <summary>
		///		add event delegate for IIAXClientEvent.State
		/// </summary>
		public event IIAXClientEvent_StateEventHandler State { add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Follows the same add sequence as Levels, with only the State slot filled.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_StateDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.State
		/// </summary>
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						// Only helpers whose State slot holds an equal delegate match; the first
						// match ends the search.
						if(  sinkHelper.m_StateDelegate != null && sinkHelper.m_StateDelegate.Equals( value ) ) 
						{
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							if( cnt <= 1 )
							{
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}



		/// <summary>
		///		add event delegate for IIAXClientEvent.Netstat
		/// </summary>
		public event IIAXClientEvent_NetstatEventHandler Netstat { add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Follows the same add sequence as Levels, with only the Netstat slot filled.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_NetstatDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.Netstat
		/// </summary>
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						if(  sinkHelper.m_NetstatDelegate != null && sinkHelper.m_NetstatDelegate.Equals( value ) ) 
						{
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							// When this was the only helper, releasing here means a later add on
							// any event calls Init again.
							if( cnt <= 1 )
							{
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}



		/// <summary>
		///		add event delegate for IIAXClientEvent.DTMF
		/// </summary>
		public event IIAXClientEvent_DTMFEventHandler DTMF { add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Follows the same add sequence as Levels, with only the DTMF slot filled.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_DTMFDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.DTMF
		/// </summary>
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						// Equality on the delegate means a new delegate built from the same target
						// and method also matches the stored one.
						if(  sinkHelper.m_DTMFDelegate != null && sinkHelper.m_DTMFDelegate.Equals( value ) ) 
						{
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							if( cnt <= 1 )
							{
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}



		/// <summary>
		///		add event delegate for IIAXClientEvent.Loopstats
		/// </summary>
		public event IIAXClientEvent_LoopstatsEventHandler Loopstats { add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null ) 
				{
					Init();
				}

				// Follows the same add sequence as Levels, with only the Loopstats slot filled.
				IIAXClientEvent_SinkHelper sinkHelper = new IIAXClientEvent_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise( sinkHelper, out cookie );
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_LoopstatsDelegate = value;
				m_aEventSinkHelpers.Add( sinkHelper );
			}
		}

		/// <summary>
		///		remove event delegate for IIAXClientEvent.Loopstats
		/// </summary>
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					int cnt = m_aEventSinkHelpers.Count;
					for( int i = 0; i < cnt; i++ )
					{
						IIAXClientEvent_SinkHelper sinkHelper = (IIAXClientEvent_SinkHelper)m_aEventSinkHelpers[ i ];
						if(  sinkHelper.m_LoopstatsDelegate != null && sinkHelper.m_LoopstatsDelegate.Equals( value ) ) 
						{
							m_aEventSinkHelpers.RemoveAt( i );
							m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );

							// This is the last of the nine identical teardown checks; any change
							// to the release rule has to be repeated in each of them.
							if( cnt <= 1 )
							{
								Marshal.ReleaseComObject( m_ConnectionPoint );
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}

        /// <summary>
		///		constructor
		/// </summary>
		public IIAXClientEvent_EventProvider( object aContainer ) 
		{
			// The cast throws InvalidCastException if the object does not implement
			// IConnectionPointContainer. No connection point is looked up here; that waits for the
			// first add.
			m_ConnectionPointContainer = (IConnectionPointContainer) aContainer;
		}

		/// <summary>
		/// Dispose hands its work to Finalize, which lives in another part of this partial class.
		/// </summary>
		public void Dispose() 
		{
			Finalize();
			// Suppressing finalization after the explicit call keeps the runtime from finalizing
			// this object a second time.
			GC.SuppressFinalize( this );
		}
	}
}
