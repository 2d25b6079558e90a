Partial Public Class Form0_Main
    Inherits System.Windows.Forms.Form

#Region "Settings"

    ''' <summary>
    ''' Fills the combos, reads RalnoVex's set-up and then the settings file. CheckedChanged fires
    ''' only on a change, so every group is then brought in line with the box that governs it.
    ''' </summary>
    Private Sub Form0_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Items are added before Read_XmlSettingFile runs, because SetSettingValue restores a
            ' ComboBox by setting SelectedItem to the saved text, and that text has to match an
            ' entry already in the list.
            LanguageComboBox.Items.AddRange(New Object() {"English", "Italian", "Greek"})
            countryComboBox.Items.AddRange(New Object() {"Italy", "Greece"})
            CheckModeBox.Items.Add("MD5")
            ' Selecting the designer's items fires the combos' SelectedIndexChanged.
            LanguageComboBox.SelectedItem = LanguageComboBox.Text
            countryComboBox.SelectedItem = countryComboBox.Text
            CheckModeBox.SelectedItem = CheckModeBox.Text

            ' Read_RalnoVex_Xml must come before ShowNoSetUpMessage, since it sets RalnoVexSetting
            ' and MelreRaCommModality, which the labels show.
            Read_RalnoVex_Xml()
            Read_XmlSettingFile()
            ShowNoSetUpMessage()

            ' The handlers run after both files are read, so each one sees the restored Checked
            ' state. That includes boxes whose saved value equals the designer value and so raised
            ' no CheckedChanged.
            Prn1_Installed_CheckedChanged(Me, EventArgs.Empty)
            Prn2_Installed_CheckedChanged(Me, EventArgs.Empty)
            Prn3_Installed_CheckedChanged(Me, EventArgs.Empty)
            Prn4_Installed_CheckedChanged(Me, EventArgs.Empty)
            ExtensionTxt_CheckedChanged(Me, EventArgs.Empty)
            ditronFormat_CheckedChanged(Me, EventArgs.Empty)
            FileCheckRequired_CheckedChanged(Me, EventArgs.Empty)
            CheckEnabled_CheckedChanged(Me, EventArgs.Empty)
            OutputFileManagement_CheckedChanged(Me, EventArgs.Empty)
            InputLogFileManagement_CheckedChanged(Me, EventArgs.Empty)
            OutputLogFileManagement_CheckedChanged(Me, EventArgs.Empty)
            ClosureLogFileManagement_CheckedChanged(Me, EventArgs.Empty)
            EnableMsgBox_CheckedChanged(Me, EventArgs.Empty)
            EnaNearToEndPaperMsg_CheckedChanged(Me, EventArgs.Empty)
            checkEFTPOS_CheckedChanged(Me, EventArgs.Empty)
        Catch ex As Exception
            ' An exception from any step lands here and skips every step after it, including the
            ' CheckedChanged calls that follow.
            ShowErrorMessage(ERROR_Form0_Main_Load, ex)
        Finally
            ' This sits in Finally, so CollectingXmlData is cleared whether loading finished or
            ' stopped on an error.
            CollectingXmlData = False
        End Try
    End Sub

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click
        Try
            ApplySettings()
        Catch ex As Exception
            ShowErrorMessage(ERROR_ApplyButton_Click, ex)
        End Try
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        Try
            ' The form stays open when ApplySettings returns False, either after a validation
            ' message or after a failed write.
            If ApplySettings() Then Me.Close()
        Catch ex As Exception
            ShowErrorMessage(ERROR_OkButton_Click, ex)
        End Try
    End Sub

    Private Sub ExitButtom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButtom.Click
        Try
            Me.Close()
        Catch ex As Exception
            ShowErrorMessage(ERROR_ExitButtom_Click, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the free-text fields first: a wrong one is named to the user and nothing is written.
    ''' Returns True once the settings file is written.
    ''' </summary>
    Private Function ApplySettings() As Boolean
        Dim port As Integer
        ' Validation stops at the first bad box, so the user sees only one message per Apply.
        For Each portText As TextBox In New TextBox() {TextTcpIpPort1, TextTcpIpPort2, TextTcpIpPort3, TextTcpIpPort4, qpayTcpIpPort}
            ' The range is inclusive. "70000" parses but is rejected as too large, and "80a" fails
            ' TryParse outright.
            If Not Integer.TryParse(portText.Text, port) OrElse port < 0 OrElse port > 65535 Then
                MessageBox.Show(portText.Parent.Parent.Text & ", " & portText.Parent.Text & ": '" & portText.Text & "' is not a whole number from 0 to 65535.", _
                                "ElleTec", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Next
        Dim size As Decimal
        ' Decimal.TryParse uses the current culture here, unlike the NumericUpDown values, which
        ' GetSettingValue writes in the invariant culture.
        If Not Decimal.TryParse(LogFileSize.Text, size) Then
            MessageBox.Show(TabPage8.Text & ", " & lblLogFileSize.Text & ": '" & LogFileSize.Text & "' is not a number.", _
                            "ElleTec", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' Nothing is written unless every check above has passed.
        Return Write_XmlSettingFile()
    End Function

    ''' <summary>
    ''' With a communication element in RalnoVex.xml, RalnoVex sets up how the driver reaches the
    ''' printer, and that set-up comes first.
    ''' </summary>
    Private Sub Read_RalnoVex_Xml()
        Try
            ' With SystemRoot set to "C:\Windows", the path is "C:\Windows\system32\RalnoVex.xml".
            Dim ralnoVexXml As String = Environment.GetEnvironmentVariable("SystemRoot") & "\system32\RalnoVex.xml"
            If System.IO.File.Exists(ralnoVexXml) Then
                Dim tr As New XmlTextReader(ralnoVexXml)
                ' With no resolver, the reader does not fetch any external DTD or entity that the
                ' file refers to.
                tr.XmlResolver = Nothing
                While tr.Read()
                    ' Every communication element sets the flag, so with several of them the last
                    ' one's modality wins.
                    If tr.NodeType = XmlNodeType.Element And tr.Name = "communication" Then
                        RalnoVexSetting = True
                        ' GetAttribute returns Nothing when the attribute is absent, and the
                        ' message in ShowNoSetUpMessage then ends right after the colon.
                        MelreRaCommModality = tr.GetAttribute("modality")
                    End If
                End While
                tr.Close()
            End If
        Catch ex As Exception
            ShowErrorMessage(ERROR_Read_RalnoVex_Xml, ex)
        End Try
    End Sub

    Private Sub ShowNoSetUpMessage()
        Try
            ' Without a RalnoVex set-up, the four labels keep their designer text.
            If RalnoVexSetting Then
                Dim message As String = "Communication set up in RalnoVex: " & MelreRaCommModality
                noSetUpMessage1.Text = message
                noSetUpMessage2.Text = message
                noSetUpMessage3.Text = message
                noSetUpMessage4.Text = message
            End If
        Catch ex As Exception
            ShowErrorMessage(ERROR_ShowNoSetUpMessage, ex)
        End Try
    End Sub

    Private Function ElleTecXml() As String
        ' Both Read_XmlSettingFile and Write_XmlSettingFile use this path, so the file that is
        ' read is the file that was written.
        Return Environment.GetEnvironmentVariable("SystemRoot") & "\system32\ElleTec.xml"
    End Function

    ''' <summary>
    ''' Reads back each value that Write_XmlSettingFile wrote, into the control of that name. With
    ''' no file, the designer's values stay.
    ''' </summary>
    Private Sub Read_XmlSettingFile()
        Try
            If System.IO.File.Exists(ElleTecXml()) Then
                Dim tr As New XmlTextReader(ElleTecXml())
                tr.XmlResolver = Nothing
                While tr.Read()
                    ' The root element has no control of its own; every other element is matched
                    ' to a control by its name.
                    If tr.NodeType = XmlNodeType.Element And tr.Name <> "elletec" Then
                        ' The search goes through nested containers. If several controls share a
                        ' name, only the first one found is set.
                        Dim found As Control() = Me.Controls.Find(tr.Name, True)
                        ' If SetSettingValue throws, for example on a missing value attribute for
                        ' a CheckBox, the outer Catch ends the read and the remaining elements
                        ' keep their designer values.
                        If found.Length > 0 Then SetSettingValue(found(0), tr.GetAttribute("value"))
                    End If
                End While
                tr.Close()
            End If
        Catch ex As Exception
            ShowErrorMessage(ERROR_Read_XmlSettingFile, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every value that a user sets on the form, each under its control's name, encoded as
    ''' UTF-16. Returns True once written.
    ''' </summary>
    Private Function Write_XmlSettingFile() As Boolean
        Try
            ' Opening the writer on this path replaces any existing ElleTec.xml.
            Dim xmlWriter As New XmlTextWriter(ElleTecXml(), New System.Text.UnicodeEncoding())
            xmlWriter.Formatting = Formatting.Indented
            xmlWriter.WriteStartDocument()
            xmlWriter.WriteStartElement("elletec")
            WriteSettingValues(xmlWriter, Me)
            xmlWriter.WriteEndElement()
            xmlWriter.WriteEndDocument()
            xmlWriter.Close()
            Return True
        Catch ex As Exception
            ShowErrorMessage(ERROR_Write_XmlSettingFile, ex)
            ' False keeps the OK button from closing the form after a failed write.
            Return False
        End Try
    End Function

    Private Sub WriteSettingValues(ByVal xmlWriter As XmlTextWriter, ByVal parent As Control)
        For Each child As Control In parent.Controls
            Dim value As String = GetSettingValue(child)
            ' A control with no setting value is treated as a container and searched in turn. A
            ' control that has a value is not searched, so the inner parts of a NumericUpDown are
            ' never visited.
            If value Is Nothing Then
                WriteSettingValues(xmlWriter, child)
            ElseIf child.Name <> "" Then
                xmlWriter.WriteStartElement(child.Name)
                xmlWriter.WriteAttributeString("value", value)
                xmlWriter.WriteEndElement()
            End If
        Next
    End Sub

    ''' <summary>
    ''' The value of a control that a user sets; Nothing for any other control.
    ''' </summary>
    Private Function GetSettingValue(ByVal setting As Control) As String
        ' Checked.ToString gives "True" or "False", which Boolean.Parse in SetSettingValue reads
        ' back.
        If TypeOf setting Is CheckBox Then Return CType(setting, CheckBox).Checked.ToString()
        If TypeOf setting Is RadioButton Then Return CType(setting, RadioButton).Checked.ToString()
        ' The invariant culture writes 1.5 as "1.5" whatever the machine's decimal separator, and
        ' SetSettingValue parses it back the same way.
        If TypeOf setting Is NumericUpDown Then Return CType(setting, NumericUpDown).Value.ToString(Globalization.CultureInfo.InvariantCulture)
        If TypeOf setting Is TextBox Or TypeOf setting Is ComboBox Then Return setting.Text
        Return Nothing
    End Function

    Private Sub SetSettingValue(ByVal setting As Control, ByVal value As String)
        If TypeOf setting Is CheckBox Then
            ' Boolean.Parse accepts "True" or "False" in any letter case, ignoring surrounding
            ' white space. Anything else throws, which ends Read_XmlSettingFile.
            CType(setting, CheckBox).Checked = Boolean.Parse(value)
        ElseIf TypeOf setting Is RadioButton Then
            CType(setting, RadioButton).Checked = Boolean.Parse(value)
        ElseIf TypeOf setting Is NumericUpDown Then
            ' Assigning a Value outside the control's Minimum to Maximum throws
            ' ArgumentOutOfRangeException.
            CType(setting, NumericUpDown).Value = Decimal.Parse(value, Globalization.CultureInfo.InvariantCulture)
        ElseIf TypeOf setting Is ComboBox Then
            CType(setting, ComboBox).SelectedItem = value
        Else
            ' This branch covers TextBox, and any other control whose name matches a saved
            ' element.
            setting.Text = value
        End If
    End Sub

#End Region

End Class
