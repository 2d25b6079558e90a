' Declares the fields of a Windows Forms settings window for up to four printer slots, each with
' an installed flag, model choice, baud rate, COM or LAN link, TCP/IP address and port, and a cash
' identifier. It also holds settings for the input file (name, path, extension, separator, check
' mode), for input, output and closure log files, and for an EFTPOS link. Event handlers attach to
' the controls through the WithEvents fields, and each handler or helper has a matching numeric
' error code among the constants. A few plain fields carry state between those handlers, and two
' of them are public for callers outside the class.
Imports System.IO.IOException

Partial Public Class Form0_Main
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control is declared WithEvents, so assigning a different control to one of these fields
    ''' unhooks any Handles-clause handlers from the old control and hooks them to the new one.
    ''' Being Friend, the fields can be reached from anywhere in the assembly, not just from this
    ''' form.
    ''' </summary>
    Friend WithEvents ComPortBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BaudRateBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Printer 1 offers six baud rates, from 2400 to 57600. WinForms makes radio buttons mutually
    ''' exclusive only among siblings in the same parent container, so these six must share one
    ''' container to act as a single choice.
    ''' </summary>
    Friend WithEvents Prn1_57600 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn1_38400 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn1_19200 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn1_9600 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn1_4800 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn1_2400 As System.Windows.Forms.RadioButton
    Friend WithEvents PrnModelBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Model choice for printer slot 1; the three further model buttons for this slot are declared
    ''' further down, giving four models per slot.
    ''' </summary>
    Friend WithEvents Prn1_FP90 As System.Windows.Forms.RadioButton
    Friend WithEvents PrnModelBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Prn2_FP90 As System.Windows.Forms.RadioButton
    Friend WithEvents BaudRateBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PrnModelBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Prn3_FP90 As System.Windows.Forms.RadioButton
    Friend WithEvents BaudRateBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PrnModelBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Prn4_FP90 As System.Windows.Forms.RadioButton
    Friend WithEvents BaudRateBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Printers 2, 3 and 4 each repeat the same six baud rates as printer 1, with the slot number
    ''' as the name prefix.
    ''' </summary>
    Friend WithEvents Prn2_57600 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn2_38400 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn2_19200 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn2_9600 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn2_4800 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn2_2400 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_57600 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_38400 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_19200 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_9600 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_4800 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_2400 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_57600 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_38400 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_19200 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_9600 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_4800 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_2400 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Exit, Apply and OK buttons of the form.
    ''' </summary>
    Friend WithEvents ExitButtom As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents FileNamelbl As System.Windows.Forms.Label
    ''' <summary>
    ''' Check box tied to deleting the input file.
    ''' </summary>
    Friend WithEvents DeleteInputFile As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' One installed flag per printer slot, numbered 1 to 4 like the other per-slot controls.
    ''' </summary>
    Friend WithEvents Prn1_Installed As System.Windows.Forms.CheckBox
    Friend WithEvents Prn2_Installed As System.Windows.Forms.CheckBox
    Friend WithEvents Prn3_Installed As System.Windows.Forms.CheckBox
    Friend WithEvents Prn4_Installed As System.Windows.Forms.CheckBox
    Friend WithEvents EnableMsgBox As System.Windows.Forms.CheckBox
    Friend WithEvents CashNumBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Cash identifiers are plain text boxes, so they yield strings and accept any text until other
    ''' code checks it.
    ''' </summary>
    Friend WithEvents CashId1 As System.Windows.Forms.TextBox
    Friend WithEvents ComBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CashNumBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CashId2 As System.Windows.Forms.TextBox
    Friend WithEvents CashId3 As System.Windows.Forms.TextBox
    Friend WithEvents CashNumBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CashId4 As System.Windows.Forms.TextBox
    Friend WithEvents ComBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ComBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ComBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Groups holding each slot's TCP/IP address text box; the fourth slot's group and text box are
    ''' declared further down.
    ''' </summary>
    Friend WithEvents TcpIpAddr1 As System.Windows.Forms.GroupBox
    Friend WithEvents TextTcpIpAddr1 As System.Windows.Forms.TextBox
    Friend WithEvents TcpIpAddr2 As System.Windows.Forms.GroupBox
    Friend WithEvents TextTcpIpAddr2 As System.Windows.Forms.TextBox
    Friend WithEvents TcpIpAddr3 As System.Windows.Forms.GroupBox
    Friend WithEvents TextTcpIpAddr3 As System.Windows.Forms.TextBox
    Friend WithEvents CashNumBox3 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Port numbers are typed as text, so parsing them into a number and checking their range can
    ''' fail and must be handled wherever they are read.
    ''' </summary>
    Friend WithEvents TextTcpIpPort1 As System.Windows.Forms.TextBox
    Friend WithEvents TextTcpIpPort2 As System.Windows.Forms.TextBox
    Friend WithEvents TextTcpIpPort3 As System.Windows.Forms.TextBox
    Friend WithEvents TextTcpIpPort4 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Each slot has a LAN and a COM radio button; kept in one container per slot, checking one
    ''' clears the other.
    ''' </summary>
    Friend WithEvents LanSelect1 As System.Windows.Forms.RadioButton
    Friend WithEvents ComSelect1 As System.Windows.Forms.RadioButton
    Friend WithEvents LanSelect2 As System.Windows.Forms.RadioButton
    Friend WithEvents ComSelect2 As System.Windows.Forms.RadioButton
    Friend WithEvents LanSelect3 As System.Windows.Forms.RadioButton
    Friend WithEvents ComSelect3 As System.Windows.Forms.RadioButton
    Friend WithEvents LanSelect4 As System.Windows.Forms.RadioButton
    Friend WithEvents ComSelect4 As System.Windows.Forms.RadioButton
    Friend WithEvents TcpIpPortBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TcpIpPortBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TcpIpPortBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TcpIpPortBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' The input file extension is chosen between two radio buttons, one for .xml and one for .txt.
    ''' </summary>
    Friend WithEvents ExtensionXml As System.Windows.Forms.RadioButton
    Friend WithEvents ExtensionTxt As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Separator choice for the input file; with SepPipe, declared further down, there are six
    ''' options in all.
    ''' </summary>
    Friend WithEvents SepSemiColon As System.Windows.Forms.RadioButton
    Friend WithEvents SepSlash As System.Windows.Forms.RadioButton
    Friend WithEvents SepBackSlash As System.Windows.Forms.RadioButton
    Friend WithEvents SepStar As System.Windows.Forms.RadioButton
    Friend WithEvents SepColon As System.Windows.Forms.RadioButton
    Friend WithEvents SeparatorBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Name and path of the input file, both entered as free text.
    ''' </summary>
    Friend WithEvents InputFileName As System.Windows.Forms.TextBox
    Friend WithEvents InputFilePath As System.Windows.Forms.TextBox
    Friend WithEvents FilePathlbl As System.Windows.Forms.Label
    Friend WithEvents FileCheckBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Drop-down for the file check mode, shown with its label and with a text box for an
    ''' extension.
    ''' </summary>
    Friend WithEvents CheckModeBox As System.Windows.Forms.ComboBox
    Friend WithEvents CheckEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblCheckMode As System.Windows.Forms.Label
    Friend WithEvents txtExtCheck As System.Windows.Forms.TextBox
    Friend WithEvents lblExtCheck As System.Windows.Forms.Label
    ''' <summary>
    ''' Tab pages of the settings window; their order on screen follows the owning TabControl's
    ''' TabPages collection, not the order of these fields.
    ''' </summary>
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TcpIpAddr4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextTcpIpAddr4 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each of the input, output and closure logs has its own enabling check box plus text boxes
    ''' for path, name and extension.
    ''' </summary>
    Friend WithEvents OutputLogFileManagement As System.Windows.Forms.CheckBox
    Friend WithEvents InputLogFileManagement As System.Windows.Forms.CheckBox
    Friend WithEvents InputLogFilePath As System.Windows.Forms.TextBox
    Friend WithEvents OutputFileManagement As System.Windows.Forms.CheckBox
    Friend WithEvents OutputFilePath As System.Windows.Forms.TextBox
    Friend WithEvents OutputLogFilePath As System.Windows.Forms.TextBox
    Friend WithEvents lblOutputFilePath As System.Windows.Forms.Label
    Friend WithEvents lblInputLogFilePath As System.Windows.Forms.Label
    Friend WithEvents lblOutputLogFilePath As System.Windows.Forms.Label
    Friend WithEvents lblInputLogFileName As System.Windows.Forms.Label
    Friend WithEvents InputLogFileName As System.Windows.Forms.TextBox
    Friend WithEvents lblOutputLogFileName As System.Windows.Forms.Label
    Friend WithEvents OutputLogFileExt As System.Windows.Forms.TextBox
    Friend WithEvents InputLogFileExt As System.Windows.Forms.TextBox
    Friend WithEvents lblInputLogFileExt As System.Windows.Forms.Label
    Friend WithEvents lblOutputLogFileExt As System.Windows.Forms.Label
    Friend WithEvents OutputLogFileName As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The log file size is free text, so any numeric meaning depends on how the reading code
    ''' parses it.
    ''' </summary>
    Friend WithEvents LogFileSize As System.Windows.Forms.TextBox
    Friend WithEvents lblLogFileSize As System.Windows.Forms.Label
    ''' <summary>
    ''' Three more model choices per slot; together with the first model button each slot has four,
    ''' and they exclude one another only if they share the slot's model group box.
    ''' </summary>
    Friend WithEvents Prn1_FP260 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn1_FP81 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn1_FP90II As System.Windows.Forms.RadioButton
    Friend WithEvents Prn2_FP260 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn2_FP81 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn2_FP90II As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_FP260 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_FP81 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn3_FP90II As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_FP260 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_FP81 As System.Windows.Forms.RadioButton
    Friend WithEvents Prn4_FP90II As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Group holding the closure log controls that follow.
    ''' </summary>
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents lblClosureLogFileExt As System.Windows.Forms.Label
    Friend WithEvents ClosureLogFileExt As System.Windows.Forms.TextBox
    Friend WithEvents lblclosureLogFileName As System.Windows.Forms.Label
    Friend WithEvents ClosureLogFileName As System.Windows.Forms.TextBox
    Friend WithEvents ClosureLogFilePath As System.Windows.Forms.TextBox
    Friend WithEvents ClosureLogFileManagement As System.Windows.Forms.CheckBox
    Friend WithEvents lblClosureLogFilePath As System.Windows.Forms.Label
    ''' <summary>
    ''' Sixth separator option.
    ''' </summary>
    Friend WithEvents SepPipe As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Check box tied to the near-end-of-paper message.
    ''' </summary>
    Friend WithEvents EnaNearToEndPaperMsg As System.Windows.Forms.CheckBox
    Friend WithEvents FileCheckRequired As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' EFTPOS enabling check box, followed by a group with two mutually exclusive EFTPOS type
    ''' buttons.
    ''' </summary>
    Friend WithEvents checkEFTPOS As System.Windows.Forms.CheckBox
    Friend WithEvents selEFTPOS As System.Windows.Forms.GroupBox
    Friend WithEvents querciaEFTPOS As System.Windows.Forms.RadioButton
    Friend WithEvents otherEFTPOS As System.Windows.Forms.RadioButton
    Friend WithEvents qPayCommParam As System.Windows.Forms.GroupBox
    Friend WithEvents tcpIpAddressBox As System.Windows.Forms.GroupBox
    Friend WithEvents tcpIpPortBox As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Address and port for the EFTPOS link over TCP/IP, again entered as text.
    ''' </summary>
    Friend WithEvents qpayTcpIpAddress As System.Windows.Forms.TextBox
    Friend WithEvents qpayTcpIpPort As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike the text boxes, a NumericUpDown keeps its Value as a Decimal clamped between its
    ''' Minimum and Maximum, so the timeout cannot be out of range or non-numeric.
    ''' </summary>
    Friend WithEvents qpayTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Two buttons choose between the fiscal printer and the EFTPOS printer.
    ''' </summary>
    Friend WithEvents fpPrinterSelected As System.Windows.Forms.RadioButton
    Friend WithEvents eftposPrinterSelected As System.Windows.Forms.RadioButton
    Friend WithEvents automaticAllVoid As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents closeFiscal As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Error codes run from 1000 to 1046, one per routine, with no gaps or repeats across the 47
    ''' constants; a new code should take 1047 or above so every code still names exactly one
    ''' routine.
    ''' </summary>
    Private Const ERROR_Form0_Main_Load = 1000
    Private Const ERROR_Form0_Main_Activate = 1001
    ''' <summary>
    ''' The installed-check codes follow 1001 + slot, so slot 3 gives 1004.
    ''' </summary>
    Private Const ERROR_Prn1_Installed_CheckedChanged = 1002
    Private Const ERROR_Prn2_Installed_CheckedChanged = 1003
    Private Const ERROR_Prn3_Installed_CheckedChanged = 1004
    Private Const ERROR_Prn4_Installed_CheckedChanged = 1005
    Private Const ERROR_SingleShot_CheckedChanged = 1006
    Private Const ERROR_FreeRunning_CheckedChanged = 1007
    Private Const ERROR_ApplyButton_Click = 1008
    Private Const ERROR_ExitButtom_Click = 1009
    Private Const ERROR_OkButton_Click = 1010
    Private Const ERROR_Write_XmlSettingFile = 1011
    Private Const ERROR_Read_XmlSettingFile = 1012
    Private Const ERROR_Read_RalnoVex_Xml = 1013
    ''' <summary>
    ''' The COM and TCP/IP codes pair up per slot: COM is 1014 + 2 × (slot − 1) and TCP/IP is one
    ''' more, so slot 4 gives 1020 and 1021.
    ''' </summary>
    Private Const ERROR_ComButton1_CheckedChanged = 1014
    Private Const ERROR_TcpIpButton1_CheckedChanged = 1015

    Private Const ERROR_ComButton2_CheckedChanged = 1016
    Private Const ERROR_TcpIpButton2_CheckedChanged = 1017
    Private Const ERROR_ComButton3_CheckedChanged = 1018
    Private Const ERROR_TcpIpButton3_CheckedChanged = 1019

    Private Const ERROR_ComButton4_CheckedChanged = 1020
    Private Const ERROR_TcpIpButton4_CheckedChanged = 1021

    Private Const ERROR_ExtensionTxt_CheckedChanged = 1022
    Private Const ERROR_ExtensionXml_CheckedChanged = 1023
    Private Const ERROR_CheckEnabled_CheckedChanged = 1024
    Private Const ERROR_OutputFileManagement_CheckedChanged = 1025
    Private Const ERROR_InputLogFileManagement_CheckedChanged = 1026
    Private Const ERROR_OutputLogFileManagement_CheckedChanged = 1027
    Private Const ERROR_ClosureLogFileManagement_CheckedChanged = 1028

    Private Const ERROR_EnableMsgBox_CheckedChanged = 1029
    ''' <summary>
    ''' The model-change codes follow 1029 + slot, so slot 2 gives 1031.
    ''' </summary>
    Private Const ERROR_Prn1_FP90_CheckedChanged = 1030
    Private Const ERROR_Prn2_FP90_CheckedChanged = 1031
    Private Const ERROR_Prn3_FP90_CheckedChanged = 1032
    Private Const ERROR_Prn4_FP90_CheckedChanged = 1033
    Private Const ERROR_FileCheckRequired_CheckedChanged = 1034
    Private Const ERROR_checkEFTPOS_CheckedChanged = 1035
    Private Const ERROR_querciaEFTPOS_CheckedChanged = 1036

    Private Const ERROR_LanguageComboBox_SelectedIndexChanged = 1037
    Private Const ERROR_countryComboBox_SelectedIndexChanged = 1038

    Private Const ERROR_mivolixFormat_CheckedChanged = 1039
    Private Const ERROR_ditronFormat_CheckedChanged = 1040

    Private Const ERROR_ShowPrinterInstalledMsgBox = 1041
    Private Const ERROR_ShowNoSetUpMessage = 1042

    ''' <summary>
    ''' The communication-setup codes follow 1042 + slot, so slot 3 gives 1045.
    ''' </summary>
    Private Const ERROR_SetPrn1_Communication = 1043
    Private Const ERROR_SetPrn2_Communication = 1044
    Private Const ERROR_SetPrn3_Communication = 1045
    Private Const ERROR_SetPrn4_Communication = 1046

    ''' <summary>
    ''' A Dim at class level is a private instance field; it starts as False for every new form.
    ''' </summary>
    Dim CollectingXmlData As Boolean

    ''' <summary>
    ''' Private flag that also starts as False.
    ''' </summary>
    Dim MessageFP90FwRel As Boolean

    ''' <summary>
    ''' Public fields readable and writable from outside the form; the Boolean starts as False and
    ''' the two strings start as Nothing until something assigns them.
    ''' </summary>
    Public RalnoVexSetting As Boolean
    Public MelreRaCommModality As String
    Public currentLanguage As String

End Class
