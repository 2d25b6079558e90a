Partial Public Class Form0_Main
    Inherits System.Windows.Forms.Form

#Region "事件處理 (Event)"

    ''' <summary>
    ''' Fires only when Checked changes, not at load, so both radio buttons must start with Visible
    ''' matching the box's initial state.
    ''' </summary>
    Private Sub EnaNearToEndPaperMsg_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnaNearToEndPaperMsg.CheckedChanged
        ' The two radio buttons sit inside paperNearToEnd, so they appear only while that group is
        ' also visible, which EnableMsgBox_CheckedChanged decides. Their own Visible flag is still
        ' kept in step here so that they show at once when the group comes back.
        If EnaNearToEndPaperMsg.Checked Then
            always.Visible = True
            restricted.Visible = True
        Else
            always.Visible = False
            restricted.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The three boxes follow the check box, and then SetPrn1_Communication refreshes the port and
    ''' address boxes, which also depend on the installed state. Without that call, unticking the
    ''' box would leave the port boxes showing. Errors are reported only while CollectingXmlData is
    ''' off; otherwise they are dropped without a message.
    ''' </summary>
    Private Sub Prn1_Installed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prn1_Installed.CheckedChanged
        Try
            ComBox1.Visible = Prn1_Installed.Checked
            CashNumBox1.Visible = Prn1_Installed.Checked
            PrnModelBox1.Visible = Prn1_Installed.Checked
            ' SetPrn1_Communication has its own Try, so a failure inside it is reported with that
            ' routine's code, not with this handler's code.
            SetPrn1_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_Prn1_Installed_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 2 follows the same steps as printer 1: first the visibility of the three boxes, then
    ''' the refresh of its communication boxes.
    ''' </summary>
    Private Sub Prn2_Installed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prn2_Installed.CheckedChanged
        Try
            ComBox2.Visible = Prn2_Installed.Checked
            CashNumBox2.Visible = Prn2_Installed.Checked
            PrnModelBox2.Visible = Prn2_Installed.Checked
            SetPrn2_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_Prn2_Installed_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 3 follows the same steps as printer 1, using its own boxes and its own error code.
    ''' </summary>
    Private Sub Prn3_Installed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prn3_Installed.CheckedChanged
        Try
            ComBox3.Visible = Prn3_Installed.Checked
            CashNumBox3.Visible = Prn3_Installed.Checked
            PrnModelBox3.Visible = Prn3_Installed.Checked
            SetPrn3_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_Prn3_Installed_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 4 follows the same steps as printer 1, using its own boxes and its own error code.
    ''' </summary>
    Private Sub Prn4_Installed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prn4_Installed.CheckedChanged
        Try
            ComBox4.Visible = Prn4_Installed.Checked
            CashNumBox4.Visible = Prn4_Installed.Checked
            PrnModelBox4.Visible = Prn4_Installed.Checked
            SetPrn4_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_Prn4_Installed_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler and LanSelect1's run once for each button of the pair whose state changes.
    ''' ShowPrnCommunication reads both buttons afresh on each run, so the run after the pair has
    ''' settled leaves the boxes matching the final choice.
    ''' </summary>
    Private Sub ComSelect1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComSelect1.CheckedChanged
        Try
            SetPrn1_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_ComButton1_CheckedChanged, ex)
        End Try
    End Sub

    Private Sub LanSelect1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanSelect1.CheckedChanged
        Try
            SetPrn1_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_TcpIpButton1_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 2's COM and LAN pair refreshes the same way as printer 1's.
    ''' </summary>
    Private Sub ComSelect2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComSelect2.CheckedChanged
        Try
            SetPrn2_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_ComButton2_CheckedChanged, ex)
        End Try
    End Sub

    Private Sub LanSelect2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanSelect2.CheckedChanged
        Try
            SetPrn2_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_TcpIpButton2_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 3's COM and LAN pair refreshes the same way as printer 1's.
    ''' </summary>
    Private Sub ComSelect3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComSelect3.CheckedChanged
        Try
            SetPrn3_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_ComButton3_CheckedChanged, ex)
        End Try
    End Sub

    Private Sub LanSelect3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanSelect3.CheckedChanged
        Try
            SetPrn3_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_TcpIpButton3_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 4's COM and LAN pair refreshes the same way as printer 1's.
    ''' </summary>
    Private Sub ComSelect4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComSelect4.CheckedChanged
        Try
            SetPrn4_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_ComButton4_CheckedChanged, ex)
        End Try
    End Sub

    Private Sub LanSelect4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanSelect4.CheckedChanged
        Try
            SetPrn4_Communication()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_TcpIpButton4_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The event also fires when FP90 is cleared, but only the change to checked leads on to the
    ''' message. The message itself is limited by one flag that all four printers share.
    ''' </summary>
    Private Sub Prn1_FP90_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prn1_FP90.CheckedChanged
        Try
            ' Picking FP90 on a second printer shows nothing once MessageFP90FwRel has been set by
            ' any of the four handlers.
            If Prn1_FP90.Checked Then ShowPrinterInstalledMsgBox()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_Prn1_FP90_CheckedChanged, ex)
        End Try
    End Sub

    Private Sub Prn2_FP90_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prn2_FP90.CheckedChanged
        Try
            If Prn2_FP90.Checked Then ShowPrinterInstalledMsgBox()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_Prn2_FP90_CheckedChanged, ex)
        End Try
    End Sub

    Private Sub Prn3_FP90_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prn3_FP90.CheckedChanged
        Try
            If Prn3_FP90.Checked Then ShowPrinterInstalledMsgBox()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_Prn3_FP90_CheckedChanged, ex)
        End Try
    End Sub

    Private Sub Prn4_FP90_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Prn4_FP90.CheckedChanged
        Try
            If Prn4_FP90.Checked Then ShowPrinterInstalledMsgBox()
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_Prn4_FP90_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The format and separator options apply to .Txt input only. Both buttons of the pair fire,
    ''' the one cleared as well as the one set.
    ''' </summary>
    Private Sub ExtensionTxt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtensionTxt.CheckedChanged
        Try
            fileFormatBox.Visible = ExtensionTxt.Checked
            SeparatorBox.Visible = ExtensionTxt.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_ExtensionTxt_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This reads ExtensionTxt, not ExtensionXml, so both handlers of the pair compute the same
    ''' result, and the run after the pair settles gives the final state. Neither button starts
    ''' checked and both boxes start visible, so the boxes stay shown until one of the pair changes.
    ''' </summary>
    Private Sub ExtensionXml_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExtensionXml.CheckedChanged
        Try
            fileFormatBox.Visible = ExtensionTxt.Checked
            SeparatorBox.Visible = ExtensionTxt.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_ExtensionXml_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The WinEcrCom format takes no separator.
    ''' </summary>
    Private Sub ditronFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ditronFormat.CheckedChanged
        Try
            SeparatorBox.Enabled = Not ditronFormat.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_ditronFormat_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This reads ditronFormat, so it and the ditronFormat handler agree whichever fires last.
    ''' mivolixFormat starts checked, which matches SeparatorBox starting enabled.
    ''' </summary>
    Private Sub mivolixFormat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mivolixFormat.CheckedChanged
        Try
            SeparatorBox.Enabled = Not ditronFormat.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_mivolixFormat_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The extension box and its label are usable only while a file check is required. The box
    ''' keeps its text, which starts as "on" with MaxLength 3, when it is disabled.
    ''' </summary>
    Private Sub FileCheckRequired_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileCheckRequired.CheckedChanged
        Try
            txtExtCheck.Enabled = FileCheckRequired.Checked
            lblExtCheck.Enabled = FileCheckRequired.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_FileCheckRequired_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The check mode combo box and its label follow CheckEnabled. The combo box keeps its text,
    ''' "MD5" at start, while it is disabled.
    ''' </summary>
    Private Sub CheckEnabled_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEnabled.CheckedChanged
        Try
            CheckModeBox.Enabled = CheckEnabled.Checked
            lblCheckMode.Enabled = CheckEnabled.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_CheckEnabled_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The four file groups: their name and path boxes, with the labels, are on only while the
    ''' group is enabled. The extension boxes stay off, as the designer has them.
    ''' </summary>
    Private Sub OutputFileManagement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputFileManagement.CheckedChanged
        ' The output file group has only a path box and its label, with no name box, so only these
        ' two controls follow the check box.
        Try
            OutputFilePath.Enabled = OutputFileManagement.Checked
            lblOutputFilePath.Enabled = OutputFileManagement.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_OutputFileManagement_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The name and path boxes and their labels follow the check box. InputLogFileExt is not
    ''' touched, so it stays disabled as the designer sets it.
    ''' </summary>
    Private Sub InputLogFileManagement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputLogFileManagement.CheckedChanged
        Try
            InputLogFileName.Enabled = InputLogFileManagement.Checked
            lblInputLogFileName.Enabled = InputLogFileManagement.Checked
            InputLogFilePath.Enabled = InputLogFileManagement.Checked
            lblInputLogFilePath.Enabled = InputLogFileManagement.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_InputLogFileManagement_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the input log group. OutputLogFileExt stays disabled.
    ''' </summary>
    Private Sub OutputLogFileManagement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutputLogFileManagement.CheckedChanged
        Try
            OutputLogFileName.Enabled = OutputLogFileManagement.Checked
            lblOutputLogFileName.Enabled = OutputLogFileManagement.Checked
            OutputLogFilePath.Enabled = OutputLogFileManagement.Checked
            lblOutputLogFilePath.Enabled = OutputLogFileManagement.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_OutputLogFileManagement_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the input log group. ClosureLogFileExt stays disabled. The name label here
    ''' is lblclosureLogFileName, with a lower-case c.
    ''' </summary>
    Private Sub ClosureLogFileManagement_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClosureLogFileManagement.CheckedChanged
        Try
            ClosureLogFileName.Enabled = ClosureLogFileManagement.Checked
            lblclosureLogFileName.Enabled = ClosureLogFileManagement.Checked
            ClosureLogFilePath.Enabled = ClosureLogFileManagement.Checked
            lblClosureLogFilePath.Enabled = ClosureLogFileManagement.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_ClosureLogFileManagement_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The paper near-to-end options and the automatic All Void are shown only with message boxes
    ''' on.
    ''' </summary>
    Private Sub EnableMsgBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnableMsgBox.CheckedChanged
        ' EnaNearToEndPaperMsg is a child of paperNearToEnd, so hiding the group already hides it.
        ' Its own flag is set too so that both agree. Its Checked state is left alone, so the
        ' Always/Restricted buttons keep the visibility their own handler gave them.
        Try
            paperNearToEnd.Visible = EnableMsgBox.Checked
            EnaNearToEndPaperMsg.Visible = EnableMsgBox.Checked
            automaticAllVoid.Visible = EnableMsgBox.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_EnableMsgBox_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The QPay parameters are shown only while an EFT-POS is installed and QPay-MC Quercia is the
    ''' choice.
    ''' </summary>
    Private Sub checkEFTPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkEFTPOS.CheckedChanged
        ' Example: with Installed ticked and Quercia not picked, selEFTPOS shows and qPayCommParam
        ' hides. When Installed is cleared, both hide, whatever the radio choice.
        Try
            selEFTPOS.Visible = checkEFTPOS.Checked
            qPayCommParam.Visible = checkEFTPOS.Checked And querciaEFTPOS.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_checkEFTPOS_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This computes the same expression as checkEFTPOS_CheckedChanged, so the result does not
    ''' depend on which of the two fires. It also fires when Quercia is cleared by another choice,
    ''' which hides the QPay box.
    ''' </summary>
    Private Sub querciaEFTPOS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles querciaEFTPOS.CheckedChanged
        Try
            qPayCommParam.Visible = checkEFTPOS.Checked And querciaEFTPOS.Checked
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_querciaEFTPOS_CheckedChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The flags stand on one spot: the chosen language's flag alone shows.
    ''' </summary>
    Private Sub LanguageComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LanguageComboBox.SelectedIndexChanged
        ' The selected text is stored in currentLanguage before the flags are set. All three flags
        ' share one location, so exactly one shows for the three listed names, and none shows for
        ' any other text.
        Try
            currentLanguage = LanguageComboBox.Text
            UkLan.Visible = (currentLanguage = "English")
            ItalyLan.Visible = (currentLanguage = "Italian")
            GreeceLan.Visible = (currentLanguage = "Greek")
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_LanguageComboBox_SelectedIndexChanged, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The chosen country's flag alone shows. The daily transfer path belongs to Greece.
    ''' </summary>
    Private Sub countryComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles countryComboBox.SelectedIndexChanged
        ' Only "Italy" and "Greece" are tested. Any other text hides both flags and the daily
        ' transfer path group.
        Try
            ItalyCountry.Visible = (countryComboBox.Text = "Italy")
            GreeceCountry.Visible = (countryComboBox.Text = "Greece")
            transferFile.Visible = (countryComboBox.Text = "Greece")
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_countryComboBox_SelectedIndexChanged, ex)
        End Try
    End Sub

