// Stand-in: the connection point a native ActiveX control offers its host. Keeps the sinks that
// a wrapper advises and fires the control's events on them.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;

namespace StandIns
{
	public class ConnectionPoint<TEvents> : IConnectionPoint, IConnectionPointContainer where TEvents : class
	{
		private readonly Dictionary<int, TEvents> sinks = new Dictionary<int, TEvents>();
		private int nextCookie = 1;

		/// <summary>
		/// Calls every advised sink, on the caller's thread.
		/// </summary>
		public void Fire(Action<TEvents> raise)
		{
			foreach (TEvents sink in new List<TEvents>(sinks.Values))
			{
				raise(sink);
			}
		}

		public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
		{
			if (riid != typeof(TEvents).GUID)
			{
				throw new ArgumentException("No connection point for " + riid);
			}
			ppCP = this;
		}

		public void Advise(object pUnkSink, out int pdwCookie)
		{
			pdwCookie = nextCookie++;
			sinks[pdwCookie] = (TEvents) pUnkSink;
		}

		public void Unadvise(int dwCookie)
		{
			sinks.Remove(dwCookie);
		}

		public void GetConnectionInterface(out Guid pIID)
		{
			pIID = typeof(TEvents).GUID;
		}

		public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
		{
			ppCPC = this;
		}

		public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
		{
			throw new NotSupportedException();
		}

		public void EnumConnections(out IEnumConnections ppEnum)
		{
			throw new NotSupportedException();
		}
	}
}
