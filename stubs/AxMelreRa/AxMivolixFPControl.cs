// STAND-IN for the ActiveX wrapper of the printer driver MelreRa.ocx. The driver, its printer and
// COM can't be had here, and Mono's AxHost can't make the control's window, so this plain Control
// does the driver's part for RalnoVex: it opens the port that RalnoVex.xml sets up, and reads the
// printer's presence from it. It has only the members that Form1_Main calls.
using System;
using System.ComponentModel;
using System.IO;
using System.IO.Ports;
using System.Net;
using System.Net.Sockets;
using System.Windows.Forms;
using System.Xml;

namespace AxMelreRa
{
	public class AxMivolixFPControl : Control, ISupportInitialize
	{
		private TcpClient tcpPrinter;
		private SerialPort serialPrinter;

		public AxHost.State OcxState { get; set; }

		public Melrera.enumEPS_EUROSETTINGS EuroSettings { get; set; }

		public int Major { get { return typeof(AxMivolixFPControl).Assembly.GetName().Version.Major; } }

		public int Minor { get { return typeof(AxMivolixFPControl).Assembly.GetName().Version.Minor; } }

		public int Revision { get { return typeof(AxMivolixFPControl).Assembly.GetName().Version.Build; } }

		public void BeginInit()
		{
		}

		public void EndInit()
		{
		}

		/// <summary>
		/// Opens the port of the communication element of %SystemRoot%\system32\RalnoVex.xml.
		/// Throws when there is no such set-up or the port won't open.
		/// </summary>
		public void CommunicationTest()
		{
			string ralnoVexXml = Environment.GetEnvironmentVariable("SystemRoot") + @"\system32\RalnoVex.xml";
			XmlDocument settings = new XmlDocument();
			using (Stream stream = File.OpenRead(ralnoVexXml))
			{
				settings.Load(stream);
			}
			XmlElement communication = settings.SelectSingleNode("/ralnovex/communication") as XmlElement;
			if (communication == null)
			{
				throw new InvalidOperationException("RalnoVex.xml has no communication set-up");
			}
			if (communication.GetAttribute("modality") == "TCP")
			{
				IPAddress address = IPAddress.Parse(communication.GetAttribute("ipAddress"));
				// No printer of this machine is elsewhere than on its loopback.
				if (!IPAddress.IsLoopback(address))
				{
					throw new SocketException((int)SocketError.HostUnreachable);
				}
				TcpClient client = new TcpClient();
				try
				{
					client.Connect(address, Int32.Parse(communication.GetAttribute("tcpPortNumber")));
				}
				catch
				{
					client.Close();
					throw;
				}
				tcpPrinter = client;
			}
			else
			{
				Parity parity = Parity.None;
				switch (communication.GetAttribute("parity").ToLowerInvariant())
				{
					case "e": parity = Parity.Even; break;
					case "o": parity = Parity.Odd; break;
				}
				SerialPort port = new SerialPort("COM" + communication.GetAttribute("commPort"),
					Int32.Parse(communication.GetAttribute("baudRate")), parity,
					Int32.Parse(communication.GetAttribute("dataBit")),
					Int32.Parse(communication.GetAttribute("stopBit")) == 2 ? StopBits.Two : StopBits.One);
				port.Open();
				serialPrinter = port;
			}
		}

		public bool PortIsOpen()
		{
			return tcpPrinter != null || (serialPrinter != null && serialPrinter.IsOpen);
		}

		public void PortClose()
		{
			if (tcpPrinter != null)
			{
				tcpPrinter.Close();
				tcpPrinter = null;
			}
			if (serialPrinter != null)
			{
				serialPrinter.Close();
				serialPrinter = null;
			}
		}

		/// <summary>
		/// 0 while the port is open and the printer is still there; 1 otherwise.
		/// </summary>
		public short opReadStato(int status)
		{
			if (tcpPrinter != null)
			{
				Socket socket = tcpPrinter.Client;
				// Readable with nothing to read means the printer has closed its end.
				bool closedByPrinter = socket.Poll(500000, SelectMode.SelectRead) && socket.Available == 0;
				return (short)(closedByPrinter ? 1 : 0);
			}
			return (short)(PortIsOpen() ? 0 : 1);
		}
	}
}
