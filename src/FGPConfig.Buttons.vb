' Handles the button and checkbox events of a configuration form: picking folders and sample CSV
' extract files, stepping through those files, checking a licence key, and closing the form with
' OK or Cancel. Private helpers convert gateway endpoint, regulator and schema version enum values
' to and from integer indexes, and wrap the folder and file dialogs. Each extract type pairs a
' file textbox with a "next" button that works in two states: BrowseForFile sets the caption to
' mstrLoadText, the first click loads the file and switches the caption to mstrReadNextText, and
' later clicks read one more line. CheckLicence reports its outcome in LabelStatus and, when a
' licence is accepted, stores it, and possibly a new charity number, on the shared mobjConfig
' object.
Imports System.IO
Imports System.Windows.Forms
Imports System.Windows.Forms.DialogResult
Imports System.Drawing
Imports System.ComponentModel
Partial Public Class FGPConfig
    Inherits System.Windows.Forms.Form

#Region "Private functions"

    ''' <summary>
    ''' Returns the chosen path only when the dialog ends with OK, and Nothing otherwise, so callers
    ''' test for Nothing and leave their textbox unchanged on cancel. The strType text is used only
    ''' in the dialog description.
    ''' </summary>
    Private Function BrowseForFolder(ByVal strType As String,
                                     ByVal strSelectedPath As String) As String
        Dim objFolderDialog As New FolderBrowserDialog

        objFolderDialog.SelectedPath = strSelectedPath 'Set initial directory path
        objFolderDialog.ShowNewFolderButton = True
        objFolderDialog.Description = String.Format("Select the folder to use for {0}", strType)
        If objFolderDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return objFolderDialog.SelectedPath
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' An empty key clears the status and returns True without touching the stored licence. For a
    ''' non-empty key the result is True only when the licence is valid, its version is valid, and
    ''' the charity number either matches or the user agrees to replace it. Every other path leaves
    ''' the never-assigned function result at its default of False.
    ''' </summary>
    Private Function CheckLicence() As Boolean
        Dim objLicence As CLicence
        Dim objMessageBoxResult As MsgBoxResult
        Dim enmValidity As MEnums.ELicenceValidity
        Dim arrVersion() As String
        Dim strCharityNumber As String

        If TextLicence.Text = "" Then
            LabelStatus.Text = Nothing
            Return True
        Else
            Try
                ' convert licence to actions etc.
                objLicence = New CLicence(TextLicence.Text)
                If objLicence.IsValid = True Then
                    ' raise message with version validity
                    enmValidity = MUtils.TypeOfLicenceVersionValidity(MEnums.ESoftwareType.TorvaRa, objLicence.TextVersion)
                    Select Case enmValidity
                        Case MEnums.ELicenceValidity.IsValid
                            strCharityNumber = objLicence.CharityNumber
                            ' A matching charity number means the licence is applied without
                            ' asking.
                            If strCharityNumber = mobjConfig.CharityNumber Then
                                ' give message and validate
                                LabelStatus.Text = "Licence successful"
                                mobjConfig.ObjectLicence = objLicence
                                CheckLicence = True
                            Else
                                ' does the charity want to change the charity number of the new licence
                                objMessageBoxResult = MessageBox.Show(String.Format("The charity reference is currently [{0}] and if you continue with this licence the charity reference will be set to [{1}]", mobjConfig.CharityNumber, strCharityNumber) & System.Environment.NewLine & "Do you want to install this licence?",
                                                    "Licence check",
                                                    MessageBoxButtons.YesNo,
                                                    MessageBoxIcon.Exclamation,
                                                    MessageBoxDefaultButton.Button1)
                                If objMessageBoxResult = Windows.Forms.DialogResult.Yes Then
                                    LabelStatus.Text = "Licence successful"
                                    mobjConfig.ObjectLicence = objLicence
                                    mobjConfig.CharityNumber = strCharityNumber
                                    TextRefCharity.Text = strCharityNumber
                                    CheckLicence = True
                                Else
                                    LabelStatus.Text = "Licence not applied."
                                End If
                            End If

                        Case MEnums.ELicenceValidity.IsWrongSoftware ' not for this software
                            ' what software is it intended for
                            arrVersion = objLicence.TextVersion.Split("/"c)
                            MessageBox.Show(
                                String.Format("The licence is valid, but not for TorvaRa, it is for {0}.", arrVersion(0)),
                                "Licence check",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation,
                                MessageBoxDefaultButton.Button1)
                            LabelStatus.Text = "Licence not applied."
                            ' The parsed licence is marked invalid here and is never assigned to
                            ' mobjConfig, so the configuration keeps whatever licence it already
                            ' had. The same applies to the older and newer cases below.
                            objLicence.SetInvalid()
                        Case MEnums.ELicenceValidity.IsOlder ' licence for an older version
                            MessageBox.Show(
                                "The licence is for an older version of TorvaRa.  Please use the website to obtain an updated licence.",
                                "Licence check",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation,
                                MessageBoxDefaultButton.Button1)
                            LabelStatus.Text = "Licence not applied."
                            objLicence.SetInvalid()
                        Case MEnums.ELicenceValidity.IsNewer ' licence for a newer version
                            MessageBox.Show(
                                "The licence is for a newer version of TorvaRa.",
                                "Licence check",
                                MessageBoxButtons.OK,
                                MessageBoxIcon.Exclamation,
                                MessageBoxDefaultButton.Button1)
                            LabelStatus.Text = "Licence not applied."
                            objLicence.SetInvalid()
                    End Select
                Else
                    LabelStatus.Text = "Invalid licence code"
                End If
            Catch ex As FormatException
                LabelStatus.Text = "Licence key is not the correct length"
            End Try
            ' Runs for every non-empty key, whatever the outcome, so the message set above is
            ' always shown.
            LabelStatus.Visible = True
        End If
    End Function

    ''' <summary>
    ''' Reverse of IndexToTypeOfEndpoint for the three known endpoints. Any other value, such as
    ''' Unspecified, matches no Case and returns the Integer default 0, the same index as
    ''' TestGateway.
    ''' </summary>
    Private Function TypeOfEndpointToIndex(ByVal enmGatewayEndpointType As MEnums.EGatewayEndpointType) As Integer
        Select Case enmGatewayEndpointType
            Case MEnums.EGatewayEndpointType.TestGateway ' test gateway
                Return 0
            Case MEnums.EGatewayEndpointType.LocalTestService ' local service
                Return 1
            Case MEnums.EGatewayEndpointType.LiveGateway ' live gateway
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' Empty text returns False and leaves the colour alone. Otherwise the text turns black when
    ''' the file exists and red when it does not, giving visual feedback alongside the result.
    ''' </summary>
    Private Function FileExists(ByVal txtFilePath As TextBox) As Boolean
        If txtFilePath.Text.Length > 0 Then
            If System.IO.File.Exists(txtFilePath.Text) Then
                txtFilePath.ForeColor = Color.Black
                Return True
            Else
                txtFilePath.ForeColor = Color.Red
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Indexes 0 to 2 map to endpoints. Any other value, including -1, gives Unspecified.
    ''' </summary>
    Private Function IndexToTypeOfEndpoint(ByVal intIndex As Integer) As MEnums.EGatewayEndpointType
        Select Case intIndex
            Case 0
                Return MEnums.EGatewayEndpointType.TestGateway
            Case 1
                Return MEnums.EGatewayEndpointType.LocalTestService
            Case 2
                Return MEnums.EGatewayEndpointType.LiveGateway
            Case Else
                Return MEnums.EGatewayEndpointType.Unspecified
        End Select
    End Function

    ''' <summary>
    ''' Maps the five indexes 0 to 4 to regulators. Any other index gives Unspecified.
    ''' </summary>
    Private Function IndexToTypeOfRegulator(ByVal intIndex As Integer) As MEnums.ERegulator
        Select Case intIndex
            Case 0
                Return MEnums.ERegulator.CCEW
            Case 1
                Return MEnums.ERegulator.CCNI
            Case 2
                Return MEnums.ERegulator.OSCR
            Case 3
                Return MEnums.ERegulator.Other
            Case 4
                Return MEnums.ERegulator.None
            Case Else
                Return MEnums.ERegulator.Unspecified
        End Select
    End Function

    ''' <summary>
    ''' Index 0 and any out-of-range index both give Unspecified. Indexes 1 and 2 are the two dated
    ''' schema versions.
    ''' </summary>
    Private Function IndexToTypeOfSchemaVersion(ByVal intIndex As Integer) As MEnums.ESchemaVersion
        Select Case intIndex
            Case 0
                Return MEnums.ESchemaVersion.Unspecified
            Case 1
                Return MEnums.ESchemaVersion.Version1_20130406
            Case 2
                Return MEnums.ESchemaVersion.Version2_20150406
            Case Else
                Return MEnums.ESchemaVersion.Unspecified
        End Select
    End Function

    ''' <summary>
    ''' Reverse of IndexToTypeOfRegulator. Unspecified matches no Case and returns 0, which maps
    ''' back to CCEW, so a round trip does not preserve Unspecified.
    ''' </summary>
    Private Function TypeOfRegulatorToIndex(ByVal enmRegulator As MEnums.ERegulator) As Integer
        Select Case enmRegulator
            Case MEnums.ERegulator.CCEW
                Return 0
            Case MEnums.ERegulator.CCNI
                Return 1
            Case MEnums.ERegulator.OSCR
                Return 2
            Case MEnums.ERegulator.Other
                Return 3
            Case MEnums.ERegulator.None
                Return 4
        End Select
    End Function

    ''' <summary>
    ''' Unspecified maps to 0, which IndexToTypeOfSchemaVersion turns back into Unspecified, so this
    ''' pair round-trips for all three values.
    ''' </summary>
    Private Function TypeOfSchemaVersionToIndex(ByVal enmSchemaVersion As MEnums.ESchemaVersion) As Integer
        Select Case enmSchemaVersion
            Case MEnums.ESchemaVersion.Unspecified
                Return 0
            Case MEnums.ESchemaVersion.Version1_20130406
                Return 1
            Case MEnums.ESchemaVersion.Version2_20150406
                Return 2
        End Select
    End Function

    ''' <summary>
    ''' When the user presses OK, this copies the chosen path and puts the paired button back into
    ''' its load state, enabled. The next click then loads the newly chosen file instead of reading
    ''' on from a file loaded earlier. Cancelling leaves the textbox and button as they were.
    ''' </summary>
    Private Sub BrowseForFile(ByVal strType As String, ByVal txtFileName As TextBox, ByVal btnNext As Button)
        Dim objOpenFileDialog As New OpenFileDialog
        With objOpenFileDialog
            .DefaultExt = "csv"
            .Filter = "csv files (*.csv)|*.csv|All files (*.*)|*.*"
            .Title = String.Format("Select an example {0} extract file", strType)
            If objOpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtFileName.Text = .FileName
                btnNext.Text = mstrLoadText
                btnNext.Enabled = True
            End If
        End With
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Each browse handler passes a label for the dialog title, its own file textbox, and the next
    ''' button paired with that extract type.
    ''' </summary>
    Private Sub ButtonBrowseConnectedCharities_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowseConnectedCharities.Click
        BrowseForFile("connected charity", TextFileConnectedCharities, ButtonNextConnectedCharities)
    End Sub

    Private Sub ButtonBrowseDonation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowseDonation.Click
        BrowseForFile("main donation", TextFileMainDonation, ButtonNextDonation)
    End Sub

    Private Sub ButtonBrowseFolderDebug_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowseFolderDebug.Click
        ' The current textbox value is the dialog's starting folder. A cancelled dialog keeps the
        ' existing value.
        Dim strSelectedPath As String = BrowseForFolder("Debug files", TextBoxFolderDebug.Text)
        If Not strSelectedPath Is Nothing Then
            TextBoxFolderDebug.Text = strSelectedPath
        End If
    End Sub

    Private Sub ButtonBrowseFolderOutput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowseFolderOutput.Click
        Dim strSelectedPath As String = BrowseForFolder("Output files", TextBoxFolderOutput.Text)
        If Not strSelectedPath Is Nothing Then
            TextBoxFolderOutput.Text = strSelectedPath
        End If
    End Sub

    Private Sub ButtonBrowseOtherIncome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowseOtherIncome.Click
        BrowseForFile("other income", TextFileOtherIncome, ButtonNextOtherIncome)
    End Sub

    Private Sub ButtonBrowseOverclaimAdjust_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowseOverclaimAdjust.Click
        BrowseForFile("overclaim adjustment", TextFileOverclaimAdjust, ButtonNextOverclaimAdjust)
    End Sub

    Private Sub ButtonBrowseSmallDonations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonBrowseSmallDonations.Click
        BrowseForFile("small donations", TextFileSmallDonations, ButtonNextSmallDonations)
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonCancel.Click
        ' Setting DialogResult lets a caller that opened the form with ShowDialog tell Cancel
        ' apart from OK.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonCheckLicence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCheckLicence.Click
        CheckLicence()
    End Sub

    Private Sub ButtonNextConnectedCharities_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNextConnectedCharities.Click
        ' A load happens only when the caption is the load text and a file name is present.
        ' Otherwise the click reads the next line, including when the caption still says load but
        ' the textbox is empty. The same pattern repeats for every extract type below.
        If ButtonNextConnectedCharities.Text = mstrLoadText AndAlso TextFileConnectedCharities.Text.Length > 0 Then
            LoadFileConnectedCharities(TextFileConnectedCharities.Text)
            ButtonNextConnectedCharities.Text = mstrReadNextText
        Else
            ReadLineConnectedCharities()
        End If
    End Sub

    Private Sub ButtonNextDonation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNextDonation.Click
        If ButtonNextDonation.Text = mstrLoadText AndAlso TextFileMainDonation.Text.Length > 0 Then
            LoadFileDonation(TextFileMainDonation.Text)
            ButtonNextDonation.Text = mstrReadNextText
        Else
            ReadLineDonation()
        End If
    End Sub

    Private Sub ButtonNextOtherIncome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNextOtherIncome.Click
        If ButtonNextOtherIncome.Text = mstrLoadText AndAlso TextFileOtherIncome.Text.Length > 0 Then
            LoadFileOtherIncome(TextFileOtherIncome.Text)
            ButtonNextOtherIncome.Text = mstrReadNextText
        Else
            ReadLineOtherIncome()
        End If
    End Sub

    Private Sub ButtonNextOverclaimAdjust_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNextOverclaimAdjust.Click
        If ButtonNextOverclaimAdjust.Text = mstrLoadText AndAlso TextFileOverclaimAdjust.Text.Length > 0 Then
            LoadFileOverclaim(TextFileOverclaimAdjust.Text)
            ButtonNextOverclaimAdjust.Text = mstrReadNextText
        Else
            ReadLineOverclaim()
        End If
    End Sub

    Private Sub ButtonNextSmallDonations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNextSmallDonations.Click
        If ButtonNextSmallDonations.Text = mstrLoadText AndAlso TextFileSmallDonations.Text.Length > 0 Then
            LoadFileSmallDonations(TextFileSmallDonations.Text)
            ButtonNextSmallDonations.Text = mstrReadNextText
        Else
            ReadLineSmallDonations()
        End If
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' DetailsGridExtract runs after DialogResult is set and before Close, so its work happens
        ' while the form is still open.
        DetailsGridExtract() ' deal with multiple rows/sheets not yet saved
        Me.Close()
    End Sub

    Private Sub CheckBCompress_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBCompress.CheckedChanged
        ' The setting is written to mobjConfig as soon as the box changes. The Cancel handler here
        ' does not undo it.
        mobjConfig.IsGatewayCompress = CheckBCompress.Checked
    End Sub

#End Region

End Class
