<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a fresh SystemRoot folder under the temp path, and the tests expect the form to
''' read and write ElleTec.xml in its system32. Environment variables are process-wide and the form
''' comes from the shared My.Forms default instance, so tests are not run in parallel; xUnit builds
''' a new instance of this class for each test.
''' </summary>
Public Class Form0MainTests
    Implements IDisposable

    Private ReadOnly systemRoot As String
    ''' <summary>
    ''' Holds the instance made by the latest Start, so Dispose can close it. A test that starts
    ''' twice must dispose the first form itself before the second Start.
    ''' </summary>
    Private form As Form0_Main

    Public Sub New()
        ' The "N" format writes the Guid as 32 hex digits without dashes, so each test instance
        ' gets its own folder name.
        systemRoot = Path.Combine(Path.GetTempPath(), "elletec-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(systemRoot, "system32"))
        ' This is set before any Start, so the form finds only the files this test wrote.
        Environment.SetEnvironmentVariable("SystemRoot", systemRoot)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This is Nothing when the test never called Start.
        If form IsNot Nothing Then form.Dispose()
        ' The recursive delete also removes the settings file and any RalnoVex.xml the test wrote.
        Directory.Delete(systemRoot, True)
    End Sub

    Private ReadOnly Property SettingsFile As String
        Get
            ' The FP90 test seeds this file, and the Apply and OK tests read it back; both sides
            ' use UTF-16 (Encoding.Unicode).
            Return Path.Combine(systemRoot, "system32", "ElleTec.xml")
        End Get
    End Property

    ' Makes the form as Sub Main does: My.Forms' default instance.
    Private Function Start() As Form0_Main
        ' My.Forms builds a new default instance when the previous one was disposed, which lets a
        ' test start a second form that must load its state from the file.
        form = ElleTec.My.MyProject.Forms.Form0_Main
        form.Show()
        ' Lets the new window finish showing: under Mono a message box shown before then can
        ' close at once.
        Application.DoEvents()
        Return form
    End Function

    Private Function Find(ByVal name As String) As Control
        ' The search includes children because the controls sit inside tab pages and group boxes.
        ' Indexing (0) throws when no control has that name.
        Return form.Controls.Find(name, True)(0)
    End Function

    ' Answers OK to each message box that shows while action runs, and gives their texts, which
    ' Mono's message box keeps in its field msgbox_text.
    Private Function MessagesWhile(ByVal action As Action) As List(Of String)
        ' The texts are collected in the order the boxes closed, and a box shown after the action
        ' returns is not recorded.
        Dim shown As New List(Of String)
        ' A Windows Forms timer ticks on the UI thread. A message box runs its own modal loop,
        ' which keeps pumping messages while the action is blocked inside it, so the tick can
        ' reach the box.
        Using answering As New Timer()
            answering.Interval = 50
            AddHandler answering.Tick,
                Sub()
                    ' OpenForms is copied to an array first, because closing a box changes the
                    ' collection during the loop.
                    For Each box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                        ' Any open form other than the main one is taken to be a message box.
                        If TypeOf box IsNot Form0_Main Then
                            shown.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                            ' Setting OK and closing the box ends its modal loop, so the action
                            ' can go on.
                            box.DialogResult = DialogResult.OK
                            box.Close()
                        End If
                    Next
                End Sub
            ' The timer starts before the action runs. Using disposes the timer afterwards, so no
            ' later tick answers a box from another step.
            answering.Start()
            action()
        End Using
        Return shown
    End Function

    <Fact>
    Public Sub Start_ShowsBothTabStripsWithAllTheirPages()
        Start()

        Assert.Equal("ElleTec", form.Text)
        ' TabControl2 and tabControl are two separate strips, with 4 and 7 pages.
        Assert.Equal(4, form.TabControl2.TabPages.Count)
        Assert.Equal(7, form.tabControl.TabPages.Count)
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(4)>
    Public Sub PrinterInstalled_ShowsItsGroups_AndItsComOrLanGroups(ByVal printer As Integer)
        Start()
        ' Printer n sits on page n + 1: printer 1 is page 2 and printer 4 is page 5. The page has
        ' to be selected, because Visible reads false while a parent control is hidden.
        form.tabControl.SelectedIndex = printer + 1
        Dim installed As CheckBox = CType(Find("Prn" & printer & "_Installed"), CheckBox)
        Dim comGroups As String() = {"ComPortBox", "BaudRateBox"}
        Dim lanGroups As String() = {"TcpIpAddr", "TcpIpPortBox"}

        installed.Checked = True
        CType(Find("ComSelect" & printer), RadioButton).Checked = True

        ' With COM chosen, the five common and COM groups show.
        For Each group As String In New String() {"ComBox", "CashNumBox", "PrnModelBox", "ComPortBox", "BaudRateBox"}
            Assert.True(Find(group & printer).Visible, group)
        Next
        Assert.All(lanGroups, Sub(group) Assert.False(Find(group & printer).Visible, group))

        CType(Find("LanSelect" & printer), RadioButton).Checked = True

        Assert.All(lanGroups, Sub(group) Assert.True(Find(group & printer).Visible, group))
        Assert.All(comGroups, Sub(group) Assert.False(Find(group & printer).Visible, group))

        ' Unchecking Installed hides all seven groups, even though LAN is still selected.
        installed.Checked = False

        For Each group As String In New String() {"ComBox", "CashNumBox", "PrnModelBox", "ComPortBox", "BaudRateBox", "TcpIpAddr", "TcpIpPortBox"}
            Assert.False(Find(group & printer).Visible, group)
        Next
    End Sub

    <Fact>
    Public Sub FP90_ShowsTheFirmwareMessageOnce_AndNoneWhileLoading()
        ' Printer 2 is seeded with FP90 on, so loading has to set the box without raising the
        ' firmware message.
        File.WriteAllText(SettingsFile, "<elletec><Prn2_FP90 value=""True"" /></elletec>", Text.Encoding.Unicode)

        ' Start runs inside MessagesWhile, so any box raised while loading would be caught.
        Assert.Empty(MessagesWhile(Sub() Start()))
        Assert.True(form.Prn2_FP90.Checked)

        Dim messages As List(Of String) = MessagesWhile(
            Sub()
                form.Prn1_FP90.Checked = True
                form.Prn3_FP90.Checked = True
            End Sub)

        ' Two more FP90 boxes are checked, but only one message appears in this form session.
        Assert.Single(messages)
        Assert.Contains("FP90", messages(0))
        Assert.Contains("firmware release", messages(0))
    End Sub

    <Fact>
    Public Sub TxtExtension_ShowsTheTxtOptions_AndWinEcrComTakesNoSeparator()
        Start()
        Assert.False(form.fileFormatBox.Visible)
        Assert.False(form.SeparatorBox.Visible)

        form.ExtensionTxt.Checked = True
        Assert.True(form.fileFormatBox.Visible)
        Assert.True(form.SeparatorBox.Visible)
        Assert.True(form.SeparatorBox.Enabled)

        ' SeparatorBox stays visible here but is disabled for ditronFormat. Choosing mivolixFormat
        ' enables it again.
        form.ditronFormat.Checked = True
        Assert.False(form.SeparatorBox.Enabled)
        form.mivolixFormat.Checked = True
        Assert.True(form.SeparatorBox.Enabled)

        ' Switching back to XML hides both TXT-only groups.
        form.ExtensionXml.Checked = True
        Assert.False(form.fileFormatBox.Visible)
        Assert.False(form.SeparatorBox.Visible)
    End Sub

    <Fact>
    Public Sub FileBoxes_TurnTheirFieldsOnOnlyWhenChecked()
        Start()
        Dim governed As New Dictionary(Of CheckBox, Control()) From {
            {form.FileCheckRequired, New Control() {form.txtExtCheck, form.lblExtCheck}},
            {form.CheckEnabled, New Control() {form.CheckModeBox, form.lblCheckMode}},
            {form.OutputFileManagement, New Control() {form.OutputFilePath, form.lblOutputFilePath}},
            {form.InputLogFileManagement, New Control() {form.InputLogFileName, form.lblInputLogFileName, form.InputLogFilePath, form.lblInputLogFilePath}},
            {form.OutputLogFileManagement, New Control() {form.OutputLogFileName, form.lblOutputLogFileName, form.OutputLogFilePath, form.lblOutputLogFilePath}},
            {form.ClosureLogFileManagement, New Control() {form.ClosureLogFileName, form.lblclosureLogFileName, form.ClosureLogFilePath, form.lblClosureLogFilePath}}}

        ' Each box's fields start disabled and become enabled once it is checked.
        For Each box As KeyValuePair(Of CheckBox, Control()) In governed
            Assert.All(box.Value, Sub(field) Assert.False(field.Enabled, field.Name))
            box.Key.Checked = True
            Assert.All(box.Value, Sub(field) Assert.True(field.Enabled, field.Name))
        Next
        ' The log extension fields stay disabled even when their management boxes are checked.
        Assert.False(form.InputLogFileExt.Enabled)
        Assert.False(form.OutputLogFileExt.Enabled)
        Assert.False(form.ClosureLogFileExt.Enabled)

        ' Unchecking disables the fields again.
        form.CheckEnabled.Checked = False
        Assert.False(form.CheckModeBox.Enabled)
    End Sub

    <Fact>
    Public Sub MessageBoxes_ShowThePaperNearToEndOptionsAndAllVoid()
        Start()
        ' The tab is selected so that Visible reflects the form's own choice, not a hidden page.
        form.TabControl2.SelectedTab = form.errManagement

        form.EnableMsgBox.Checked = True
        Assert.True(form.paperNearToEnd.Visible)
        Assert.True(form.EnaNearToEndPaperMsg.Visible)
        Assert.True(form.automaticAllVoid.Visible)
        ' always and restricted also need EnaNearToEndPaperMsg checked.
        Assert.False(form.always.Visible)
        Assert.False(form.restricted.Visible)

        form.EnaNearToEndPaperMsg.Checked = True
        Assert.True(form.always.Visible)
        Assert.True(form.restricted.Visible)

        ' Turning off message boxes hides these groups, although EnaNearToEndPaperMsg is still
        ' checked.
        form.EnableMsgBox.Checked = False
        Assert.False(form.paperNearToEnd.Visible)
        Assert.False(form.automaticAllVoid.Visible)
    End Sub

    <Fact>
    Public Sub EftPos_ShowsTheChoice_AndTheQPayParametersOnlyForQuercia()
        Start()
        form.tabControl.SelectedTab = form.TabPage5
        Assert.False(form.selEFTPOS.Visible)

        form.checkEFTPOS.Checked = True
        Assert.True(form.selEFTPOS.Visible)
        Assert.False(form.qPayCommParam.Visible)

        ' qPayCommParam appears only for the querciaEFTPOS choice.
        form.querciaEFTPOS.Checked = True
        Assert.True(form.qPayCommParam.Visible)

        ' Unchecking EFTPOS hides both the choice and the parameters.
        form.checkEFTPOS.Checked = False
        Assert.False(form.selEFTPOS.Visible)
        Assert.False(form.qPayCommParam.Visible)
    End Sub

    <Fact>
    Public Sub LanguageAndCountry_ShowTheChosenFlagAlone()
        Start()
        form.tabControl.SelectedTab = form.TabPage8
        ' The default language is English. The GreeceCountry flag and transferFile show with the
        ' default country.
        Assert.Equal("English", form.currentLanguage)
        Assert.True(form.UkLan.Visible)
        Assert.False(form.ItalyLan.Visible)
        Assert.True(form.GreeceCountry.Visible)
        Assert.True(form.transferFile.Visible)

        ' Each choice shows its own flag alone, and transferFile hides once Italy is the country.
        form.LanguageComboBox.SelectedItem = "Greek"
        form.countryComboBox.SelectedItem = "Italy"

        Assert.Equal("Greek", form.currentLanguage)
        Assert.True(form.GreeceLan.Visible)
        Assert.False(form.UkLan.Visible)
        Assert.True(form.ItalyCountry.Visible)
        Assert.False(form.GreeceCountry.Visible)
        Assert.False(form.transferFile.Visible)
    End Sub

    <Fact>
    Public Sub Apply_ThenANewFormReadsBackWhatWasApplied()
        Start()
        form.Prn2_Installed.Checked = True
        form.LanSelect2.Checked = True
        form.TextTcpIpAddr2.Text = "127.0.0.1"
        form.TextTcpIpPort2.Text = "9100"
        form.Prn2_Com.Value = 7
        form.countryComboBox.SelectedItem = "Italy"
        ' A valid size is set here, as in every test that applies or presses OK, so that only the
        ' field under test can fail.
        form.LogFileSize.Text = "2048"

        ' A clean apply shows no message box.
        Assert.Empty(MessagesWhile(Sub() form.ApplyButton.PerformClick()))
        ' The form is disposed so that the next Start builds a new instance, which must load these
        ' values from the file.
        form.Dispose()
        Start()
        ' TabPage2 holds printer 2, so the visibility of TcpIpAddr2 can be checked.
        form.tabControl.SelectedTab = form.TabPage2

        Assert.True(form.Prn2_Installed.Checked)
        Assert.True(form.LanSelect2.Checked)
        Assert.True(form.TcpIpAddr2.Visible)
        Assert.Equal("127.0.0.1", form.TextTcpIpAddr2.Text)
        Assert.Equal("9100", form.TextTcpIpPort2.Text)
        ' Prn2_Com.Value is a Decimal, hence 7D.
        Assert.Equal(7D, form.Prn2_Com.Value)
        Assert.Equal("Italy", form.countryComboBox.Text)
        Assert.True(form.ItalyCountry.Visible)
        Assert.Equal("2048", form.LogFileSize.Text)
    End Sub

    <Fact>
    Public Sub RalnoVexCommunication_GivesTheNoSetUpMessage_AndHidesTheComAndLanGroups()
        ' A RalnoVex.xml next to ElleTec.xml, naming TCP, makes the printer pages show a message
        ' instead of the COM and LAN groups.
        File.WriteAllText(Path.Combine(systemRoot, "system32", "RalnoVex.xml"), "<?xml version=""1.0"" encoding=""utf-16""?><ralnovex><communication modality=""TCP"" ipAddress=""127.0.0.1"" tcpPortNumber=""9100"" /></ralnovex>", Text.Encoding.Unicode)
        Start()
        form.tabControl.SelectedTab = form.TabPage3

        form.Prn3_Installed.Checked = True
        form.ComSelect3.Checked = True

        Assert.Contains("RalnoVex", form.noSetUpMessage3.Text)
        Assert.Contains("TCP", form.noSetUpMessage3.Text)
        ' The same text also appears on printer 1's page.
        Assert.Equal(form.noSetUpMessage3.Text, form.noSetUpMessage1.Text)
        Assert.False(form.ComPortBox3.Visible)
        Assert.False(form.BaudRateBox3.Visible)
        ' Choosing LAN does not bring the LAN groups back either.
        form.LanSelect3.Checked = True
        Assert.False(form.TcpIpAddr3.Visible)
        Assert.False(form.TcpIpPortBox3.Visible)
    End Sub

    <Theory>
    <InlineData("TextTcpIpPort3", "70000", "Printer 3, TCP/IP Port Number")>
    <InlineData("qpayTcpIpPort", "abc", "QPay Comm Parameters, TCP/IP Port Number")>
    <InlineData("LogFileSize", "4k", "Max Log File Size")>
    Public Sub Apply_WithAWrongField_NamesItAndWritesNothing(ByVal field As String, ByVal value As String, ByVal name As String)
        Start()
        form.LogFileSize.Text = "2048"
        Find(field).Text = value

        Dim messages As List(Of String) = MessagesWhile(Sub() form.ApplyButton.PerformClick())

        Assert.Single(messages)
        Assert.Contains(name, messages(0))
        ' Validation stops before anything is written, so no settings file appears.
        Assert.False(File.Exists(SettingsFile))
    End Sub

    <Fact>
    Public Sub Exit_ClosesWithoutWriting()
        Start()
        form.LogFileSize.Text = "2048"

        ' ExitButtom is spelled as the form names it.
        form.ExitButtom.PerformClick()

        ' Closing a form that was shown without a dialog disposes it.
        Assert.True(form.IsDisposed)
        Assert.False(File.Exists(SettingsFile))
    End Sub

    <Fact>
    Public Sub OK_WritesAndCloses()
        Start()
        form.LogFileSize.Text = "2048"
        form.CashId1.Text = "7"

        Assert.Empty(MessagesWhile(Sub() form.OkButton.PerformClick()))

        Assert.True(form.IsDisposed)
        ' The element is matched literally, including the space before "/>".
        Assert.Contains("<CashId1 value=""7"" />", File.ReadAllText(SettingsFile, Text.Encoding.Unicode))
    End Sub

End Class
