using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;
using Melrera;

namespace MelreraExample
{
	/// <summary>
	/// Stands for the driver's control: its connection point keeps the advised sinks and fires
	/// FPError on each.
	/// </summary>
	class Control : IConnectionPointContainer, IConnectionPoint
	{
		private readonly Dictionary<int, __MivolixFPControl_SinkHelper> sinks = new Dictionary<int, __MivolixFPControl_SinkHelper>();
		private int lastCookie;

		public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { ppCP = this; }
		public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = ++lastCookie; sinks.Add(pdwCookie, (__MivolixFPControl_SinkHelper)pUnkSink); }
		public void Unadvise(int dwCookie) { sinks.Remove(dwCookie); }
		public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotImplementedException(); }
		public void GetConnectionInterface(out Guid pIID) { throw new NotImplementedException(); }
		public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = this; }
		public void EnumConnections(out IEnumConnections ppEnum) { throw new NotImplementedException(); }

		public void FireFPError(short a, int b)
		{
			foreach (__MivolixFPControl_SinkHelper sink in new List<__MivolixFPControl_SinkHelper>(sinks.Values))
			{
				sink.FPError(ref a, ref b);
			}
		}
	}

	static class Program
	{
		static void Main()
		{
			Control control = new Control();
			__MivolixFPControl_EventProvider events = new __MivolixFPControl_EventProvider(control);
			__MivolixFPControl_FPErrorEventHandler printer = delegate(ref short a, ref int b) { Console.WriteLine("FPError " + a + " " + b); };
			__MivolixFPControl_FPErrorEventHandler log = delegate(ref short a, ref int b) { Console.WriteLine("logged FPError " + a + " " + b); };

			events.add_FPError(printer);
			events.add_FPError(log);
			control.FireFPError(3, 1042);

			// Removing the last handler releases the connection point with Marshal.ReleaseComObject,
			// which throws under Mono for this control that is not a COM object: one handler stays.
			events.remove_FPError(log);
			control.FireFPError(7, 2001);

			// Dispose unadvises the handler that is left.
			events.Dispose();
			control.FireFPError(9, 9);
		}
	}
}
