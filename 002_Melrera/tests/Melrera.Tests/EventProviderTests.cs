/*
 * Checks three things about the event provider: it delivers FPError to each added handler, it
 * stops delivering to a handler once it is removed, and Dispose unadvises whatever is left. The
 * provider is given an in-memory connection point that it advises and unadvises.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices.ComTypes;
using Xunit;

namespace Melrera.Tests
{
	public class EventProviderTests
	{
		/// <summary>
		/// Stands for the driver's control: a connection point that keeps the advised sinks.
		/// </summary>
		private class ControlConnectionPoint : IConnectionPointContainer, IConnectionPoint
		{
			public readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
			private int lastCookie;

			public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { ppCP = this; }
			public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = ++lastCookie; Sinks.Add(pdwCookie, pUnkSink); }
			/// <summary>
			/// Unadvising a cookie that is not advised fails the test, so a double or wrong
			/// unadvise shows up.
			/// </summary>
			public void Unadvise(int dwCookie) { Assert.True(Sinks.Remove(dwCookie)); }
			public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }
			public void GetConnectionInterface(out Guid pIID) { throw new NotImplementedException(); }
			public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = this; }
			public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }

			public void FireFPError(short a, int b)
			{
				// The sinks are copied first, since a handler that unadvises while firing would
				// otherwise change the dictionary being enumerated.
				foreach (__MivolixFPControl_SinkHelper sink in Sinks.Values.ToList())
				{
					sink.FPError(ref a, ref b);
				}
			}
		}

		[Fact]
		public void FPError_ReachesItsHandlersUntilTheyAreRemovedOrDisposed()
		{
			ControlConnectionPoint control = new ControlConnectionPoint();
			__MivolixFPControl_EventProvider provider = new __MivolixFPControl_EventProvider(control);
			List<string> first = new List<string>();
			List<string> second = new List<string>();
			__MivolixFPControl_FPErrorEventHandler firstHandler = delegate(ref short a, ref int b) { first.Add(a + " " + b); };
			__MivolixFPControl_FPErrorEventHandler secondHandler = delegate(ref short a, ref int b) { second.Add(a + " " + b); };

			provider.add_FPError(firstHandler);
			provider.add_FPError(secondHandler);
			control.FireFPError(3, 1042);

			Assert.Equal(new[] { "3 1042" }, first);
			Assert.Equal(new[] { "3 1042" }, second);

			provider.remove_FPError(firstHandler);
			control.FireFPError(7, 2001);

			Assert.Equal(new[] { "3 1042" }, first);
			Assert.Equal(new[] { "3 1042", "7 2001" }, second);
			// One entry must remain after the removal, for the handler that is still added.
			Assert.Single(control.Sinks);

			provider.Dispose();

			// Dispose unadvises whatever is left, and the assertion in Unadvise has already
			// checked that each cookie was known.
			Assert.Empty(control.Sinks);
		}
	}
}
