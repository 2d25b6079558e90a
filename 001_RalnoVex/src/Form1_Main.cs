/*
 * A Windows Forms dialog that edits RalnoVex.xml in the system32 folder and runs a communication
 * test through a hosted ActiveX control. On load it fills the combos and reads the -En, -It and
 * -COMn arguments. It then loads the file into the controls and writes it straight back, so the
 * stored file takes the writer's form. The handlers for port, parity, bit, address and trace path
 * and size enable Apply and disable Test; Apply writes the file and enables Test again.
 * setLanguageForm sets the shared state in glbVars.language and glbVars.MessageBoxString, which
 * warningMessage and communicationCheck then read.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.IO;
using System.Xml;
using System.Reflection;

using RalnoVex.global;

namespace RalnoVex
{
	/// <summary>
	/// Summary description for Form1_Main.
	/// </summary>
	public class Form1_Main : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.TabControl tabControl1;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.TabPage tabPage2;
		private System.Windows.Forms.Label titleLbl;
		private System.Windows.Forms.ComboBox languageCombo;
		private System.Windows.Forms.ProgressBar progressBar1;
		private System.Windows.Forms.Button communicationTest;
		private System.Windows.Forms.Button applyButton;
		private System.Windows.Forms.Button exitButton;
		private System.Windows.Forms.RadioButton rs232Selected;
		private System.Windows.Forms.CheckBox communicationSetUpEnable;
		private System.Windows.Forms.GroupBox rs232PortGroup;
		private System.Windows.Forms.RadioButton tcpIpSelected;
		private System.Windows.Forms.Label bauRateLbl;
		private System.Windows.Forms.Label comPortLbl;
		private System.Windows.Forms.Label dataBitLbl;
		private System.Windows.Forms.Label parityLbl;
		/// <summary>
		/// The designer range is 1 to 2. The reader clamps stopBit to this range first, because a
		/// NumericUpDown throws when Value is set outside Minimum..Maximum.
		/// </summary>
		private System.Windows.Forms.NumericUpDown stopBit;
		/// <summary>
		/// The designer range is 7 to 8, and the reader clamps dataBit to it for the same reason.
		/// </summary>
		private System.Windows.Forms.NumericUpDown dataBit;
		/// <summary>
		/// The designer range is 1 to 20. Both the -COM argument and the file's commPort are
		/// clamped to it before assignment.
		/// </summary>
		private System.Windows.Forms.NumericUpDown comPort;
		private System.Windows.Forms.Label stopBitLbl;
		private System.Windows.Forms.ComboBox parityCombo;
		private System.Windows.Forms.ComboBox baudRateCombo;
		private System.Windows.Forms.GroupBox tcpIpPortGroup;
		private System.Windows.Forms.TextBox ipAddress;
		private System.Windows.Forms.Label tcpPortLbl;
		private System.Windows.Forms.Label ipAddressLbl;
		private System.Windows.Forms.TextBox tcpPort;
		private System.Windows.Forms.Label traceFilePathLbl;
		private System.Windows.Forms.Label fileSizeLbl;
		/// <summary>
		/// The range is 1024 to 8192 kilobytes, with 4096 as the designer default; the file's
		/// tracefilemaxsize_kbyte is clamped to this range.
		/// </summary>
		private System.Windows.Forms.NumericUpDown fileSize;
		private System.Windows.Forms.TextBox traceFilePath;
		private System.Windows.Forms.CheckBox traceFileEnable;
		private System.Windows.Forms.Label warningLbl;
		private System.Windows.Forms.PictureBox ukFlag;
		private System.Windows.Forms.PictureBox italianFlag;
		/// <summary>
		/// The hosted ActiveX control. Its Major, Minor and Revision go into the window title, and
		/// its port and test calls carry out communicationCheck.
		/// </summary>
		private AxMelreRa.AxMivolixFPControl axMivolixFPControl1;
		/// <summary>
		/// Drives progressBar1 during communicationCheck, which sets its interval to 50 ms.
		/// </summary>
		private System.Windows.Forms.Timer timer1;

		/// <summary>
		/// Windows Forms and the hosted ActiveX control need a single-threaded apartment.
		/// </summary>
		[STAThread]
		static void Main()
		{
			Application.Run(new Form1_Main());
		}

		public Form1_Main()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}
	
		private void exitButton_Click(object sender, System.EventArgs e)
		{
			// Sets the shared glbVars.endProgram flag before Application.Exit closes the forms.
			glbVars.endProgram = true;
			Application.Exit();
		}

		private void Form1_Main_Load(object sender, System.EventArgs e)
		{
		   // The title is built as assembly name, assembly version, then the control's
		   // Major.Minor.Revision in parentheses.
		   string AssemblyName = Assembly.GetExecutingAssembly().GetName().Name;
		   string AssemblyVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString();
		   string OCXVersion;

		   OCXVersion = axMivolixFPControl1.Major+"." + axMivolixFPControl1.Minor+"." + axMivolixFPControl1.Revision;

		   this.Text = AssemblyName + " " + AssemblyVersion;
		   this.Text = this.Text + " (MelreRaControl "+OCXVersion + ")";

			// Element 0 is the program path, so the argument loop below starts at 1.
			string[] commandLineArgs = Environment.GetCommandLineArgs();
			int commandLineNum = commandLineArgs.Length;

			// Italian is the default. A later -En or -It sets the language and disables the combo,
			// and the last such argument wins, so "-It -En" ends in English.
			languageCombo.Items.Add("Italian");
			languageCombo.Items.Add("English");
            languageCombo.SelectedItem=0;
            languageCombo.Text="Italian";   
            setLanguageForm(0);       
			languageCombo.Enabled=true;

			for(int i = 1; i < commandLineNum; i++)
			{
				//Lingua
				if(commandLineArgs[i] == "-En")
				{
					languageCombo.SelectedItem=1;
					languageCombo.Text = "English";	
					setLanguageForm(1);
					languageCombo.Enabled=false;
				}
				else if(commandLineArgs[i] == "-It")
				{
					languageCombo.SelectedItem=0;
					languageCombo.Text = "Italian";	
					setLanguageForm(0);
					languageCombo.Enabled=false;
				}
				else if(commandLineArgs[i].StartsWith("-COM"))
				{
					// Setting these fires their CheckedChanged handlers, which show the radios and
					// the serial group and enable Apply.
					communicationSetUpEnable.Checked = true;
					rs232Selected.Checked = true;
					
					// "-COM5" becomes "5", so the port is 5. If the rest is not a number, the port
					// is 0, as if no -COM argument was given.
					Int32.TryParse(commandLineArgs[i].Substring(4), out glbVars.inputComPort);
				}
			}

			// 0 means no -COM argument was given. A given port takes priority over the commPort
			// stored in the file, clamped to 1..20, the comPort range.
			if(glbVars.inputComPort != 0)
			{
				// For example, -COM25 gives 20 and -COM-3 gives 1, so the NumericUpDown never
				// receives an out-of-range value.
				comPort.Value = Math.Min(Math.Max(glbVars.inputComPort, 1), 20);
			}

			// The defaults are 9600 baud, parity N, 8 data bits and 1 stop bit; they stand unless
			// the file's communication element overrides them.
			baudRateCombo.Items.Add("9600");
			baudRateCombo.Items.Add("19200");
			baudRateCombo.Items.Add("38400");
			baudRateCombo.Items.Add("57600");
		
			baudRateCombo.SelectedIndex=0;
			baudRateCombo.Text="9600";	
	
			parityCombo.Items.Add("N");
			parityCombo.Items.Add("O");
			parityCombo.Items.Add("E");
		
			parityCombo.SelectedIndex=0;
			parityCombo.Text="N";	

			dataBit.Value = 8;
			stopBit.Value = 1;

			// Applies glbVars.language again, which by now holds the effect of the last -En or -It
			// argument.
			setLanguageForm(glbVars.language);

			Read_RalnoVex_Xml();
			// The reader resets the setup, so a -COM argument's serial setup is applied again,
			// ahead of whatever the file's communication element holds.
			if(glbVars.inputComPort != 0)
			{
				communicationSetUpEnable.Checked = true;
				rs232Selected.Checked = true;
			}
			// Writing right after reading stores the clamped and defaulted values and any -COM
			// setup, and creates the file if it was missing.
			Write_RalnoVex_Xml();
							
			// Test is offered only when the file or a -COM argument set communication up.
			if(communicationSetUpEnable.Checked == true)
			{
				communicationTest.Enabled = true;
			}
		}

		/// <summary>
		/// Loads RalnoVex.xml from the system32 folder into the controls. The controls are reset
		/// first, so if the file or its communication element is missing, communication setup stays
		/// off and hidden.
		/// </summary>
		private void Read_RalnoVex_Xml()
		{
			// The path comes from the SystemRoot environment variable, for example
			// C:\Windows\system32\RalnoVex.xml.
			String sysRootDir = Environment.GetEnvironmentVariable("SystemRoot");
			String ralnoVexXml = sysRootDir + @"\system32\RalnoVex.xml";

			rs232PortGroup.Visible = false;
			tcpIpPortGroup.Visible = false;


			rs232Selected.Visible = false;
			rs232Selected.Checked = false;
			tcpIpSelected.Visible = false;
			tcpIpSelected.Checked = false;

			communicationSetUpEnable.Checked = false;

			traceFileEnable.Checked = false;

			communicationTest.Visible = false;


			if(File.Exists(ralnoVexXml) == true)
			{
				XmlTextReader tr = new XmlTextReader (ralnoVexXml);
				// With no resolver, external DTDs and entities referenced by the file are not
				// fetched.
				tr.XmlResolver = null;
		
				while(tr.Read ())
				{
					if (tr.NodeType == XmlNodeType.Element)
					{
						if(tr.Name == "ralnovex")
						{
							// Once the ralnovex element is found, this inner loop consumes the
							// rest of the document and matches elements at any depth after it; the
							// outer loop then ends.
							while(tr.Read ())
							{
								if (tr.NodeType == XmlNodeType.Element)
								{
									switch (tr.Name)
									{
										case  "trace":
											// Attributes can appear in any order, and names not
											// listed here are ignored.
											if(tr.AttributeCount > 0)
											{
												while (tr.MoveToNextAttribute ())
												{
													switch(tr.Name)
													{
														case "enabled":
															traceFileEnable.Checked = (tr.Value == "1");
															break;
														case "tracefilefolder":
															traceFilePath.Text = tr.Value;
															break;
														case "tracefilemaxsize_kbyte":
															// Int32.Parse throws on a non-numeric value. A value
															// of 512 becomes 1024, and 10000 becomes 8192.
															int tmpConfigFileLogSize = Int32.Parse(tr.Value);
															if(tmpConfigFileLogSize < 1024)
															{
																tmpConfigFileLogSize = 1024;
															}	
															else if(tmpConfigFileLogSize > 8192)
															{
																tmpConfigFileLogSize = 8192;
															}	
															fileSize.Value = tmpConfigFileLogSize;
															break;
													}
												}
											}
											break;
										case  "fullsync":
											if(tr.AttributeCount > 0)
											{
												while (tr.MoveToNextAttribute ())
												{
													switch(tr.Name)
													{
														// The fullsync enabled value is read but not used;
														// the writer always writes enabled="1".
														case "enabled":
															break;
													}
												}
											}
											break;
										case  "communication":
											// The element's presence alone turns setup on, even
											// with no attributes. This fires
											// communicationSetUpEnable_CheckedChanged.
											communicationSetUpEnable.Checked = true;
											communicationTest.Visible = true;
											if(tr.AttributeCount > 0)
											{
												while (tr.MoveToNextAttribute ())
												{
													switch(tr.Name)
													{
														case "modality":
															// Any modality other than SERIAL or TCP leaves both
															// radios unchecked, so neither port group shows.
															if(tr.Value == "SERIAL")
															{
																rs232Selected.Checked = true;
																tcpIpPortGroup.Visible = false;
																rs232PortGroup.Visible = true;
															}
															else if(tr.Value == "TCP")
															{
																tcpIpSelected.Checked = true;
																tcpIpPortGroup.Visible = true;
																rs232PortGroup.Visible = false;
															}
															break;
														case "commPort":
															int tmpComport = Int32.Parse(tr.Value);
															// A -COM argument takes priority. With -COM5 and
															// commPort="3" in the file, the control keeps 5.
															if(glbVars.inputComPort == 0)
															{
																if(tmpComport < 1)
																{
																	tmpComport = 1;
																}
																else if(tmpComport > 20)
																{
																	tmpComport = 20;
																}
																comPort.Value = tmpComport;
															}
															break;
														case "baudRate":
															// Any value other than the first three, whether
															// 57600 or something unexpected, selects index 3.
															switch(tr.Value)
															{
																case "9600":
																	baudRateCombo.Text="9600";	
																	baudRateCombo.SelectedIndex=0;
																	break;
																case "19200":
																	baudRateCombo.Text="19200";	
																	baudRateCombo.SelectedIndex=1;
																	break;
																case "38400":
																	baudRateCombo.Text="38400";	
																	baudRateCombo.SelectedIndex=2;
																	break;
																default:
																	baudRateCombo.Text="57600";	
																	baudRateCombo.SelectedIndex=3;
																	break;
															}
															break;
														case "parity":
															// Both cases are accepted because the writer stores
															// parity in lowercase.
															switch(tr.Value)
															{
																case "E":
																case "e":
																	parityCombo.Text="E";	
																	parityCombo.SelectedIndex=2;
																	break;
																case "O":
																case "o":
																	parityCombo.Text="O";	
																	parityCombo.SelectedIndex=1;
																	break;
																default:
																	parityCombo.Text="N";	
																	parityCombo.SelectedIndex=0;
																	break;
															}
															break;
														case "dataBit":
															int tmpDataBit = Int32.Parse(tr.Value);
															if(tmpDataBit < 7)
															{
																tmpDataBit = 7;
															}
															else if(tmpDataBit > 8)
															{
																tmpDataBit = 8;
															}
															dataBit.Value = tmpDataBit;
															break;
														case "stopBit":
															int tmpStopBit = Int32.Parse(tr.Value);
															if(tmpStopBit < 1)
															{
																tmpStopBit = 1;
															}
															else if(tmpStopBit > 2)
															{
																tmpStopBit = 2;
															}
															stopBit.Value = tmpStopBit;
															break;
														case "ipAddress":
															ipAddress.Text = tr.Value;
															break;
														case "tcpPortNumber":
															tcpPort.Text = tr.Value;
															break;
													}
												}
											}
											// Setting the controls above fires their change
											// handlers, which enable Apply. Disabling it here
											// marks the loaded values as already saved.
											applyButton.Enabled = false;
											break;
									}
								}
							}
						}
					}
				}
				tr.Close();
							
			}
		}

		private void Write_RalnoVex_Xml()
		{
			String sysRootDir = Environment.GetEnvironmentVariable("SystemRoot");
			String ralnoVexXml = sysRootDir + @"\system32\RalnoVex.xml";
			// UnicodeEncoding writes the file as UTF-16, and XmlTextWriter given a path creates or
			// overwrites it.
			System.Text.UnicodeEncoding enc = new System.Text.UnicodeEncoding();
			XmlTextWriter xmlWriter = new XmlTextWriter(ralnoVexXml, enc);

			xmlWriter.Formatting = Formatting.Indented;
			xmlWriter.WriteStartDocument();
			xmlWriter.WriteStartElement("ralnovex");
			xmlWriter.WriteStartElement("trace");
			if(traceFileEnable.Checked == true)
			{
				xmlWriter.WriteAttributeString("enabled","1");
			}
			else
			{
				xmlWriter.WriteAttributeString("enabled","0");
			}
			xmlWriter.WriteAttributeString("tracefilefolder",traceFilePath.Text);
			xmlWriter.WriteAttributeString("tracefilemaxsize_kbyte",fileSize.Value.ToString());
			xmlWriter.WriteEndElement();

			// fullsync is always written with enabled="1", whatever the file held before.
			xmlWriter.WriteStartElement("fullsync");
			xmlWriter.WriteAttributeString("enabled","1");
			xmlWriter.WriteEndElement();

			// With setup off, no communication element is written, so the next read leaves setup
			// off.
			if(communicationSetUpEnable.Checked == true)
			{
				xmlWriter.WriteStartElement("communication");

				// If neither radio is checked, an empty communication element is written; on the
				// next read, that still turns setup on.
				if(rs232Selected.Checked == true)
				{
					xmlWriter.WriteAttributeString("modality","SERIAL");
					xmlWriter.WriteAttributeString("commPort",comPort.Value.ToString ());

					// If SelectedItem matches none of the four strings, no baudRate attribute is
					// written, and the next read leaves the combo at its default.
					if((string) baudRateCombo.SelectedItem == "9600")
					{
						xmlWriter.WriteAttributeString("baudRate","9600");
					}
					else if((string) baudRateCombo.SelectedItem == "19200")
					{
						xmlWriter.WriteAttributeString("baudRate","19200");
					}
					else if((string) baudRateCombo.SelectedItem == "38400")
					{
						xmlWriter.WriteAttributeString("baudRate","38400");
					}
					else if((string) baudRateCombo.SelectedItem== "57600")
					{
						xmlWriter.WriteAttributeString("baudRate","57600");
					}
								

					// Parity is written in lowercase, which the reader maps back to the uppercase
					// combo items.
					if((string) parityCombo.SelectedItem == "N")
					{
						xmlWriter.WriteAttributeString("parity","n");
					}
					else if((string) parityCombo.SelectedItem == "E")
					{
						xmlWriter.WriteAttributeString("parity","e");
					}
					else if((string) parityCombo.SelectedItem == "O")
					{
						xmlWriter.WriteAttributeString("parity","o");
					}
				
					xmlWriter.WriteAttributeString("dataBit",dataBit.Value.ToString ());
					xmlWriter.WriteAttributeString("stopBit",stopBit.Value.ToString ());
				}
				else if(tcpIpSelected.Checked == true)
				{
					xmlWriter.WriteAttributeString("modality","TCP");
					xmlWriter.WriteAttributeString("ipAddress",ipAddress.Text);
					xmlWriter.WriteAttributeString("tcpPortNumber",tcpPort.Text );
				}
				xmlWriter.WriteEndElement();
			}

			xmlWriter.WriteEndDocument();
			xmlWriter.Flush();
			xmlWriter.Close();
		}

		/// <summary>
		/// 0 selects Italian and any other value selects English. Besides the labels, this resets
		/// glbVars.MessageBoxString to the prompt that communicationCheck shows before each test.
		/// </summary>
		private void setLanguageForm(int Language)
		{
			if(Language == 0)
			{
				//Italian
				glbVars.language = 0;
				titleLbl.Text = "Parametri di Comunicazione";
				traceFileEnable.Text = "Abilitazione Trace Log";
				communicationSetUpEnable.Text = "SetUp Comunicazione";
				exitButton.Text = "Esci";
				applyButton.Text = "Applica";
				italianFlag.Visible = true;
				ukFlag.Visible = false;
				glbVars.MessageBoxString =  "Assicurarsi che la stampante sia \n";
				glbVars.MessageBoxString += "collegata correttamente ed accesa\n\n";

			}
			else
			{
				//English
				glbVars.language = 1;
				titleLbl.Text = "Communication Parameters";
				traceFileEnable.Text = "Communication Trace Enabled";
				communicationSetUpEnable.Text = "Communication SetUp";
				exitButton.Text = "Exit";
				applyButton.Text = "Apply";
				italianFlag.Visible = false;
				ukFlag.Visible = true;
				glbVars.MessageBoxString =  "Assure that the printer is \n";
				glbVars.MessageBoxString += "correctly connected and turned on\n\n";
			}
		}

		/// <summary>
		/// This only shows or hides the path and size fields; unlike the other handlers, it does
		/// not enable Apply.
		/// </summary>
		private void traceFileEnable_CheckedChanged(object sender, System.EventArgs e)
		{
			if(traceFileEnable.Checked == true)
			{
				traceFilePath.Visible = true;
				traceFilePathLbl.Visible = true;
				fileSize.Visible = true;
				fileSizeLbl.Visible = true;
			}
			else
			{
				traceFilePath.Visible = false;
				traceFilePathLbl.Visible = false;
				fileSize.Visible = false;
				fileSizeLbl.Visible = false;
			}
		}

		/// <summary>
		/// Any edit marks the settings unsaved: Apply turns on and Test stays off until Apply
		/// writes the file.
		/// </summary>
		private void traceFilePath_TextChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		private void fileSize_ValueChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		/// <summary>
		/// Both radios become visible, and the group shown matches whichever radio is checked; if
		/// neither is checked, no group appears.
		/// </summary>
		private void communicationSetUpEnable_CheckedChanged(object sender, System.EventArgs e)
		{

			if(communicationSetUpEnable.Checked == true)
			{
				tcpIpSelected.Visible = true;
				rs232Selected.Visible = true;

				if(rs232Selected.Checked == true)
				{
					rs232PortGroup.Visible = true;
					tcpIpPortGroup.Visible = false;
				}
				else if(tcpIpSelected.Checked == true)
				{
					rs232PortGroup.Visible = false;
					tcpIpPortGroup.Visible = true;
				}

				communicationTest.Visible = true;

				warningMessage(true);
			}
			else
			{
				tcpIpSelected.Visible = false;
				rs232Selected.Visible = false;
				rs232PortGroup.Visible = false;
				tcpIpPortGroup.Visible = false;

				communicationTest.Visible = false;
				warningMessage(false);
			}

			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		
		}

		/// <summary>
		/// The radio that gets unchecked fires too, but only the checked one changes which group is
		/// visible.
		/// </summary>
		private void tcpIpSelected_CheckedChanged(object sender, System.EventArgs e)
		{
			if(tcpIpSelected.Checked == true)
			{
				rs232PortGroup.Visible = false;
				tcpIpPortGroup.Visible = true;
			}
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		private void ipAddress_TextChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		private void tcpPort_TextChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		private void rs232Selected_CheckedChanged(object sender, System.EventArgs e)
		{
			if(rs232Selected.Checked == true)
			{
				rs232PortGroup.Visible = true;
				tcpIpPortGroup.Visible = false;
			}
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}


		private void comPort_ValueChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		private void baudRateCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}


		private void parityCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		private void dataBit_ValueChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		private void stopBit_ValueChanged(object sender, System.EventArgs e)
		{
			applyButton.Enabled = true;
			communicationTest.Enabled = false;
		}

		/// <summary>
		/// The text depends on glbVars.language, so call this after setLanguageForm has set the
		/// language.
		/// </summary>
		private void warningMessage(bool warningInfo)
		{
			if(warningInfo == true)
			{
				if(glbVars.language == 1)
				{
					//English
					warningLbl.Text =  "Warning: Communication setup performed using this tool is priority\n";
					warningLbl.Text += "                respect setup performed by means of other programs\n";
					warningLbl.Text += "                based on 'MelreRa.ocx' driver.\n";
				}
				else
				{
					//Italian
					warningLbl.Text =  "Avviso: Il setup della comunicazione effettuato con questo programma\n";
					warningLbl.Text += "            è prioritario rispetto a quello effettuato con altri programmi\n";
					warningLbl.Text += "            basati sul driver 'MelreRa.ocx'\n";
				}
			}
			else
			{
				warningLbl.Text = "";
			}
		}

		/// <summary>
		/// Any selection other than "Italian" counts as English. After setLanguageForm, this
		/// replaces the trace checkbox text and sets the path and size labels, which
		/// setLanguageForm does not touch.
		/// </summary>
		private void languageCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			if((string) languageCombo.SelectedItem == "Italian")
			{
				//Italian
				setLanguageForm(0);			
				
				traceFileEnable.Text = "Abilitazione trace di comunicazione";
				traceFilePathLbl.Text = "Directory:";
				fileSizeLbl.Text = "Dimensione (Kbytes):";

				
				if(communicationSetUpEnable.Checked == true)
				{
					warningMessage(true);

				}
				else
				{
					warningMessage(false);

				}
				
			}
			else
			{
				//English
				setLanguageForm(1);			
				
				traceFileEnable.Text = "Communication Trace Enabled";
				traceFilePathLbl.Text = "Trace File path:";
				fileSizeLbl.Text = "File Size (Kbytes)";
				
				if(communicationSetUpEnable.Checked == true)
				{
					warningMessage(true);
				}
				else
				{
					warningMessage(false);
				}
			}
		}

        private void applyButton_Click(object sender, System.EventArgs e)
        {
			// Saves the shown settings and enables Test; the edit handlers turn Test off again on
			// the next change.
			Write_RalnoVex_Xml();
            applyButton.Enabled = false;
			communicationTest.Enabled = true;

        }

		private void communicationTest_Click(object sender, System.EventArgs e)
        {
			communicationCheck();
		}

		/// <summary>
		/// The outer loop repeats until Cancel on the prompt, OK after a success, or Cancel on a
		/// failure dialog. Test and Exit stay disabled throughout and are enabled again after the
		/// loop.
		/// </summary>
		private void communicationCheck()
		{
			communicationTest.Enabled = false;
			exitButton.Enabled = false;

			progressBar1.Value = 0;
			progressBar1.Visible = true;
			for(;;)
			{
				// Restores the prompt text, because each previous round leaves "Communication OK"
				// or "Communication KO" in glbVars.MessageBoxString.
				setLanguageForm(glbVars.language);

				DialogResult dialogResult;
				dialogResult = MessageBox.Show(glbVars.MessageBoxString,"Communication Test" ,  MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation);
				if(dialogResult == DialogResult.Cancel)
					break;

				timer1.Interval = 50;
				timer1.Enabled = true;
				timer1.Start();
				axMivolixFPControl1.EuroSettings = (Melrera.enumEPS_EUROSETTINGS) (0+2);

				int sec1,sec2,sec;
				short status = 0;
				// There are up to two attempts. An attempt passes when CommunicationTest returns
				// without throwing and takes under 5 seconds by the clock's second field.
				for(int i = 0; i<=1; i++)  // Re-try Communication Test
				{
				
					status = 0;
				
					// Any port left open is closed before each attempt.
					if(axMivolixFPControl1.PortIsOpen() == true)
					{
						axMivolixFPControl1.PortClose();
					}
					sec1 = System.DateTime.Now.Second;


					try
					{
						axMivolixFPControl1.CommunicationTest();
					}
					catch (System.Exception)
					{
						status = 1;
					}
					if(status == 0)
					{
						sec2 = System.DateTime.Now.Second;
						// Second wraps at 60. A start at 58 and an end at 2 give -56, plus 60
						// makes 4, which is under 5 and counts as a pass.
						sec = sec2 - sec1;
						if(sec < 0)
						{
							sec = sec + 60;
						}
						if(sec < 5)
						{
							status = 0;
							break;
						}
						status = 1;
					}
				}
				if(status == 0)
				{
					// After a passed test, a zero status from opReadStato(1) is treated as
					// communication OK.
					status = axMivolixFPControl1.opReadStato(1);
					axMivolixFPControl1.PortClose();

					if(status == 0) //comunication OK
					{
						timer1.Enabled = false;
						timer1.Stop();
						progressBar1.Visible = false;
						glbVars.MessageBoxString =  "Communication OK\n\n" ;
       
						dialogResult = MessageBox.Show(glbVars.MessageBoxString,"Communication Test" , MessageBoxButtons.OK,  MessageBoxIcon.Asterisk);							
						break;
					}
					else
					{
						glbVars.MessageBoxString =  "Communication KO\n\n" ;

						timer1.Stop();
						// Retry falls through to the next outer round, which shows the prompt
						// again.
						dialogResult =  MessageBox.Show(glbVars.MessageBoxString,"Communication Test" , MessageBoxButtons.RetryCancel, MessageBoxIcon.Error);
						
						if(dialogResult == DialogResult.Cancel)
						{
							timer1.Enabled = false;
							progressBar1.Visible = false;
							break;
						}
						timer1.Start();
					}
						
				}
				else
				{
					// Exceptions from closing the port after a failed test are ignored, so the
					// failure dialog still appears.
					try
					{
						axMivolixFPControl1.PortClose();
					}
					catch(System.Exception)
					{}
					
					glbVars.MessageBoxString =  "Communication KO\n\n" ;

					timer1.Stop();
					dialogResult = MessageBox.Show(glbVars.MessageBoxString,"Communication Test" , MessageBoxButtons.RetryCancel, MessageBoxIcon.Error);

					if(dialogResult == DialogResult.Cancel)
					{
						timer1.Enabled = false;
						progressBar1.Visible = false;
						break;
					}
					timer1.Start();
				}
				
				// Stops the timer before the next round restarts it.
				timer1.Enabled = false;
				timer1.Stop();
			}

			progressBar1.Visible = false;
			communicationTest.Enabled = true;
			exitButton.Enabled = true;
		}

		private void timer1_Tick(object sender, System.EventArgs e)
		{
			// Each tick moves the bar up by one, and it wraps to 0 after reaching Maximum, so it
			// keeps cycling during a long test.
			if(progressBar1.Value < progressBar1.Maximum)
			{
				progressBar1.Value = progressBar1.Value + 1;
			}
			else
			{
				progressBar1.Value = 0;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Disposes the designer's container, which holds timer1, only on an explicit dispose
			// and not during finalization.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1_Main));
			this.tabControl1 = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.warningLbl = new System.Windows.Forms.Label();
			this.tcpIpSelected = new System.Windows.Forms.RadioButton();
			this.rs232Selected = new System.Windows.Forms.RadioButton();
			this.communicationSetUpEnable = new System.Windows.Forms.CheckBox();
			this.rs232PortGroup = new System.Windows.Forms.GroupBox();
			this.parityCombo = new System.Windows.Forms.ComboBox();
			this.baudRateCombo = new System.Windows.Forms.ComboBox();
			this.stopBit = new System.Windows.Forms.NumericUpDown();
			this.dataBit = new System.Windows.Forms.NumericUpDown();
			this.comPort = new System.Windows.Forms.NumericUpDown();
			this.stopBitLbl = new System.Windows.Forms.Label();
			this.dataBitLbl = new System.Windows.Forms.Label();
			this.parityLbl = new System.Windows.Forms.Label();
			this.bauRateLbl = new System.Windows.Forms.Label();
			this.comPortLbl = new System.Windows.Forms.Label();
			this.tcpIpPortGroup = new System.Windows.Forms.GroupBox();
			this.tcpPort = new System.Windows.Forms.TextBox();
			this.ipAddress = new System.Windows.Forms.TextBox();
			this.tcpPortLbl = new System.Windows.Forms.Label();
			this.ipAddressLbl = new System.Windows.Forms.Label();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.traceFileEnable = new System.Windows.Forms.CheckBox();
			this.traceFilePath = new System.Windows.Forms.TextBox();
			this.fileSize = new System.Windows.Forms.NumericUpDown();
			this.traceFilePathLbl = new System.Windows.Forms.Label();
			this.fileSizeLbl = new System.Windows.Forms.Label();
			this.titleLbl = new System.Windows.Forms.Label();
			this.languageCombo = new System.Windows.Forms.ComboBox();
			this.progressBar1 = new System.Windows.Forms.ProgressBar();
			this.communicationTest = new System.Windows.Forms.Button();
			this.applyButton = new System.Windows.Forms.Button();
			this.exitButton = new System.Windows.Forms.Button();
			this.ukFlag = new System.Windows.Forms.PictureBox();
			this.italianFlag = new System.Windows.Forms.PictureBox();
			this.timer1 = new System.Windows.Forms.Timer(this.components);
			this.axMivolixFPControl1 = new AxMelreRa.AxMivolixFPControl();
			this.tabControl1.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.rs232PortGroup.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.stopBit)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.dataBit)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.comPort)).BeginInit();
			this.tcpIpPortGroup.SuspendLayout();
			this.tabPage2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.fileSize)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ukFlag)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.italianFlag)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.axMivolixFPControl1)).BeginInit();
			this.SuspendLayout();
			// 
			// tabControl1
			// 
			this.tabControl1.Controls.Add(this.tabPage1);
			this.tabControl1.Controls.Add(this.tabPage2);
			this.tabControl1.Location = new System.Drawing.Point(13, 55);
			this.tabControl1.Margin = new System.Windows.Forms.Padding(4);
			this.tabControl1.Name = "tabControl1";
			this.tabControl1.SelectedIndex = 0;
			this.tabControl1.Size = new System.Drawing.Size(475, 236);
			this.tabControl1.TabIndex = 1;
			// 
			// tabPage1
			// 
			this.tabPage1.Controls.Add(this.warningLbl);
			this.tabPage1.Controls.Add(this.tcpIpSelected);
			this.tabPage1.Controls.Add(this.rs232Selected);
			this.tabPage1.Controls.Add(this.communicationSetUpEnable);
			this.tabPage1.Controls.Add(this.rs232PortGroup);
			this.tabPage1.Controls.Add(this.tcpIpPortGroup);
			this.tabPage1.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.tabPage1.Location = new System.Drawing.Point(4, 25);
			this.tabPage1.Margin = new System.Windows.Forms.Padding(4);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new System.Windows.Forms.Padding(4);
			this.tabPage1.Size = new System.Drawing.Size(467, 207);
			this.tabPage1.TabIndex = 0;
			this.tabPage1.Text = "Set Up";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// warningLbl
			// 
			this.warningLbl.AutoSize = true;
			this.warningLbl.Location = new System.Drawing.Point(9, 155);
			this.warningLbl.Name = "warningLbl";
			this.warningLbl.Size = new System.Drawing.Size(0, 16);
			this.warningLbl.TabIndex = 5;
			// 
			// tcpIpSelected
			// 
			this.tcpIpSelected.AutoSize = true;
			this.tcpIpSelected.Location = new System.Drawing.Point(374, 15);
			this.tcpIpSelected.Name = "tcpIpSelected";
			this.tcpIpSelected.Size = new System.Drawing.Size(69, 20);
			this.tcpIpSelected.TabIndex = 2;
			this.tcpIpSelected.TabStop = true;
			this.tcpIpSelected.Text = "TCP-IP";
			this.tcpIpSelected.UseVisualStyleBackColor = true;
			this.tcpIpSelected.CheckedChanged += new System.EventHandler(this.tcpIpSelected_CheckedChanged);
			// 
			// rs232Selected
			// 
			this.rs232Selected.AutoSize = true;
			this.rs232Selected.Location = new System.Drawing.Point(250, 15);
			this.rs232Selected.Name = "rs232Selected";
			this.rs232Selected.Size = new System.Drawing.Size(65, 20);
			this.rs232Selected.TabIndex = 1;
			this.rs232Selected.TabStop = true;
			this.rs232Selected.Text = "RS232";
			this.rs232Selected.UseVisualStyleBackColor = true;
			this.rs232Selected.CheckedChanged += new System.EventHandler(this.rs232Selected_CheckedChanged);
			// 
			// communicationSetUpEnable
			// 
			this.communicationSetUpEnable.AutoSize = true;
			this.communicationSetUpEnable.Location = new System.Drawing.Point(18, 15);
			this.communicationSetUpEnable.Name = "communicationSetUpEnable";
			this.communicationSetUpEnable.Size = new System.Drawing.Size(167, 20);
			this.communicationSetUpEnable.TabIndex = 0;
			this.communicationSetUpEnable.Text = "communication SetUp";
			this.communicationSetUpEnable.UseVisualStyleBackColor = true;
			this.communicationSetUpEnable.CheckedChanged += new System.EventHandler(this.communicationSetUpEnable_CheckedChanged);
			// 
			// rs232PortGroup
			// 
			this.rs232PortGroup.Controls.Add(this.parityCombo);
			this.rs232PortGroup.Controls.Add(this.baudRateCombo);
			this.rs232PortGroup.Controls.Add(this.stopBit);
			this.rs232PortGroup.Controls.Add(this.dataBit);
			this.rs232PortGroup.Controls.Add(this.comPort);
			this.rs232PortGroup.Controls.Add(this.stopBitLbl);
			this.rs232PortGroup.Controls.Add(this.dataBitLbl);
			this.rs232PortGroup.Controls.Add(this.parityLbl);
			this.rs232PortGroup.Controls.Add(this.bauRateLbl);
			this.rs232PortGroup.Controls.Add(this.comPortLbl);
			this.rs232PortGroup.Location = new System.Drawing.Point(12, 40);
			this.rs232PortGroup.Name = "rs232PortGroup";
			this.rs232PortGroup.Size = new System.Drawing.Size(431, 100);
			this.rs232PortGroup.TabIndex = 3;
			this.rs232PortGroup.TabStop = false;
			this.rs232PortGroup.Text = "RS232 Port";
			// 
			// parityCombo
			// 
			this.parityCombo.FormattingEnabled = true;
			this.parityCombo.Location = new System.Drawing.Point(93, 65);
			this.parityCombo.Name = "parityCombo";
			this.parityCombo.Size = new System.Drawing.Size(35, 24);
			this.parityCombo.TabIndex = 9;
			this.parityCombo.Text = "N";
			this.parityCombo.SelectedIndexChanged += new System.EventHandler(this.parityCombo_SelectedIndexChanged);
			// 
			// baudRateCombo
			// 
			this.baudRateCombo.FormattingEnabled = true;
			this.baudRateCombo.Location = new System.Drawing.Point(227, 26);
			this.baudRateCombo.Name = "baudRateCombo";
			this.baudRateCombo.Size = new System.Drawing.Size(71, 24);
			this.baudRateCombo.TabIndex = 8;
			this.baudRateCombo.Text = "9600";
			this.baudRateCombo.SelectedIndexChanged += new System.EventHandler(this.baudRateCombo_SelectedIndexChanged);
			// 
			// stopBit
			// 
			this.stopBit.Location = new System.Drawing.Point(372, 65);
			this.stopBit.Maximum = new decimal(new int[] {
            2,
            0,
            0,
            0});
			this.stopBit.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.stopBit.Name = "stopBit";
			this.stopBit.Size = new System.Drawing.Size(29, 22);
			this.stopBit.TabIndex = 7;
			this.stopBit.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.stopBit.ValueChanged += new System.EventHandler(this.stopBit_ValueChanged);
			// 
			// dataBit
			// 
			this.dataBit.Location = new System.Drawing.Point(227, 65);
			this.dataBit.Maximum = new decimal(new int[] {
            8,
            0,
            0,
            0});
			this.dataBit.Minimum = new decimal(new int[] {
            7,
            0,
            0,
            0});
			this.dataBit.Name = "dataBit";
			this.dataBit.Size = new System.Drawing.Size(29, 22);
			this.dataBit.TabIndex = 6;
			this.dataBit.Value = new decimal(new int[] {
            7,
            0,
            0,
            0});
			this.dataBit.ValueChanged += new System.EventHandler(this.dataBit_ValueChanged);
			// 
			// comPort
			// 
			this.comPort.Location = new System.Drawing.Point(82, 26);
			this.comPort.Maximum = new decimal(new int[] {
            20,
            0,
            0,
            0});
			this.comPort.Minimum = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.comPort.Name = "comPort";
			this.comPort.Size = new System.Drawing.Size(46, 22);
			this.comPort.TabIndex = 5;
			this.comPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.comPort.Value = new decimal(new int[] {
            1,
            0,
            0,
            0});
			this.comPort.ValueChanged += new System.EventHandler(this.comPort_ValueChanged);
			// 
			// stopBitLbl
			// 
			this.stopBitLbl.AutoSize = true;
			this.stopBitLbl.Location = new System.Drawing.Point(284, 67);
			this.stopBitLbl.Name = "stopBitLbl";
			this.stopBitLbl.Size = new System.Drawing.Size(58, 16);
			this.stopBitLbl.TabIndex = 4;
			this.stopBitLbl.Text = "Stop Bit";
			// 
			// dataBitLbl
			// 
			this.dataBitLbl.AutoSize = true;
			this.dataBitLbl.Location = new System.Drawing.Point(147, 67);
			this.dataBitLbl.Name = "dataBitLbl";
			this.dataBitLbl.Size = new System.Drawing.Size(50, 16);
			this.dataBitLbl.TabIndex = 3;
			this.dataBitLbl.Text = "Dat Bit";
			// 
			// parityLbl
			// 
			this.parityLbl.AutoSize = true;
			this.parityLbl.Location = new System.Drawing.Point(9, 67);
			this.parityLbl.Name = "parityLbl";
			this.parityLbl.Size = new System.Drawing.Size(45, 16);
			this.parityLbl.TabIndex = 2;
			this.parityLbl.Text = "Parity";
			// 
			// bauRateLbl
			// 
			this.bauRateLbl.AutoSize = true;
			this.bauRateLbl.Location = new System.Drawing.Point(147, 29);
			this.bauRateLbl.Name = "bauRateLbl";
			this.bauRateLbl.Size = new System.Drawing.Size(74, 16);
			this.bauRateLbl.TabIndex = 1;
			this.bauRateLbl.Text = "Baud Rate";
			// 
			// comPortLbl
			// 
			this.comPortLbl.AutoSize = true;
			this.comPortLbl.Location = new System.Drawing.Point(9, 29);
			this.comPortLbl.Name = "comPortLbl";
			this.comPortLbl.Size = new System.Drawing.Size(67, 16);
			this.comPortLbl.TabIndex = 0;
			this.comPortLbl.Text = "Com Port";
			// 
			// tcpIpPortGroup
			// 
			this.tcpIpPortGroup.Controls.Add(this.tcpPort);
			this.tcpIpPortGroup.Controls.Add(this.ipAddress);
			this.tcpIpPortGroup.Controls.Add(this.tcpPortLbl);
			this.tcpIpPortGroup.Controls.Add(this.ipAddressLbl);
			this.tcpIpPortGroup.Location = new System.Drawing.Point(12, 40);
			this.tcpIpPortGroup.Name = "tcpIpPortGroup";
			this.tcpIpPortGroup.Size = new System.Drawing.Size(431, 85);
			this.tcpIpPortGroup.TabIndex = 4;
			this.tcpIpPortGroup.TabStop = false;
			this.tcpIpPortGroup.Text = "TCP-IP Port";
			this.tcpIpPortGroup.Visible = false;
			// 
			// tcpPort
			// 
			this.tcpPort.Location = new System.Drawing.Point(336, 29);
			this.tcpPort.MaxLength = 5;
			this.tcpPort.Name = "tcpPort";
			this.tcpPort.Size = new System.Drawing.Size(66, 22);
			this.tcpPort.TabIndex = 3;
			this.tcpPort.Text = "4660";
			this.tcpPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.tcpPort.TextChanged += new System.EventHandler(this.tcpPort_TextChanged);
			// 
			// ipAddress
			// 
			this.ipAddress.Location = new System.Drawing.Point(95, 29);
			this.ipAddress.MaxLength = 15;
			this.ipAddress.Name = "ipAddress";
			this.ipAddress.Size = new System.Drawing.Size(116, 22);
			this.ipAddress.TabIndex = 2;
			this.ipAddress.Text = "192.168.192.168";
			this.ipAddress.TextAlign = System.Windows.Forms.HorizontalAlignment.Center;
			this.ipAddress.TextChanged += new System.EventHandler(this.ipAddress_TextChanged);
			// 
			// tcpPortLbl
			// 
			this.tcpPortLbl.AutoSize = true;
			this.tcpPortLbl.Location = new System.Drawing.Point(252, 32);
			this.tcpPortLbl.Name = "tcpPortLbl";
			this.tcpPortLbl.Size = new System.Drawing.Size(64, 16);
			this.tcpPortLbl.TabIndex = 1;
			this.tcpPortLbl.Text = "TCP Port";
			// 
			// ipAddressLbl
			// 
			this.ipAddressLbl.AutoSize = true;
			this.ipAddressLbl.Location = new System.Drawing.Point(12, 32);
			this.ipAddressLbl.Name = "ipAddressLbl";
			this.ipAddressLbl.Size = new System.Drawing.Size(75, 16);
			this.ipAddressLbl.TabIndex = 0;
			this.ipAddressLbl.Text = "IP Address";
			// 
			// tabPage2
			// 
			this.tabPage2.Controls.Add(this.traceFileEnable);
			this.tabPage2.Controls.Add(this.traceFilePath);
			this.tabPage2.Controls.Add(this.fileSize);
			this.tabPage2.Controls.Add(this.traceFilePathLbl);
			this.tabPage2.Controls.Add(this.fileSizeLbl);
			this.tabPage2.Location = new System.Drawing.Point(4, 25);
			this.tabPage2.Margin = new System.Windows.Forms.Padding(4);
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.Padding = new System.Windows.Forms.Padding(4);
			this.tabPage2.Size = new System.Drawing.Size(467, 207);
			this.tabPage2.TabIndex = 1;
			this.tabPage2.Text = "TraceLog";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// traceFileEnable
			// 
			this.traceFileEnable.AutoSize = true;
			this.traceFileEnable.Location = new System.Drawing.Point(48, 23);
			this.traceFileEnable.Name = "traceFileEnable";
			this.traceFileEnable.Size = new System.Drawing.Size(223, 20);
			this.traceFileEnable.TabIndex = 5;
			this.traceFileEnable.Text = "Communication Trace Enabled";
			this.traceFileEnable.UseVisualStyleBackColor = true;
			this.traceFileEnable.CheckedChanged += new System.EventHandler(this.traceFileEnable_CheckedChanged);
			// 
			// traceFilePath
			// 
			this.traceFilePath.Location = new System.Drawing.Point(192, 62);
			this.traceFilePath.MaxLength = 128;
			this.traceFilePath.Name = "traceFilePath";
			this.traceFilePath.Size = new System.Drawing.Size(260, 22);
			this.traceFilePath.TabIndex = 4;
			this.traceFilePath.Text = "C:\\TraceFile";
			this.traceFilePath.TextChanged += new System.EventHandler(this.traceFilePath_TextChanged);
			// 
			// fileSize
			// 
			this.fileSize.Location = new System.Drawing.Point(192, 108);
			this.fileSize.Maximum = new decimal(new int[] {
            8192,
            0,
            0,
            0});
			this.fileSize.Minimum = new decimal(new int[] {
            1024,
            0,
            0,
            0});
			this.fileSize.Name = "fileSize";
			this.fileSize.Size = new System.Drawing.Size(65, 22);
			this.fileSize.TabIndex = 3;
			this.fileSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
			this.fileSize.Value = new decimal(new int[] {
            4096,
            0,
            0,
            0});
			this.fileSize.ValueChanged += new System.EventHandler(this.fileSize_ValueChanged);
			// 
			// traceFilePathLbl
			// 
			this.traceFilePathLbl.AutoSize = true;
			this.traceFilePathLbl.Location = new System.Drawing.Point(45, 65);
			this.traceFilePathLbl.Name = "traceFilePathLbl";
			this.traceFilePathLbl.Size = new System.Drawing.Size(108, 16);
			this.traceFilePathLbl.TabIndex = 2;
			this.traceFilePathLbl.Text = "Trace File path:";
			// 
			// fileSizeLbl
			// 
			this.fileSizeLbl.AutoSize = true;
			this.fileSizeLbl.Location = new System.Drawing.Point(45, 110);
			this.fileSizeLbl.Name = "fileSizeLbl";
			this.fileSizeLbl.Size = new System.Drawing.Size(116, 16);
			this.fileSizeLbl.TabIndex = 1;
			this.fileSizeLbl.Text = "File Size (kbytes)";
			// 
			// titleLbl
			// 
			this.titleLbl.AutoSize = true;
			this.titleLbl.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.titleLbl.Location = new System.Drawing.Point(12, 21);
			this.titleLbl.Name = "titleLbl";
			this.titleLbl.Size = new System.Drawing.Size(242, 19);
			this.titleLbl.TabIndex = 2;
			this.titleLbl.Text = "Configurazione MelreRa.ocx";
			// 
			// languageCombo
			// 
			this.languageCombo.FormattingEnabled = true;
			this.languageCombo.Location = new System.Drawing.Point(273, 24);
			this.languageCombo.Name = "languageCombo";
			this.languageCombo.Size = new System.Drawing.Size(98, 24);
			this.languageCombo.TabIndex = 3;
			this.languageCombo.Text = "Italian";
			this.languageCombo.SelectedIndexChanged += new System.EventHandler(this.languageCombo_SelectedIndexChanged);
			// 
			// progressBar1
			// 
			this.progressBar1.Location = new System.Drawing.Point(13, 297);
			this.progressBar1.Name = "progressBar1";
			this.progressBar1.Size = new System.Drawing.Size(471, 17);
			this.progressBar1.TabIndex = 35;
			this.progressBar1.Visible = false;
			// 
			// communicationTest
			// 
			this.communicationTest.Location = new System.Drawing.Point(190, 334);
			this.communicationTest.Name = "communicationTest";
			this.communicationTest.Size = new System.Drawing.Size(82, 40);
			this.communicationTest.TabIndex = 5;
			this.communicationTest.Text = "Test";
			this.communicationTest.UseVisualStyleBackColor = true;
			this.communicationTest.Click += new System.EventHandler(this.communicationTest_Click);
			// 
			// applyButton
			// 
			this.applyButton.Location = new System.Drawing.Point(298, 334);
			this.applyButton.Name = "applyButton";
			this.applyButton.Size = new System.Drawing.Size(82, 40);
			this.applyButton.TabIndex = 6;
			this.applyButton.Text = "Applica";
			this.applyButton.UseVisualStyleBackColor = true;
			this.applyButton.Click += new System.EventHandler(this.applyButton_Click);
			// 
			// exitButton
			// 
			this.exitButton.Location = new System.Drawing.Point(402, 334);
			this.exitButton.Name = "exitButton";
			this.exitButton.Size = new System.Drawing.Size(82, 40);
			this.exitButton.TabIndex = 7;
			this.exitButton.Text = "Exit";
			this.exitButton.UseVisualStyleBackColor = true;
			this.exitButton.Click += new System.EventHandler(this.exitButton_Click);
			// 
			// ukFlag
			// 
			this.ukFlag.Image = ((System.Drawing.Image)(resources.GetObject("ukFlag.Image")));
			this.ukFlag.Location = new System.Drawing.Point(402, 21);
			this.ukFlag.Name = "ukFlag";
			this.ukFlag.Size = new System.Drawing.Size(82, 43);
			this.ukFlag.TabIndex = 10;
			this.ukFlag.TabStop = false;
			// 
			// italianFlag
			// 
			this.italianFlag.Image = ((System.Drawing.Image)(resources.GetObject("italianFlag.Image")));
			this.italianFlag.Location = new System.Drawing.Point(417, 21);
			this.italianFlag.Name = "italianFlag";
			this.italianFlag.Size = new System.Drawing.Size(64, 43);
			this.italianFlag.TabIndex = 11;
			this.italianFlag.TabStop = false;
			// 
			// timer1
			// 
			this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
			// 
			// axMivolixFPControl1
			// 
			this.axMivolixFPControl1.Enabled = true;
			this.axMivolixFPControl1.Location = new System.Drawing.Point(29, 332);
			this.axMivolixFPControl1.Name = "axMivolixFPControl1";
			this.axMivolixFPControl1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axMivolixFPControl1.OcxState")));
			this.axMivolixFPControl1.Size = new System.Drawing.Size(66, 33);
			this.axMivolixFPControl1.TabIndex = 36;
			// 
			// Form1_Main
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(494, 384);
			this.Controls.Add(this.axMivolixFPControl1);
			this.Controls.Add(this.italianFlag);
			this.Controls.Add(this.ukFlag);
			this.Controls.Add(this.exitButton);
			this.Controls.Add(this.applyButton);
			this.Controls.Add(this.communicationTest);
			this.Controls.Add(this.progressBar1);
			this.Controls.Add(this.languageCombo);
			this.Controls.Add(this.titleLbl);
			this.Controls.Add(this.tabControl1);
			this.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Margin = new System.Windows.Forms.Padding(4);
			this.Name = "Form1_Main";
			this.Text = "RalnoVex";
			this.Load += new System.EventHandler(this.Form1_Main_Load);
			this.tabControl1.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.tabPage1.PerformLayout();
			this.rs232PortGroup.ResumeLayout(false);
			this.rs232PortGroup.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.stopBit)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.dataBit)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.comPort)).EndInit();
			this.tcpIpPortGroup.ResumeLayout(false);
			this.tcpIpPortGroup.PerformLayout();
			this.tabPage2.ResumeLayout(false);
			this.tabPage2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.fileSize)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ukFlag)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.italianFlag)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.axMivolixFPControl1)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion
	}
}