#End Region

#Region "Printer communication"

    ''' <summary>
    ''' COM shows the port and baud rate, LAN the address and port. A printer that is not installed
    ''' shows neither, and nor does one whose communication RalnoVex sets up.
    ''' </summary>
    Private Sub SetPrn1_Communication()
        ' This passes printer 1's own controls to the shared helper. The helper has no Try, so its
        ' failures are reported here with this routine's code.
        Try
            ShowPrnCommunication(Prn1_Installed.Checked, ComSelect1.Checked, LanSelect1.Checked, ComPortBox1, BaudRateBox1, TcpIpAddr1, TcpIpPortBox1)
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_SetPrn1_Communication, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 2's controls go to the same helper, and failures use printer 2's code.
    ''' </summary>
    Private Sub SetPrn2_Communication()
        Try
            ShowPrnCommunication(Prn2_Installed.Checked, ComSelect2.Checked, LanSelect2.Checked, ComPortBox2, BaudRateBox2, TcpIpAddr2, TcpIpPortBox2)
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_SetPrn2_Communication, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 3's controls go to the same helper, and failures use printer 3's code.
    ''' </summary>
    Private Sub SetPrn3_Communication()
        Try
            ShowPrnCommunication(Prn3_Installed.Checked, ComSelect3.Checked, LanSelect3.Checked, ComPortBox3, BaudRateBox3, TcpIpAddr3, TcpIpPortBox3)
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_SetPrn3_Communication, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Printer 4's controls go to the same helper, and failures use printer 4's code.
    ''' </summary>
    Private Sub SetPrn4_Communication()
        Try
            ShowPrnCommunication(Prn4_Installed.Checked, ComSelect4.Checked, LanSelect4.Checked, ComPortBox4, BaudRateBox4, TcpIpAddr4, TcpIpPortBox4)
        Catch ex As Exception
            If Not CollectingXmlData Then ShowErrorMessage(ERROR_SetPrn4_Communication, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The four boxes are set independently from two Boolean tests. Example: installed True,
    ''' RalnoVexSetting False, com True, lan False gives port and baud shown, address and port
    ''' hidden. Neither COM nor LAN starts checked, so an installed printer shows none of the four
    ''' until one is chosen.
    ''' </summary>
    Private Sub ShowPrnCommunication(ByVal installed As Boolean, ByVal com As Boolean, ByVal lan As Boolean, ByVal comPortBox As GroupBox, ByVal baudRateBox As GroupBox, ByVal tcpIpAddr As GroupBox, ByVal tcpIpPortBox As GroupBox)
        ' RalnoVexSetting is read on every call. When it is True, shown is False and all four
        ' boxes hide, whatever the installed and COM/LAN states.
        Dim shown As Boolean = installed And Not RalnoVexSetting
        comPortBox.Visible = shown And com
        baudRateBox.Visible = shown And com
        tcpIpAddr.Visible = shown And lan
        tcpIpPortBox.Visible = shown And lan
    End Sub

    ''' <summary>
    ''' The message about the FP90 firmware release, shown once, when a user picks FP90.
    ''' </summary>
    Private Sub ShowPrinterInstalledMsgBox()
        ' The flag is set only on the path that shows the box. A call made while CollectingXmlData
        ' is on leaves the flag clear, so a later pick by the user still gets the message.
        Try
            If Not CollectingXmlData And Not MessageFP90FwRel Then
                ' The flag is set before the modal box opens, so any further call made while the
                ' box is open finds it set and shows nothing.
                MessageFP90FwRel = True
                MessageBox.Show("FP90: make sure that the printer's firmware release is the one that this set-up requires.", _
                                "ElleTec", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Unlike the handlers, this catch reports even while CollectingXmlData is on.
            ShowErrorMessage(ERROR_ShowPrinterInstalledMsgBox, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reports a failure with the code of the routine where it happened.
    ''' </summary>
    Private Sub ShowErrorMessage(ByVal errorCode As Integer, ByVal ex As Exception)
        ' The & operator turns the integer code into text. For example, code 7 with the message
        ' "Bad value" gives "Error 7: Bad value".
        MessageBox.Show("Error " & errorCode & ": " & ex.Message, "ElleTec", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

#End Region

End Class
