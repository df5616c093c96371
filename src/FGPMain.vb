Imports System.IO


''' <summary>
''' This is the main form. It collects the extract files and reclaim date, builds the gateway
''' message on a worker thread, and sends it or resends a saved CorrelationID.
''' </summary>
Public Class FGPMain
    ' This form enables the parsing and submitting to
    ' The Charities Online Gift Aid Small Donations Scheme
    ' Gateway

#Region "Private types"

    ' Enumerations
    Private Enum ESubmissionType
        ''' <summary>
        ''' Unspecified is the value until FillForSubmissionType runs.
        ''' </summary>
        Unspecified
        DonationExtract
        CorrelationID
    End Enum

#End Region

#Region "Private Properties"

    ' Support for form
    ' The type of submission to be created
    Private menmSubmissionType As ESubmissionType

    ' The configuration object for folders/files and so on
    Private WithEvents mobjConfig As GPConfig

    ' Object to handle parsing and creation of the gateway message
    ' This can take considerable time with larger files
    ' So is run on a separate thread
    Private WithEvents mobjGPManager As GPManager

#End Region

#Region "Private methods"

    ''' <summary>
    ''' This returns True only for a non-empty path that exists. An empty box returns False and
    ''' keeps its colour, while a missing file turns the text red.
    ''' </summary>
    Private Function FileExists(
        ByVal txtFilePath As TextBox) As Boolean
        ' Checks that the file exists

        Dim strFile As String

        strFile = txtFilePath.Text

        ' Empty text skips the colour change, so a blank box is never marked as an error.
        If strFile.Length > 0 Then

            ' There's some text in the text box
            If File.Exists(strFile) Then

                ' Change the text in the box to black, and return true
                txtFilePath.ForeColor = Color.Black

                ' File exists
                Return True
            Else

                ' Change the text colour in the box to red, and return false
                txtFilePath.ForeColor = Color.Red

                ' File doesn't exist
                Return False
            End If
        End If

        Return False

    End Function

    Private Function PickDate(txtDate As TextBox) As Date
        ' Opens the date picking dialogue. 
        ' It doesn't size itself automatically to the size of the control
        ' and hence can lead to box appearing outside the screen area

        Dim dtmDate As Date
        Dim formPicker As FDatePicker
        Dim pntOffset As Point

        ' Work out which date to take
        If IsDate(txtDate.Text) Then
            ' Both IsDate and this implicit conversion use the current culture. The value written
            ' back by ToShortDateString uses the same culture, so it converts the same way next
            ' time.
            dtmDate = txtDate.Text
        Else
            dtmDate = Today
        End If

        ' Open date picker form
        formPicker = New FDatePicker()
        formPicker.DatePicked = dtmDate

        ' Put it approximately in the right place near to the text box
        pntOffset = New Point(0, 0)
        pntOffset = txtDate.PointToScreen(pntOffset)

        ' Only the bottom edge of the primary screen is checked, with a 50 pixel margin. For
        ' example, with a screen height of 1080, a picker height of 300 and a box at Y 900, 900 +
        ' 300 + 50 = 1250 is over 1080, so Y becomes 730.
        If pntOffset.Y + formPicker.Height + 50 > Screen.PrimaryScreen.Bounds.Height Then
            ' The form will go outside the bottom of the screen,
            ' so make sure it doesn't
            pntOffset.Y = Screen.PrimaryScreen.Bounds.Height - formPicker.Height - 50
        End If

        formPicker.Location = pntOffset

        ' Show date picker
        formPicker.ShowDialog()

        ' OK, it's done; check this was a good date
        If formPicker.DatePicked > gdtmMinDate Then
            txtDate.Text = formPicker.DatePicked.ToShortDateString()
            dtmDate = formPicker.DatePicked
        End If
        formPicker.Dispose()

        ' A rejected date gives back the date the picker was opened with, and the caller stores it
        ' in DateReclaim.
        Return dtmDate

    End Function

    ''' <summary>
    ''' Only the first line of the file is read. An empty file gives Nothing and returns False with
    ''' no message. A line failing IsValidCorrelationID shows an error and returns False.
    ''' </summary>
    Private Function ReadCorrelationID(
         ByVal strFilePath As String) As Boolean
        ' Given a file containing a CorrelationID, read that
        ' CorrelationID

        Dim strCorrelationID As String

        strCorrelationID = IO.File.ReadLines(strFilePath).FirstOrDefault()

        If strCorrelationID IsNot Nothing Then
            ' Check that this is a valid CorrelationID
            If Not IsValidCorrelationID(strCorrelationID) Then
                MessageBox.Show(
                    String.Format("The file [{0}] does not contain a valid CorrelationID", strFilePath),
                    "Invalid Correlation ID",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Error
                    )
                Return False
            End If

            ' Show it in the text box
            RichTextResults.AppendText(
                String.Format("Ready to send Correlation ID [{0}]{1}",
                strCorrelationID,
                Environment.NewLine
                )
            )

            ' Put it in the configuration
            mobjConfig.CorrelationID = strCorrelationID

            ' Now ready to submit
            Return True
        End If

        Return False

    End Function

    Private Sub ButtonConfigure_Click(sender As Object, e As EventArgs) Handles ButtonConfigure.Click
        ' Allows computer-specific information to be configured

        Dim formConfigure As FGPConfig

        ' Populate the form
        formConfigure = New FGPConfig()
        ' The dialog works on this same config object. Its file boxes are seeded from this form so
        ' they can be edited there.
        formConfigure.ObjectConfig = mobjConfig
        formConfigure.TextFileMainDonation.Text = TextFileMainDonations.Text
        formConfigure.TextFileOtherIncome.Text = TextFileOtherIncome.Text
        formConfigure.TextFileSmallDonations.Text = TextFileSmallDonations.Text
        formConfigure.TextFileConnectedCharities.Text = TextFileConnectedCharities.Text
        formConfigure.TextFileOverclaimAdjust.Text = TextFileOverclaim.Text

        ' And fire it up
        If formConfigure.ShowDialog() = DialogResult.OK Then
            mobjConfig = formConfigure.ObjectConfig

            Dim objWriter As New GPWriterConfig(mobjConfig)
            ' On OK the settings are saved first, then read back from the XML by
            ' ReadConfigSettings. The form then holds what was written to disk.
            objWriter.Save(mobjConfig.FilenameConfig)

            RichTextResults.Clear()
            ReadConfigSettings()
        End If

        ' The file boxes are copied back whether or not the dialog was accepted. Their TextChanged
        ' handlers push the paths into the new config.
        TextFileMainDonations.Text = formConfigure.TextFileMainDonation.Text
        TextFileOtherIncome.Text = formConfigure.TextFileOtherIncome.Text
        TextFileSmallDonations.Text = formConfigure.TextFileSmallDonations.Text
        TextFileConnectedCharities.Text = formConfigure.TextFileConnectedCharities.Text
        TextFileOverclaim.Text = formConfigure.TextFileOverclaimAdjust.Text

        ' The endpoint may have changed in the dialog, so the submit button's label is rebuilt.
        FillEndpoint()
        CheckIsOKToSubmit()

    End Sub

    Private Sub ButtonConnectedCharitiesBrowse_Click(sender As Object, e As EventArgs) Handles ButtonConnectedCharitiesBrowse.Click
        ' Browses a connected charities file

        Dim filebrow As OpenFileDialog

        filebrow = New OpenFileDialog

        filebrow.Title = "Open Connected Charities File"
        filebrow.Filter = "Comma separated (*.csv)|*.csv|All files (*.*)|*.*"
        filebrow.DefaultExt = "csv"

        If filebrow.ShowDialog = DialogResult.OK Then

            mobjConfig.FilenameConnectedCharities = filebrow.FileName

            TextFileConnectedCharities.Text = mobjConfig.FilenameConnectedCharities

        End If
    End Sub

    Private Sub ButtonCreateMessage_Click(sender As Object, e As EventArgs) Handles ButtonCreateMessage.Click
        ' Create the gateway message
        ' This is parsed and returned to this thread
        ' for setup of the WebService object

        RichTextResults.Clear()

        ' A fresh manager is made for each message. Assigning it to the WithEvents field moves the
        ' event handlers to the new instance, and the old one stops reporting here.
        mobjGPManager = New GPManager(mobjConfig)
        mobjGPManager.enmProcessType = GPManager.EProcessType.CreateReclaim

        'Throw the rest of the project to the side thread
        'Note that large projects will weirdly hang if you attempt to simply 
        '.Start() on the main application thread.
        Dim thrProcess As New Threading.Thread(AddressOf mobjGPManager.ProcessFromGPMain)
        thrProcess.Start()

    End Sub

    Private Sub ButtonMainDonationsBrowse_Click(sender As Object, e As EventArgs) Handles ButtonMainDonationsBrowse.Click
        ' Open main donations file

        Dim filebrow As OpenFileDialog

        filebrow = New OpenFileDialog
        With filebrow
            ' The Unspecified type sets no title or filter, so the dialog opens with its defaults.
            Select Case menmSubmissionType
                Case ESubmissionType.DonationExtract
                    .Title = "Open Donation File"
                    .Filter = "Comma separated (*.csv)|*.csv|All files (*.*)|*.*"
                    .DefaultExt = "csv"

                Case ESubmissionType.CorrelationID
                    .Title = "Open CorrelationID File"
                    .Filter = "Correlation ID file (*_CorrelationID.txt)|*_CorrelationID.txt|All files (*.*)|*.*"
                    .DefaultExt = "txt"

            End Select

        End With

        If filebrow.ShowDialog = DialogResult.OK Then

            ' Setting the text box below raises TextChanged. CheckIsOKToSubmit then sets this
            ' filename again from the box.
            mobjConfig.FilenameDonations = filebrow.FileName

            TextFileMainDonations.Text = mobjConfig.FilenameDonations
        End If

    End Sub

    Private Sub ButtonOtherIncomeBrowse_Click(sender As Object, e As EventArgs) Handles ButtonOtherIncomeBrowse.Click
        ' Shows the browse dialog for the "Other Income" file
        Dim filebrow As OpenFileDialog

        filebrow = New OpenFileDialog

        filebrow.Title = "Open 'Other Income' File"
        filebrow.Filter = "Comma separated (*.csv)|*.csv|All files (*.*)|*.*"
        filebrow.DefaultExt = "csv"

        If filebrow.ShowDialog = DialogResult.OK Then

            mobjConfig.FilenameOtherIncome = filebrow.FileName

            TextFileOtherIncome.Text = mobjConfig.FilenameOtherIncome

        End If

    End Sub

    Private Sub ButtonOverclaimBrowse_Click(sender As Object, e As EventArgs) Handles ButtonOverclaimBrowse.Click
        ' Shows the browse dialog for the "Overclaim Adjustment" file
        Dim filebrow As OpenFileDialog

        filebrow = New OpenFileDialog

        filebrow.Title = "Open Overclaim Adjustment File"
        filebrow.Filter = "Comma separated (*.csv)|*.csv|All files (*.*)|*.*"
        filebrow.DefaultExt = "csv"

        If filebrow.ShowDialog = DialogResult.OK Then

            mobjConfig.FilenameOverclaimAdjustment = filebrow.FileName

            TextFileOverclaim.Text = mobjConfig.FilenameOverclaimAdjustment
        End If

    End Sub

    Private Sub ButtonPickDate_Click(sender As Object, e As EventArgs) Handles ButtonDatePick.Click
        ' Opens the date picking dialogue
        mobjConfig.DateReclaim = PickDate(TextDateReclaim)
        CheckIsOKToSubmit()

    End Sub

    Private Sub ButtonSmallDonationsBrowse_Click(sender As Object, e As EventArgs) Handles ButtonSmallDonationsBrowse.Click
        ' Shows the browse dialog for the "Small Donations" file
        Dim filebrow As OpenFileDialog

        filebrow = New OpenFileDialog

        filebrow.Title = "Open Small Donations (GASDS) File"
        filebrow.Filter = "Comma separated (*.csv)|*.csv|All files (*.*)|*.*"
        filebrow.DefaultExt = "csv"

        If filebrow.ShowDialog = DialogResult.OK Then

            mobjConfig.FilenameSmallDonations = filebrow.FileName

            TextFileSmallDonations.Text = mobjConfig.FilenameSmallDonations
        End If
    End Sub

    Private Sub ButtonSubmit_Click(sender As Object, e As EventArgs) Handles ButtonSubmit.Click
        ' Actually send the message as a web request to the server

        SendMessage()
    End Sub

    Private Sub CheckIsOKToSubmit()
        ' Checks that everything is OK to submit the file
        ' But only when the Parse button is clicked

        ' This doesn't actually do the business of dispatching
        ' just right now. It sets the myconfig file into a state
        ' where it can.

        ' Check that everything is OK to parse
        ' so that the button can be enabled
        Dim blnOKToSubmit As Boolean
        Dim blnOKForOverclaim As Boolean

        ' Reset to blank so we have to prove each time
        ' that it's OK
        blnOKToSubmit = False
        blnOKForOverclaim = False
        ' This runs on every TextChanged of the file and date boxes, so any edit clears the
        ' results box. ReadCorrelationID writes to it only after this clear.
        RichTextResults.Clear()
        ToolStripStatusLabel.ForeColor = Color.Black
        ToolStripStatusLabel.Text = Nothing

        Select Case menmSubmissionType
            Case ESubmissionType.DonationExtract

                ' Start off the parsing. We only need to check for
                ' the existence of the first file and then we know we're good.

                If FileExists(TextFileMainDonations) Then
                    ' We need the reclaim date as well
                    mobjConfig.FilenameDonations = TextFileMainDonations.Text
                    blnOKToSubmit = True
                Else
                    mobjConfig.FilenameDonations = Nothing
                End If

                If FileExists(TextFileOtherIncome) Then
                    mobjConfig.FilenameOtherIncome = TextFileOtherIncome.Text
                    blnOKToSubmit = True
                Else
                    mobjConfig.FilenameOtherIncome = Nothing
                End If

                If FileExists(TextFileSmallDonations) Then
                    mobjConfig.FilenameSmallDonations = TextFileSmallDonations.Text
                    blnOKToSubmit = True
                Else
                    mobjConfig.FilenameSmallDonations = Nothing
                End If

                ' A connected charities file alone never allows a claim. Without a small donations
                ' file it is only flagged in red; creation is not blocked.
                If FileExists(TextFileConnectedCharities) Then
                    mobjConfig.FilenameConnectedCharities = TextFileConnectedCharities.Text
                    If mobjConfig.FilenameSmallDonations Is Nothing Then
                        TextFileConnectedCharities.ForeColor = Color.Red
                        ToolStripStatusLabel.Text = "Small Donations file is required if Connected Charities file set"
                    Else
                        TextFileConnectedCharities.ForeColor = Color.Black
                    End If
                Else
                    mobjConfig.FilenameConnectedCharities = Nothing
                End If

                ' Do we have a donation file
                blnOKForOverclaim = blnOKToSubmit
                If FileExists(TextFileOverclaim) Then
                    mobjConfig.FilenameOverclaimAdjustment = TextFileOverclaim.Text
                    If blnOKForOverclaim Then
                        blnOKToSubmit = True
                    Else
                        ' Overclaims cannot be submitted in isolation
                        ' and if not we need some filename to put with it
                        blnOKToSubmit = False
                        ToolStripStatusLabel.Text = "An overclaim cannot be submitted in isolation. It must be submitted at the same time as a claim"
                        ToolStripStatusLabel.ForeColor = Color.Red
                    End If
                Else
                    mobjConfig.FilenameOverclaimAdjustment = Nothing
                End If

                ' If everything is OK, let's see if the date is OK
                If blnOKToSubmit AndAlso IsDate(TextDateReclaim.Text) Then

                    ' Date is OK; enable the button to create the message
                    ButtonCreateMessage.Enabled = True
                Else
                    ' Turn off both the Create and send buttons
                    ' because we've lost something
                    ButtonCreateMessage.Enabled = False
                    ' Submit is turned off whenever an input is lost. This means a message built
                    ' from earlier inputs cannot be sent after they change.
                    ButtonSubmit.Enabled = False
                End If

            Case ESubmissionType.CorrelationID
                ' Doing a submission with a CorrelationID
                If FileExists(TextFileMainDonations) Then
                    blnOKToSubmit = ReadCorrelationID(TextFileMainDonations.Text)
                End If

                ' Enable the button to submit a CorrelationID
                ButtonSubmit.Enabled = blnOKToSubmit

                ' CorrelationID submissions are one-use only
                ' You cannot repeat a CorrelationID by definition
                ButtonCreateMessage.Enabled = False
        End Select

    End Sub

    Private Sub FGPMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Fill the version label

        ' Fill the form
        Call FillVersion()

        ' Default submission type
        RadioBDonationExtract.Checked = True
        ButtonSubmit.Enabled = False

        ' Read the saved configuration settings

        ReadConfigSettings()

        ' These two calls read mobjConfig, so they must come after ReadConfigSettings.
        CheckLicenceValidity()

        FillEndpoint()

    End Sub
    Private Sub FillEndpoint()
        ' Read the object config Live/Dev server
        ' Put this as the correct button name

        Dim strServer As String

        Select Case mobjConfig.TypeOfGatewayEndpoint
            Case MEnums.EGatewayEndpointType.TestGateway
                strServer = "Test"
            Case MEnums.EGatewayEndpointType.LocalTestService
                strServer = "Local"
            Case MEnums.EGatewayEndpointType.LiveGateway
                strServer = "Live"
            Case Else
                strServer = Nothing
        End Select

        ' An unknown endpoint type gives the text "Send to  server".
        ButtonSubmit.Text = String.Format("Send to {0} server", strServer)

    End Sub

    Private Sub CheckLicenceValidity()
        ' Checks that the licence is reasonably current.
        ' We don't check that it matches a connected correlation id
        ' at this stage, because Gateway Porter isn't tied to a correlation ID
        ' like the registration software is

        If mobjConfig.ObjectLicence.IsTrial Then
            ToolStripStatusLabel.ForeColor = Color.Black
            ToolStripStatusLabel.Text = "Trial licence"
            Exit Sub
        End If

        Dim strLicenceVersion As String = mobjConfig.ObjectLicence.TextVersion

        ' Any validity value not listed here leaves the status text empty.
        Select Case TypeOfLicenceVersionValidity(MEnums.ESoftwareType.TorvaRa, strLicenceVersion)
            Case MEnums.ELicenceValidity.IsValid
                ' Valid licence
                ToolStripStatusLabel.ForeColor = Color.Black
                ToolStripStatusLabel.Text = String.Format("Valid licence [{0}]", strLicenceVersion)

            Case MEnums.ELicenceValidity.IsNewer
                ToolStripStatusLabel.ForeColor = Color.Red
                ToolStripStatusLabel.Text = String.Format("The licence [{0}] is for a more recent version. See the website to download.", strLicenceVersion)

            Case MEnums.ELicenceValidity.IsOlder
                ToolStripStatusLabel.ForeColor = Color.Red
                ToolStripStatusLabel.Text = String.Format("The licence [{0}] is for an older version of the software. See the website for a new licence.", strLicenceVersion)

            Case MEnums.ELicenceValidity.IsWrongSoftware
                ToolStripStatusLabel.ForeColor = Color.Red
                ToolStripStatusLabel.Text = String.Format("The licence [{0}] is for different software.", strLicenceVersion)

        End Select

    End Sub

    Private Sub FillForSubmissionType()
        ' Sets the input panel according to
        ' the submission type

        If RadioBDonationExtract.Checked Then
            ' Full submission from the extract file

            menmSubmissionType = ESubmissionType.DonationExtract

            ' In extract mode the main box takes a donations CSV. In CorrelationID mode the same
            ' box takes the CorrelationID file.
            LabelFileType.Text = "Donations CSV File Extract:"
            LabelDateReclaim.Enabled = True
            TextDateReclaim.Enabled = True
            ButtonDatePick.Enabled = True
            PanelFiles.Enabled = True

        ElseIf RadioBCorrelationID.Checked Then
            ' Resubmission where PollCount exceeded
            ' and we save the CorrelationID

            menmSubmissionType = ESubmissionType.CorrelationID

            LabelFileType.Text = "CorrelationID File:"
            LabelDateReclaim.Enabled = False
            TextDateReclaim.Enabled = False
            ButtonDatePick.Enabled = False

            ' No files to select
            PanelFiles.Enabled = False
        End If

    End Sub

    Private Sub FillVersion()
        'Fill the version label with the current version;

        Dim objVersion As System.Version
        Dim strVersion As String

        objVersion = My.Application.Info.Version
        strVersion = String.Format("{0}.{1}.{2}.{3}",
                                   objVersion.Major, objVersion.Minor,
                                   objVersion.Build, objVersion.Revision)
        objVersion = Nothing

        Me.Text = "Charities Online Gateway Porter  Version " + strVersion

    End Sub

    Private Delegate Sub ShowMessage_Delegate(
        ByVal strMessage As String)

#Region "Message event handlers"

    Private Sub mobjConfig_ErrorMessage(
        ByVal strMessage As String
    ) Handles mobjConfig.ErrorMessage
        ' Display messages in the in-line file

        If Me.Disposing OrElse Me.IsDisposed Then
            Exit Sub
        End If

        If RichTextResults.InvokeRequired Then
            ' Invoke calls this same handler again on the UI thread, and it blocks the worker
            ' until the text has been appended. The dispose check comes first so nothing is
            ' invoked on a form that is being closed.
            RichTextResults.Invoke(New ShowMessage_Delegate(AddressOf mobjConfig_ErrorMessage), New Object() {strMessage})
        Else

            RichTextResults.AppendText(strMessage & Environment.NewLine)
        End If
    End Sub

    Private Sub mobjGPManager_ErrorMessage(
        ByVal strMessage As String
    ) Handles mobjGPManager.ErrorMessage
        ' Display messages in the in-line file

        If Me.Disposing OrElse Me.IsDisposed Then
            Exit Sub
        End If

        If RichTextResults.InvokeRequired Then
            RichTextResults.Invoke(New ShowMessage_Delegate(AddressOf mobjGPManager_ErrorMessage), New Object() {strMessage})
        Else

            RichTextResults.AppendText(strMessage & Environment.NewLine)
        End If

    End Sub

    Private Sub mobjGPManager_InfoMessage(
        ByVal strMessage As String
    ) Handles mobjGPManager.InfoMessage
        ' Display messages in the in-line file

        If Me.Disposing OrElse Me.IsDisposed Then
            Exit Sub
        End If


        If RichTextResults.InvokeRequired Then
            RichTextResults.Invoke(New ShowMessage_Delegate(AddressOf mobjGPManager_InfoMessage), New Object() {strMessage})
        Else

            RichTextResults.AppendText(strMessage & Environment.NewLine)
        End If
    End Sub

    Private Delegate Sub mobjGPManager_ParsingStatusDelegate(
        intRead As Integer,
        intRejected As Integer
        )

    Private Sub mobjGPManager_ParsingStatus(
        ByVal intRead As Integer,
        ByVal intRejected As Integer
    ) Handles mobjGPManager.ParsingStatus
        ' Show the number of lines processed so far

        If Me.Disposing OrElse Me.IsDisposed Then
            Exit Sub
        End If

        If Me.InvokeRequired Then
            Me.Invoke(New mobjGPManager_ParsingStatusDelegate(AddressOf mobjGPManager_ParsingStatus), New Object() {intRead, intRejected})
            ' The invoked call does the update. Without this exit, the label would also be set
            ' from the worker thread.
            Exit Sub
        End If

        ToolStripStatusLabel.Text = String.Format(
                "{0} donation lines read  ({1} rejected)", intRead, intRejected)

    End Sub

    Private Delegate Sub mobjGPManager_ProcessCompleteDelegate(
    enmProcessType As GPManager.EProcessType
    )

    Private Sub mobjGPManager_ProcessComplete(
        ByVal enmProcessType As GPManager.EProcessType
    ) Handles mobjGPManager.ProcessComplete
        ' Shows that the process for a particular file is complete
        If Me.Disposing OrElse Me.IsDisposed Then
            Exit Sub
        End If


        If Me.InvokeRequired Then
            Me.Invoke(New mobjGPManager_ProcessCompleteDelegate(AddressOf mobjGPManager_ProcessComplete), New Object() {enmProcessType})
            Exit Sub
        End If

        Select Case enmProcessType
            Case GPManager.EProcessType.CreateReclaim
                ' The file is ready to submit
                ButtonSubmit.Enabled = True
                ToolStripStatusLabel.Text =
                    String.Format("Reclaim message created: {0}", mobjGPManager.strGatewayMessageSaveFilename)

            Case GPManager.EProcessType.SubmitCorrelationID, GPManager.EProcessType.SubmitReclaim
                ToolStripStatusLabel.Text = "Submission process complete"
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' CheckedChanged fires both when this button is checked and when it is cleared. That means
    ''' selecting the CorrelationID option is caught here too.
    ''' </summary>
    Private Sub RadioBDonationExtract_CheckedChanged(
    sender As Object,
    e As EventArgs
    ) Handles RadioBDonationExtract.CheckedChanged
        ' Submission type selected

        FillForSubmissionType()

    End Sub

    Private Sub ReadConfigSettings()
        ' Sets the object mobjConfig to the path(s) for the default input
        ' If the XML file isn't there, creates it.

        ' Provide a few settings
        mobjConfig = New GPConfig
        mobjConfig.IsSilent = True
        mobjConfig.IsCheckForDuplicates = True

        ' Read the path to the configuration xml;
        ' create a new one if needed
        Dim strBase As String
        Dim strFullPath As String
        Dim intPos As Integer

        strBase = Application.ExecutablePath
        intPos = strBase.LastIndexOf("\"c)
        ' The config file is always taken from the executable's own folder. For example, a path
        ' ending "\App\TorvaRa.exe" gives "\App\TorvaRaConfig.xml". The backslash is kept because
        ' of intPos + 1.
        strFullPath = strBase.Substring(0, intPos + 1) & "TorvaRaConfig.xml"
        If Not System.IO.File.Exists(strFullPath) Then
            ' Need to create a default configuration file to get started with;
            Dim objWriter As New GPWriterConfig(Nothing)
            ' The default file is written before reading, so the reader below always has a file to
            ' open.
            objWriter.Save(strFullPath)
        End If

        mobjConfig.FilenameConfig = strFullPath

        ' report any errors reading the xml

        Dim objReader As New GPReaderConfig(mobjConfig)
        ' The reader's errors go to the manager's message handler because that handler uses only
        ' RichTextResults and the form. It works before any GPManager exists, and it marshals to
        ' the UI thread when needed.
        AddHandler objReader.ErrorMessage, AddressOf mobjGPManager_ErrorMessage
        objReader.ReadConfigXML()

        ' Duplicate checking is switched on only while the XML is read, and is off for everything
        ' done afterwards with this config.
        mobjConfig.IsCheckForDuplicates = False

    End Sub

    Private Sub SendMessage()
        ' Asynchronously send the message created by MessageParse

        ' Check for an acceptable licence
        If mobjConfig.ObjectLicence.IsValid Then
            Select Case menmSubmissionType
                Case ESubmissionType.DonationExtract
                    ' Main submissions
                    If mobjGPManager IsNot Nothing Then
                        ' Fire up the reclaim submission
                        RichTextResults.AppendText(Environment.NewLine)
                        Dim fontOldFont As Font
                        fontOldFont = RichTextResults.SelectionFont
                        ' SelectionFont applies only to text appended while it is set. The font is
                        ' set back to regular so later messages are not bold.
                        RichTextResults.SelectionFont = New Font(fontOldFont.FontFamily, fontOldFont.Size, FontStyle.Bold)
                        RichTextResults.AppendText("Please do not close until process finished or poll count exceeded")
                        RichTextResults.SelectionFont = New Font(fontOldFont.FontFamily, fontOldFont.Size, FontStyle.Regular)
                        RichTextResults.AppendText(Environment.NewLine)
                        ToolStripStatusLabel.Text = "Processing submission..."

                        ' The process type must be set before the thread starts, because
                        ' ProcessFromGPMain runs on that value.
                        mobjGPManager.enmProcessType = GPManager.EProcessType.SubmitReclaim

                        'Throw the rest of the project to the side thread
                        'Note that large projects will weirdly hang if you attempt to simply 
                        '.Start() on the main application thread.
                        Dim thrProcess As New Threading.Thread(AddressOf mobjGPManager.ProcessFromGPMain)
                        thrProcess.Start()

                    End If

                Case ESubmissionType.CorrelationID
                    ' Commence submission paused on PollCount

                    If mobjGPManager Is Nothing Then
                        mobjGPManager = New GPManager(mobjConfig)
                    End If
                    ToolStripStatusLabel.Text = "Restarting submission with CorrelationID..."

                    mobjGPManager.enmProcessType = GPManager.EProcessType.SubmitCorrelationID

                    'Throw the rest of the project to the side thread
                    'Note that large projects will weirdly hang if you attempt to simply 
                    '.Start() on the main application thread.
                    Dim thrProcess As New Threading.Thread(AddressOf mobjGPManager.ProcessFromGPMain)
                    thrProcess.Start()

            End Select
        Else
            ' Sort out message regarding an invalid licence
            Dim strLicenceVersion As String = mobjConfig.ObjectLicence.TextVersion
            Dim enmValidity As MEnums.ELicenceValidity
            Dim strMessage As String = Nothing

            enmValidity = TypeOfLicenceVersionValidity(MEnums.ESoftwareType.TorvaRa, strLicenceVersion)
            Select Case enmValidity
                Case MEnums.ELicenceValidity.IsOlder
                    strMessage = "The licence is for an older version of TorvaRa. Please see the website for an updated licence."
                Case MEnums.ELicenceValidity.IsNewer
                    strMessage = "The license is for a newer version of TorvaRa"
                Case Else
                    strMessage = "The licence is not valid for this software."
            End Select

            ' Display the message as above, but in red
            RichTextResults.AppendText(Environment.NewLine)
            Dim fontOldFont As Font
            fontOldFont = RichTextResults.SelectionFont
            RichTextResults.SelectionFont = New Font(fontOldFont.FontFamily, fontOldFont.Size, FontStyle.Bold)
            RichTextResults.AppendText(strMessage)

        End If

    End Sub

    Private Sub TextConnectedCharities_TextChanged(sender As Object, e As EventArgs) Handles TextFileConnectedCharities.TextChanged
        CheckIsOKToSubmit()
    End Sub

    Private Sub TextDateReclaim_TextChanged(sender As Object, e As EventArgs) Handles TextDateReclaim.TextChanged
        ' If we change the date, then need to change the string

        If IsDate(TextDateReclaim.Text) Then
            TextDateReclaim.ForeColor = Color.Black
            ' DateReclaim is updated only for text IsDate accepts. Invalid text leaves the
            ' previous value in the config.
            mobjConfig.DateReclaim = TextDateReclaim.Text
            CheckIsOKToSubmit()
        Else
            TextDateReclaim.ForeColor = Color.Red
        End If
    End Sub

    Private Sub TextMainFile_TextChanged(sender As Object, e As EventArgs) Handles TextFileMainDonations.TextChanged
        CheckIsOKToSubmit()
    End Sub

    Private Sub TextOtherIncome_TextChanged(sender As Object, e As EventArgs) Handles TextFileOtherIncome.TextChanged
        CheckIsOKToSubmit()
    End Sub

    Private Sub TextOverclaim_TextChanged(sender As Object, e As EventArgs) Handles TextFileOverclaim.TextChanged
        CheckIsOKToSubmit()
    End Sub

    Private Sub TextSmallDonations_TextChanged(sender As Object, e As EventArgs) Handles TextFileSmallDonations.TextChanged
        CheckIsOKToSubmit()
    End Sub


#End Region

End Class
