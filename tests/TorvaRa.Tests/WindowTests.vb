''' <summary>
''' The window's jobs, driven through the forms' own controls as a user drives them (under Xvfb).
''' </summary>
Public Class WindowTests

    ''' <summary>
    ''' Opens the window on the settings in the current folder.
    ''' </summary>
    Private Shared Function OpenMain() As FGPMain
        ' Show alone only queues the window's startup work, and DoEvents processes it so the
        ' settings are read and results shown before any assertion runs.
        Dim objMain As New FGPMain
        objMain.Show()
        Application.DoEvents()
        Return objMain
    End Function

    ''' <summary>
    ''' Runs actOpen, which opens a modal dialog and waits for it, and meanwhile runs actDialog on that
    ''' dialog once it shows.
    ''' </summary>
    Private Shared Sub WithDialog(Of TForm As Form)(actDialog As Action(Of TForm), actOpen As Action)
        Dim objError As Exception = Nothing
        ' The timer runs on the UI thread, so its Tick keeps firing inside the message loop that
        ' ShowDialog runs while actOpen is blocked.
        Dim objTimer As New Timer With {.Interval = 100}
        AddHandler objTimer.Tick,
            Sub()
                ' Takes the newest visible modal form of the type, so a dialog opened from inside
                ' another dialog is found instead of its parent.
                Dim objDialog As TForm = Application.OpenForms.OfType(Of TForm).LastOrDefault(Function(objForm) objForm.Modal AndAlso objForm.Visible)
                If objDialog Is Nothing Then Exit Sub
                ' Stopped before actDialog runs, so a slow action or a nested WithDialog is not
                ' entered again by a later tick.
                objTimer.Stop()
                Try
                    actDialog(objDialog)
                Catch ex As Exception
                    objError = ex
                    ' A failure must close the dialog, otherwise ShowDialog never returns and the
                    ' test hangs instead of failing.
                    objDialog.Close()
                End Try
            End Sub
        objTimer.Start()
        ' If no dialog appears, actOpen returns without actDialog ever running, and the caller's
        ' own assertions must catch that, for example a title still Nothing.
        actOpen()
        objTimer.Dispose()
        ' The exception is rethrown only after the modal loop ends, so xUnit reports it on the
        ' test thread with the original as InnerException.
        If objError IsNot Nothing Then Throw New InvalidOperationException("Failed in the dialog: " & objError.Message, objError)
    End Sub

    ''' <summary>
    ''' Lets the window work, as its worker thread reports through it, until the condition holds.
    ''' </summary>
    Private Shared Sub WaitFor(fnDone As Func(Of Boolean))
        Dim dtmEnd As Date = Date.Now.AddSeconds(60)
        ' The worker thread's reports reach the controls only when DoEvents runs queued messages,
        ' so a plain Sleep loop would never see the condition change.
        Do Until fnDone()
            ' After 60 seconds the wait throws TimeoutException, so a job that never finishes
            ' fails the test instead of hanging it.
            If Date.Now > dtmEnd Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
    End Sub

    <Fact>
    Public Sub StartWritesDefaultSettingsAndShowsTheirState()
        Dim strFolder As String = NewFolder()
        ' An empty folder: the window writes TorvaRaConfig.xml itself, and because no Output
        ' folder exists it reports a CONFIG error.
        Environment.CurrentDirectory = strFolder

        Using objMain As FGPMain = OpenMain()
            Assert.Equal("Charities Online Gateway Porter  Version " & GetType(GPConfig).Assembly.GetName.Version.ToString, objMain.Text)
            Assert.True(File.Exists(Path.Combine(strFolder, "TorvaRaConfig.xml")))
            Assert.Contains("CONFIG: The folder [Output] does not exist", objMain.RichTextResults.Text)
            ' The default settings give a trial licence and the Test endpoint, which the status
            ' label and submit button show.
            Assert.Equal("Trial licence", objMain.ToolStripStatusLabel.Text)
            Assert.Equal("Send to Test server", objMain.ButtonSubmit.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExtractModeChecksTheFilesAndTheDate()
        Dim strFolder As String = NewFolder()
        Dim dtmPicked As Date = Date.Today.AddDays(-3)
        Environment.CurrentDirectory = strFolder
        WriteSettings(strFolder)
        WriteExtracts()

        Using objMain As FGPMain = OpenMain()
            For Each btnBrowse As Button In {objMain.ButtonMainDonationsBrowse, objMain.ButtonOtherIncomeBrowse, objMain.ButtonSmallDonationsBrowse,
                                             objMain.ButtonConnectedCharitiesBrowse, objMain.ButtonOverclaimBrowse}
                Dim strTitle As String = Nothing
                ' Each browse button opens a file dialog whose title starts with "Open "; closing
                ' it leaves the path box as it was.
                WithDialog(Of Form)(Sub(objDialog)
                                        strTitle = objDialog.Text
                                        objDialog.Close()
                                    End Sub, AddressOf btnBrowse.PerformClick)
                Assert.StartsWith("Open ", strTitle)
            Next

            WithDialog(Of FDatePicker)(Sub(objPicker)
                                           objPicker.CalendarDate.SetDate(dtmPicked)
                                           objPicker.ButtonOK.PerformClick()
                                       End Sub, AddressOf objMain.ButtonDatePick.PerformClick)
            ' OK in the picker writes the chosen date into the box in the short date format.
            Assert.Equal(dtmPicked.ToShortDateString, objMain.TextDateReclaim.Text)

            objMain.TextFileMainDonations.Text = "missing.csv"
            ' A path that does not exist turns the box red as soon as the text changes.
            Assert.Equal(Color.Red, objMain.TextFileMainDonations.ForeColor)
            objMain.TextFileOverclaim.Text = Path.GetFullPath("overclaim.csv")
            ' With an overclaim but no valid donations file, Create is disabled and the status
            ' label gives the reason.
            Assert.False(objMain.ButtonCreateMessage.Enabled)
            Assert.StartsWith("An overclaim cannot be submitted in isolation", objMain.ToolStripStatusLabel.Text)

            objMain.TextFileMainDonations.Text = Path.GetFullPath("donations.csv")
            Assert.True(objMain.ButtonCreateMessage.Enabled)
            objMain.TextFileConnectedCharities.Text = Path.GetFullPath("connected.csv")
            ' Connected charities without a small donations file is refused; setting the gasds
            ' file later clears the red on the connected charities box.
            Assert.Equal(Color.Red, objMain.TextFileConnectedCharities.ForeColor)
            Assert.Equal("Small Donations file is required if Connected Charities file set", objMain.ToolStripStatusLabel.Text)
            objMain.TextFileSmallDonations.Text = Path.GetFullPath("gasds.csv")
            Assert.Equal(Color.Black, objMain.TextFileConnectedCharities.ForeColor)
            Assert.True(objMain.ButtonCreateMessage.Enabled)
        End Using
    End Sub


    <Fact>
    Public Sub CreateTheMessageThenSendItToTheLocalServer()
        Dim strFolder As String = NewFolder()
        Dim objGateway As New CGatewayStub(1, 1)
        Environment.CurrentDirectory = strFolder
        WriteSettings(strFolder)
        WriteExtracts()

        Using objMain As FGPMain = OpenMain()
            ' The reclaim date is today, so the donation dated DaysAgo(-10) lies ten days after it
            ' and is rejected.
            objMain.TextDateReclaim.Text = Date.Today.ToShortDateString
            objMain.TextFileMainDonations.Text = Path.GetFullPath("donations.csv")
            objMain.TextFileOtherIncome.Text = Path.GetFullPath("income.csv")
            objMain.ButtonCreateMessage.PerformClick()
            ' Creating runs on a worker thread, and Submit becomes enabled only when the message
            ' has been saved.
            WaitFor(Function() objMain.ButtonSubmit.Enabled)

            ' The status text always shows a backslash before the file name, so the expected path
            ' swaps the platform separator after Output.
            Assert.Equal("Reclaim message created: " & Saved(strFolder, "Submission.xml").Replace("Output" & Path.DirectorySeparatorChar, "Output\"), objMain.ToolStripStatusLabel.Text)
            Assert.Contains("3 donations will be submitted totalling", objMain.RichTextResults.Text)
            Assert.Contains("1 row in the donations file was rejected", objMain.RichTextResults.Text)
            ' The button names the Local endpoint taken from the settings file written by
            ' WriteSettings.
            Assert.Equal("Send to Local server", objMain.ButtonSubmit.Text)

            WithGateway(objGateway,
                Sub()
                    objMain.ButtonSubmit.PerformClick()
                    WaitFor(Function() objMain.ToolStripStatusLabel.Text = "Submission process complete")
                End Sub)
            Assert.Contains("Message Acknowledged by Gateway", objMain.RichTextResults.Text)
            ' The three accepted gifts total 100.00 + 25.50 + 10 = 135.50.
            Assert.Contains("with 3 gifts totalling 135.50 GBP", objMain.RichTextResults.Text)
            Assert.True(File.Exists(Saved(strFolder, "Receipt.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub CorrelationIDModeResumesASavedClaim()
        Dim strFolder As String = NewFolder()
        Dim objGateway As New CGatewayStub(0, 0)
        Environment.CurrentDirectory = strFolder
        ' A claim the gateway holds, as a run past its poll limit leaves it.
        Dim strAnswer As String = objGateway.Answer(CreateClaim(strFolder))
        ' The name is qualified with the GovTalk envelope namespace, because an unqualified
        ' "CorrelationID" does not match the element.
        Dim strCorrelationID As String = Xml.Linq.XDocument.Parse(strAnswer).Descendants("{http://www.govtalk.gov.uk/CM/envelope}CorrelationID").Single.Value
        File.WriteAllText("bad_CorrelationID.txt", "not an ID")
        File.WriteAllText("good_CorrelationID.txt", strCorrelationID)

        Using objMain As FGPMain = OpenMain()
            objMain.RadioBCorrelationID.Checked = True
            Dim strBoxTitle As String = Nothing
            WithDialog(Of Form)(Sub(objBox)
                                    strBoxTitle = objBox.Text
                                    objBox.Close()
                                End Sub, Sub() objMain.TextFileMainDonations.Text = Path.GetFullPath("bad_CorrelationID.txt"))
            Assert.Equal("Invalid Correlation ID", strBoxTitle)
            Assert.False(objMain.ButtonSubmit.Enabled)
            objMain.TextFileMainDonations.Text = Path.GetFullPath("good_CorrelationID.txt")
            Assert.True(objMain.ButtonSubmit.Enabled)
            ' A path that does not exist disables Submit again, even after a valid ID was
            ' accepted.
            objMain.TextFileMainDonations.Text = "missing.txt"
            Assert.False(objMain.ButtonSubmit.Enabled)

            objMain.TextFileMainDonations.Text = Path.GetFullPath("good_CorrelationID.txt")
            Assert.Contains("Ready to send Correlation ID [" & strCorrelationID & "]", objMain.RichTextResults.Text)
            WithGateway(objGateway,
                Sub()
                    objMain.ButtonSubmit.PerformClick()
                    WaitFor(Function() objMain.RichTextResults.Text.Contains("Transaction complete"))
                End Sub)
            ' CreateClaim sends the same extracts with today's reclaim date, so the receipt gives
            ' the same 3 gifts and 135.50 as the window's own run.
            Assert.Contains("with 3 gifts totalling 135.50 GBP", File.ReadAllText(Saved(strFolder, "Receipt.xml")))
        End Using
    End Sub

    <Fact>
    Public Sub TheConfigurationDialogEditsAndSavesTheSettings()
        Dim strFolder As String = NewFolder()
        Environment.CurrentDirectory = strFolder
        Dim strSettings As String = WriteSettings(strFolder)
        WriteExtracts()
        ' No columns are saved yet for the connected charities extract.
        File.WriteAllText(strSettings, Text.RegularExpressions.Regex.Replace(File.ReadAllText(strSettings), "<ConnectedCharityFormat>.*</ConnectedCharityFormat>", ""))

        Using objMain As FGPMain = OpenMain()
            objMain.TextFileMainDonations.Text = Path.GetFullPath("donations.csv")
            objMain.TextFileConnectedCharities.Text = Path.GetFullPath("connected.csv")

            WithDialog(Of FGPConfig)(
                Sub(objDialog)
                    ' Every tab is filled from the settings.
                    Assert.Equal("Village Hall Trust", objDialog.TextNameCharity.Text)
                    Assert.Equal("AB12345", objDialog.TextRefCharity.Text)
                    Assert.Equal("Ann", objDialog.TextForenameOrTrustee.Text)
                    ' The Local endpoint from the settings appears as the second entry in the
                    ' list.
                    Assert.Equal(1, objDialog.ComboDestination.SelectedIndex)
                    Assert.Equal(10D, objDialog.NumUpDnMaxPoll.Value)
                    Assert.Equal(Path.Combine(strFolder, "Output"), objDialog.TextBoxFolderOutput.Text)
                    Assert.Equal("8000", objDialog.TextAmountGASDSLimit.Text)

                    ' Edits are checked as they are typed.
                    objDialog.TextRefCharity.Text = "12AB"
                    Assert.Equal(Color.Red, objDialog.TextRefCharity.ForeColor)
                    objDialog.TextRefCharity.Text = "CD54321"
                    Assert.Equal(Color.Black, objDialog.TextRefCharity.ForeColor)
                    objDialog.TextPostcode.Text = "not a postcode"
                    Assert.Equal(Color.Red, objDialog.TextPostcode.ForeColor)
                    objDialog.TextPostcode.Text = "ef4 5gh"

                    ' A licence code is refused and the trial stays.
                    objDialog.TabControlConfig.SelectedTab = objDialog.TabPageLogin
                    objDialog.TextLicence.Text = "ABCD-1234-EFGH-5678"
                    objDialog.ButtonCheckLicence.PerformClick()
                    Assert.Equal("Invalid licence code", objDialog.LabelStatus.Text)
                    ' A refused code leaves the config on its trial licence, and the box is
                    ' cleared so OK does not save the bad code.
                    Assert.True(objDialog.ObjectConfig.ObjectLicence.IsTrial)
                    objDialog.TextLicence.Text = ""

                    ' The sample extract's rows fill the grid, and a column type is chosen there.
                    Assert.Equal(10, objDialog.GridGift.RowCount)
                    Assert.Equal("Title", objDialog.GridGift.Rows(0).Cells(2).Value)
                    objDialog.TabControlConfig.SelectedTab = objDialog.TabPageDonationFileFormat
                    ' Next moves the sample to the following extract row, so cell 2 shows the
                    ' first donor's title.
                    objDialog.ButtonNextDonation.PerformClick()
                    Assert.Equal("Mr", objDialog.GridGift.Rows(0).Cells(2).Value)
                    ' Row 9 is the Sponsored column; the saved file shows Ignore after Amount for
                    ' it.
                    objDialog.GridGift.Rows(9).Cells(1).Value = "Ignore"
                    objDialog.TabControlConfig.SelectedTab = objDialog.TabPageConnectedCharities
                    ' With no saved columns, every row starts as Ignore next to the sample's
                    ' values.
                    Assert.Equal({"Ignore", "Other Charity"}, {objDialog.GridConnectedCharities.Rows(0).Cells(1).Value, objDialog.GridConnectedCharities.Rows(0).Cells(2).Value})
                    objDialog.GridConnectedCharities.Rows(0).Cells(1).Value = "CharityName"
                    objDialog.GridConnectedCharities.Rows(1).Cells(1).Value = "CharityHMRCReference"

                    objDialog.TabControlConfig.SelectedTab = objDialog.TabPageOutputFolders
                    Dim strChosen As String = "unchanged"
                    WithDialog(Of Form)(Sub(objBrowser)
                                            strChosen = objBrowser.Text
                                            objBrowser.Close()
                                        End Sub, AddressOf objDialog.ButtonBrowseFolderOutput.PerformClick)
                    ' Closing the folder browser without choosing leaves the output folder
                    ' unchanged.
                    Assert.NotEqual("unchanged", strChosen)
                    Assert.Equal(Path.Combine(strFolder, "Output"), objDialog.TextBoxFolderOutput.Text)
                    objDialog.ButtonOK.PerformClick()
                End Sub, AddressOf objMain.ButtonConfigure.PerformClick)

            Dim strAfter As String = File.ReadAllText(strSettings)
            Assert.Contains("<Reference>CD54321</Reference>", strAfter)
            ' The postcode is saved as typed, not in the cleansed capitalised form.
            Assert.Contains("<PostCode>ef4 5gh</PostCode>", strAfter)
            ' The saved XML is indented, so each Col appears on its own line with six leading
            ' spaces.
            Assert.Contains("<Col>Amount</Col>" & Environment.NewLine & "      <Col>Ignore</Col>", strAfter)
            Assert.Contains("<Col>CharityName</Col>" & Environment.NewLine & "      <Col>CharityHMRCReference</Col>", strAfter)
            ' The new connected charity columns satisfy the check, so reloading the settings
            ' reports no CONFIG problem and the chosen extracts stay in place.
            Assert.DoesNotContain("CONFIG:", objMain.RichTextResults.Text)
            Assert.Equal(Path.GetFullPath("donations.csv"), objMain.TextFileMainDonations.Text)

            ' Cancel leaves the file as it was.
            WithDialog(Of FGPConfig)(Sub(objDialog)
                                         objDialog.TextNameCharity.Text = "Another Name"
                                         objDialog.ButtonCancel.PerformClick()
                                     End Sub, AddressOf objMain.ButtonConfigure.PerformClick)
            ' Cancel discards the edited name, and the file is byte for byte what OK saved.
            Assert.Equal(strAfter, File.ReadAllText(strSettings))
        End Using
    End Sub

End Class
