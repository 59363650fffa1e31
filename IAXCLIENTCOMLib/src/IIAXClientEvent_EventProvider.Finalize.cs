namespace IAXCLIENTCOMLib
{
	using System.Runtime.InteropServices;

	internal sealed partial class  IIAXClientEvent_EventProvider
	{
		/// <summary>
		///		Unadvises every sink still connected and releases the connection point (Dispose).
		/// </summary>
		private new void Finalize()
		{
			lock( this )
			{
				if( m_ConnectionPoint != null )
				{
					foreach( IIAXClientEvent_SinkHelper sinkHelper in m_aEventSinkHelpers )
					{
						m_ConnectionPoint.Unadvise( sinkHelper.m_dwCookie );
					}
					Marshal.ReleaseComObject( m_ConnectionPoint );
					m_ConnectionPoint = null;
					m_aEventSinkHelpers = null;
				}
			}
		}
	}
}
