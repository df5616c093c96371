Imports System.IO

Partial Public Class FGPConfig
    Inherits Form

    ''' <summary>
    ''' Store whether the first row of the connected charities file is a header
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub CheckBoxFirstRowIsHeaderConnectedCharity_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxFirstRowIsHeaderConnectedCharity.CheckedChanged
        ' These handlers write straight to the configuration. When FillFields sets the boxes, the
        ' same value is simply written back.
        mobjConfig.IsFirstRowHeaderConnectedCharity = CheckBoxFirstRowIsHeaderConnectedCharity.Checked
    End Sub

    ''' <summary>
    ''' Store whether the first row of the donation file is a header
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub CheckBoxFirstRowIsHeaderDonation_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxFirstRowIsHeaderDonation.CheckedChanged
        mobjConfig.IsFirstRowHeaderDonation = CheckBoxFirstRowIsHeaderDonation.Checked
    End Sub

    ''' <summary>
    ''' Store whether the first row of the other income file is a header
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub CheckBoxFirstRowIsHeaderOtherIncome_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxFirstRowIsHeaderOtherIncome.CheckedChanged
        mobjConfig.IsFirstRowHeaderOtherIncome = CheckBoxFirstRowIsHeaderOtherIncome.Checked
    End Sub

    ''' <summary>
    ''' Store whether the first row of the overclaim file is a header
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub CheckBoxFirstRowIsHeaderOverclaim_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxFirstRowIsHeaderOverclaim.CheckedChanged
        mobjConfig.IsFirstRowHeaderOverclaim = CheckBoxFirstRowIsHeaderOverclaim.Checked
    End Sub

    ''' <summary>
    ''' Store whether the first row of the small donations file is a header
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub CheckBoxFirstRowIsHeaderSmallDonations_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBoxFirstRowIsHeaderSmallDonations.CheckedChanged
        mobjConfig.IsFirstRowHeaderSmallDonations = CheckBoxFirstRowIsHeaderSmallDonations.Checked
    End Sub

    ''' <summary>
    ''' Switch the proxy on or off
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub CheckBProxy_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBProxy.CheckedChanged
        mobjConfig.IsUseProxy = CheckBProxy.Checked
        ' FillFieldsProxy sets CheckBProxy.Checked to the value it already has. A CheckBox raises
        ' CheckedChanged only on a real change, so this does not recurse. It also reloads the
        ' proxy text boxes from the configuration.
        FillFieldsProxy()
    End Sub

    ''' <summary>
    ''' Change the gateway destination
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub ComboDestination_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboDestination.SelectedIndexChanged
        mobjConfig.TypeOfGatewayEndpoint = IndexToTypeOfEndpoint(ComboDestination.SelectedIndex)
        LabelDestination.Text = mobjConfig.GatewayURL
        If mobjConfig.TypeOfGatewayEndpoint = MEnums.EGatewayEndpointType.LiveGateway Then
            ' A missing licence is treated the same as a trial licence.
            If mobjConfig.ObjectLicence Is Nothing OrElse mobjConfig.ObjectLicence.IsTrial Then
                MessageBox.Show("The live service is only available for a fully licenced copy", "No licence detected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' Setting SelectedIndex raises this handler again with the test index, and that
                ' second pass stores TestGateway and refreshes the label. The live choice stored
                ' at the top of this pass is therefore overwritten. Without this line an
                ' unlicensed copy would keep LiveGateway after the warning.
                ComboDestination.SelectedIndex = TypeOfEndpointToIndex(MEnums.EGatewayEndpointType.TestGateway)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Change the regulator
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub ComboRegulator_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboRegulator.SelectedIndexChanged
        mobjConfig.TypeOfRegulator = IndexToTypeOfRegulator(ComboRegulator.SelectedIndex)
        Dim blnOther As Boolean = False
        If mobjConfig.TypeOfRegulator = MEnums.ERegulator.Other Then
            blnOther = True
        End If
        ' The other-regulator name is kept when disabled, only greyed out.
        TextRegulatorOther.Enabled = blnOther
        LabelRegulatorName.Enabled = blnOther
    End Sub

    ''' <summary>
    ''' Change the schema version
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub ComboSchemaVersion_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ComboSchemaVersion.SelectedIndexChanged
        mobjConfig.TypeOfSchemaVersion = IndexToTypeOfSchemaVersion(ComboSchemaVersion.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Copy the column types from the grids into the configuration
    ''' </summary>
    Private Sub DetailsGridExtract()
        Dim intCount As Integer

        ' An existing list is cleared in place, not replaced, so anything else holding this list
        ' sees the new contents.
        If mobjConfig.ListOfHeaderDonations Is Nothing Then
            mobjConfig.ListOfHeaderDonations = New List(Of GPConfig.EHeaderDonations)
        Else
            mobjConfig.ListOfHeaderDonations.Clear()
        End If
        ' One entry per grid row in column order, so the list index is the file column index. A
        ' format with Count 0 leaves the list empty rather than Nothing.
        For intCount = 0 To mobjFormatMainDonation.Count - 1 Step 1
            mobjConfig.ListOfHeaderDonations.Add(mobjFormatMainDonation.ObjectColumnFormat(intCount).TypeOfColumnHeader)
        Next

        If mobjConfig.ListOfHeaderOtherIncome Is Nothing Then
            mobjConfig.ListOfHeaderOtherIncome = New List(Of GPConfig.EHeaderOtherIncome)
        Else
            mobjConfig.ListOfHeaderOtherIncome.Clear()
        End If
        For intCount = 0 To mobjFormatOtherIncome.Count - 1 Step 1
            mobjConfig.ListOfHeaderOtherIncome.Add(mobjFormatOtherIncome.ObjectColumnFormat(intCount).TypeOfColumnHeader)
        Next

        If mobjConfig.ListOfHeaderSmallDonations Is Nothing Then
            mobjConfig.ListOfHeaderSmallDonations = New List(Of GPConfig.EHeaderSmallDonations)
        Else
            mobjConfig.ListOfHeaderSmallDonations.Clear()
        End If
        For intCount = 0 To mobjFormatSmallDonations.Count - 1 Step 1
            mobjConfig.ListOfHeaderSmallDonations.Add(mobjFormatSmallDonations.ObjectColumnFormat(intCount).TypeOfColumnHeader)
        Next

        If mobjConfig.ListOfHeaderConnectedCharities Is Nothing Then
            mobjConfig.ListOfHeaderConnectedCharities = New List(Of GPConfig.EHeaderConnectedCharities)
        Else
            mobjConfig.ListOfHeaderConnectedCharities.Clear()
        End If
        For intCount = 0 To mobjFormatConnectedCharities.Count - 1 Step 1
            mobjConfig.ListOfHeaderConnectedCharities.Add(mobjFormatConnectedCharities.ObjectColumnFormat(intCount).TypeOfColumnHeader)
        Next

        If mobjConfig.ListOfHeaderOverclaim Is Nothing Then
            mobjConfig.ListOfHeaderOverclaim = New List(Of GPConfig.EHeaderOverclaim)
        Else
            mobjConfig.ListOfHeaderOverclaim.Clear()
        End If
        For intCount = 0 To mobjFormatOverclaim.Count - 1 Step 1
            mobjConfig.ListOfHeaderOverclaim.Add(mobjFormatOverclaim.ObjectColumnFormat(intCount).TypeOfColumnHeader)
        Next
    End Sub

    ''' <summary>
    ''' Read from disk and fill the fields.
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Known</param>
    Private Sub FGPConfig_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        FillFields()
    End Sub

    ''' <summary>
    ''' Fill in the fields on the form
    ''' </summary>
    Private Sub FillFields()
        Dim objConfig As GPConfig
        Dim enumValidity As MEnums.ELicenceValidity
        Dim strArrayLicenceField() As String

        ' Every Next button starts disabled with the load caption. Only a non-empty file name box
        ' below re-enables it with the read-next caption.
        ButtonNextDonation.Text = mstrLoadText
        ButtonNextDonation.Enabled = False
        ButtonNextConnectedCharities.Text = mstrLoadText
        ButtonNextConnectedCharities.Enabled = False
        ButtonNextOtherIncome.Text = mstrLoadText
        ButtonNextOtherIncome.Enabled = False
        ButtonNextOverclaimAdjust.Text = mstrLoadText
        ButtonNextOverclaimAdjust.Enabled = False
        ButtonNextSmallDonations.Text = mstrLoadText
        ButtonNextSmallDonations.Enabled = False
        If mobjFormatMainDonation Is Nothing Then mobjFormatMainDonation = New GPFormatMainDonation
        If mobjFormatConnectedCharities Is Nothing Then mobjFormatConnectedCharities = New GPFormatConnectedCharities
        If mobjFormatOtherIncome Is Nothing Then mobjFormatOtherIncome = New GPFormatOtherIncome
        If mobjFormatOverclaim Is Nothing Then mobjFormatOverclaim = New GPFormatOverclaim
        If mobjFormatSmallDonations Is Nothing Then mobjFormatSmallDonations = New GPFormatSmallDonations

        objConfig = mobjConfig

        ' The window title shows which configuration file is being edited.
        Me.Text = String.Format("Configuration File = {0}", objConfig.FilenameConfig)

        TextNameCharity.Text = objConfig.CharityName
        TextRefCharity.Text = objConfig.CharityNumber

        'Licence features
        If Not objConfig.ObjectLicence Is Nothing Then
            TextLicence.Text = objConfig.ObjectLicence.LicenceCode
            If objConfig.ObjectLicence.IsTrial = True Then
                ' A trial licence shows no status and leaves the licence box editable.
                LabelStatus.Text = Nothing
            Else
                enumValidity = MUtils.TypeOfLicenceVersionValidity(MEnums.ESoftwareType.TorvaRa, objConfig.ObjectLicence.TextVersion)
                strArrayLicenceField = objConfig.ObjectLicence.TextVersion.Split("/"c)
                Select Case enumValidity
                    Case MEnums.ELicenceValidity.IsValid
                        ' A valid licence locks the code box and the check button so the code
                        ' cannot be changed from here.
                        TextLicence.Enabled = False
                        ButtonCheckLicence.Enabled = False
                        LabelStatus.ForeColor = Color.Black
                        LabelStatus.Text = "Licence is valid"
                    Case MEnums.ELicenceValidity.IsWrongSoftware
                        LabelStatus.ForeColor = Color.Red
                        LabelStatus.Text = "The licence is incorrect - it is for " & objConfig.ObjectLicence.TextVersion
                    Case MEnums.ELicenceValidity.IsOlder
                        LabelStatus.ForeColor = Color.Red
                        ' The IsOlder and IsNewer messages take the second "/"-separated field of
                        ' TextVersion. They assume the version text contains at least one "/".
                        LabelStatus.Text = String.Format("The licence is for an older [{0}] version of the software. Please see the website for an updated licence.", strArrayLicenceField(1))
                    Case MEnums.ELicenceValidity.IsNewer
                        LabelStatus.ForeColor = Color.Red
                        LabelStatus.Text = String.Format("The licence is for a newer [{0}] version of the software. Please download the latest version from the website.", strArrayLicenceField(1))
                    Case Else
                        ' Any ELicenceValidity value without a case here throws while the form
                        ' loads. A new validity value needs its own case.
                        Throw New NotImplementedException(String.Format("Licence validity = [{0}]", enumValidity))
                End Select
            End If
        Else
            LabelStatus.Text = Nothing
        End If

        CheckBoxFirstRowIsHeaderDonation.Checked = mobjConfig.IsFirstRowHeaderDonation

        ' The box is written only when a limit below Double.MaxValue is set. At Double.MaxValue it
        ' keeps whatever text it already had.
        If objConfig.AmountMaximumDonation < Double.MaxValue Then TextAmountMaximumDonation.Text = objConfig.AmountMaximumDonation.ToString

        CheckBoxFirstRowIsHeaderSmallDonations.Checked = mobjConfig.IsFirstRowHeaderSmallDonations

        ' Same rule as the maximum donation: at Decimal.MaxValue the box is left as it was.
        If objConfig.AmountGASDSLimit < Decimal.MaxValue Then TextAmountGASDSLimit.Text = objConfig.AmountGASDSLimit.ToString

        CheckBoxFirstRowIsHeaderConnectedCharity.Checked = mobjConfig.IsFirstRowHeaderConnectedCharity

        CheckBoxFirstRowIsHeaderOtherIncome.Checked = mobjConfig.IsFirstRowHeaderOtherIncome

        CheckBoxFirstRowIsHeaderOverclaim.Checked = mobjConfig.IsFirstRowHeaderOverclaim

        'Verify the folder
        If Not objConfig.FolderDebug Is Nothing AndAlso objConfig.FolderDebug.Length > 0 Then
            ' GetFullPath resolves a relative folder against the current working directory. It
            ' throws if the stored text is not a valid path.
            Me.TextBoxFolderDebug.Text = Path.GetFullPath(objConfig.FolderDebug)
        End If

        'Verify the folder
        If Not objConfig.GatewayFolderOutput Is Nothing AndAlso objConfig.GatewayFolderOutput.Length > 0 Then
            Me.TextBoxFolderOutput.Text = Path.GetFullPath(objConfig.GatewayFolderOutput)
        End If

        TextGatewayUserID.Text = objConfig.GatewayUserID
        TextGatewayPassword.Text = objConfig.GatewayPassword
        TextPostcode.Text = objConfig.AddressPostcode
        TextProxyDomain.Text = objConfig.ProxyDomain
        TextProxyPassword.Text = objConfig.ProxyPassword
        TextProxyUser.Text = objConfig.ProxyUsername
        TextRegulatorOther.Text = objConfig.RegulatorOtherName
        TextRegulatorNumber.Text = objConfig.RegulatorNumberText
        TextProxyAddress.Text = objConfig.ProxyURL
        TextTelephone.Text = objConfig.PhoneText
        LabelDestination.Text = objConfig.GatewayURL
        ' Setting SelectedIndex here raises ComboDestination_SelectedIndexChanged. So a saved live
        ' endpoint with no licence or a trial licence shows the warning while the form loads and
        ' is switched to the test gateway in the configuration.
        ComboDestination.SelectedIndex = TypeOfEndpointToIndex(objConfig.TypeOfGatewayEndpoint)
        ' This raises ComboRegulator_SelectedIndexChanged, which enables the other-regulator name
        ' only when Other is selected.
        ComboRegulator.SelectedIndex = TypeOfRegulatorToIndex(objConfig.TypeOfRegulator)

        Me.ComboSchemaVersion.SelectedIndex = TypeOfSchemaVersionToIndex(objConfig.TypeOfSchemaVersion)

        'Manager type
        FillFieldsManagerType()

        'Miscellaneous
        If objConfig.GatewayCountMaxPoll < 3 Then objConfig.GatewayCountMaxPoll = 3
        ' The poll count is raised to at least 3 in the configuration itself before display, so a
        ' saved value of 0, 1 or 2 becomes 3.
        NumUpDnMaxPoll.Value = objConfig.GatewayCountMaxPoll
        CheckBCompress.Checked = objConfig.IsGatewayCompress

        ' This raises CheckBProxy_CheckedChanged only when the value differs from the box's
        ' current state. The If below sets the group's enabled state for the case where no event
        ' fires.
        CheckBProxy.Checked = objConfig.IsUseProxy
        If objConfig.IsUseProxy Then
            GroupBProxy.Enabled = True
        Else
            GroupBProxy.Enabled = False
        End If

        ' The combo items must exist before rows are created. CellValueNeeded supplies the enum
        ' name as text, and that text has to match one of these items for the cell to display.
        FillGridCombos()

        'Make sure the field names exist even if we haven't loaded a file
        If TextFileMainDonation.Text.Length > 0 Then
            Me.LoadFileDonation(Me.TextFileMainDonation.Text)
            ButtonNextDonation.Enabled = True
            ButtonNextDonation.Text = mstrReadNextText
        End If
        If TextFileOtherIncome.Text.Length > 0 Then
            Me.LoadFileOtherIncome(Me.TextFileOtherIncome.Text)
            ButtonNextOtherIncome.Enabled = True
            ButtonNextOtherIncome.Text = mstrReadNextText
        End If
        If TextFileSmallDonations.Text.Length > 0 Then
            Me.LoadFileSmallDonations(Me.TextFileSmallDonations.Text)
            ButtonNextSmallDonations.Enabled = True
            ButtonNextSmallDonations.Text = mstrReadNextText
        End If
        If Me.TextFileConnectedCharities.Text.Length > 0 Then
            Me.LoadFileConnectedCharities(Me.TextFileConnectedCharities.Text)
            Me.ButtonNextConnectedCharities.Enabled = True
            Me.ButtonNextConnectedCharities.Text = mstrReadNextText
        End If
        If Me.TextFileOverclaimAdjust.Text.Length > 0 Then
            Me.LoadFileOverclaim(Me.TextFileOverclaimAdjust.Text)
            ButtonNextOverclaimAdjust.Enabled = True
            ButtonNextOverclaimAdjust.Text = mstrReadNextText
        End If

        ' These must run after the LoadFile calls above, because each branches on
        ' IsExampleTextFilled, which a file read sets.
        FillGridDonation()
        FillGridOtherIncome()
        FillGridSmallDonations()
        FillGridConnectedCharities()
        FillGridOverclaimAdjust()

        ' The grids work in virtual mode: CellValueNeeded looks up ObjectColumnFormat by row.
        ' RowCount is set only after the FillGrid calls have sized the formats, so every row has a
        ' matching column entry.
        GridGift.RowCount = mobjFormatMainDonation.Count
        GridOtherIncome.RowCount = mobjFormatOtherIncome.Count
        GridSmallDonations.RowCount = mobjFormatSmallDonations.Count
        GridConnectedCharities.RowCount = mobjFormatConnectedCharities.Count
        GridOverclaimAdjust.RowCount = mobjFormatOverclaim.Count

        ' This clears only the local alias; mobjConfig still holds the configuration.
        objConfig = Nothing

        'Now we can watch for field updates
        mblnUpdateField = True

    End Sub

    ''' <summary>
    ''' The manager types
    ''' </summary>
    Private Sub FillFieldsManagerType()
        'Manager type
        mblnUpdateField = False
        ' Unspecified is written back to the configuration as AuthorisedOfficial. As a result, only
        ' the two cases below need handling. Any other value leaves the controls unchanged.
        If mobjConfig.TypeOfManager = MEnums.EManagerType.Unspecified Then mobjConfig.TypeOfManager = MEnums.EManagerType.AuthorisedOfficial
        Select Case mobjConfig.TypeOfManager
            Case MEnums.EManagerType.AuthorisedOfficial
                RadioBAuthOfficial.Checked = True
                RadioBTrustee.Checked = False
                LabelAuthOfficialTitle.Visible = True
                LabelAuthOfficialSurname.Visible = True
                LabelForenameOrTrustee.Text = "Forename"
                TextAuthOffTitle.Text = mobjConfig.AuthOffTitle
                TextAuthOffTitle.Visible = True
                ' The same text box holds the forename for an authorised official and the trustee
                ' name for a trustee. The label above it is switched to match.
                TextForenameOrTrustee.Text = mobjConfig.AuthOffForename
                TextAuthOffSurname.Visible = True
                TextAuthOffSurname.Text = mobjConfig.AuthOffSurname
            Case MEnums.EManagerType.Trustee
                RadioBTrustee.Checked = True
                RadioBAuthOfficial.Checked = False
                LabelAuthOfficialTitle.Visible = False
                LabelAuthOfficialSurname.Visible = False
                TextAuthOffTitle.Visible = False
                TextAuthOffSurname.Visible = False
                LabelForenameOrTrustee.Text = "Trustee"
                TextForenameOrTrustee.Text = mobjConfig.TrusteeName
        End Select
        mblnUpdateField = True
    End Sub

    ''' <summary>
    ''' Fill the proxy fields
    ''' </summary>
    Private Sub FillFieldsProxy()
        CheckBProxy.Checked = mobjConfig.IsUseProxy
        GroupBProxy.Enabled = mobjConfig.IsUseProxy
        TextProxyAddress.Text = mobjConfig.ProxyURL
        TextProxyUser.Text = mobjConfig.ProxyUsername
        TextProxyDomain.Text = mobjConfig.ProxyDomain
        TextProxyPassword.Text = mobjConfig.ProxyPassword
    End Sub

    ''' <summary>
    ''' Fill the grid select boxes
    ''' </summary>
    Private Sub FillGridCombos()
        Dim enumHeaderDonation As GPConfig.EHeaderDonations
        Dim enumHeaderOtherIncome As GPConfig.EHeaderOtherIncome
        Dim enumHeaderSmallDonations As GPConfig.EHeaderSmallDonations
        Dim enumHeaderConnectedCharities As GPConfig.EHeaderConnectedCharities
        Dim enumHeaderOverclaim As GPConfig.EHeaderOverclaim

        DGTBColTypeDonation.Items.Clear()
        ' The For loop steps through the enum's underlying integers from the first member named to
        ' the last. Any value outside that range is never offered in the drop-down. If a gap
        ' exists in the range, ToString of the undefined value adds its number as an item.
        For enumHeaderDonation = GPConfig.EHeaderDonations.Title To GPConfig.EHeaderDonations.Ignore
            DGTBColTypeDonation.Items.Add(enumHeaderDonation.ToString)
        Next

        DGTBColTypeOtherIncome.Items.Clear()
        For enumHeaderOtherIncome = GPConfig.EHeaderOtherIncome.Payer To GPConfig.EHeaderOtherIncome.Ignore
            DGTBColTypeOtherIncome.Items.Add(enumHeaderOtherIncome.ToString)
        Next

        DGTBColTypeSmallDonations.Items.Clear()
        For enumHeaderSmallDonations = GPConfig.EHeaderSmallDonations.BuildingName To GPConfig.EHeaderSmallDonations.Ignore
            DGTBColTypeSmallDonations.Items.Add(enumHeaderSmallDonations.ToString)
        Next

        DGTBColTypeConnectedCharities.Items.Clear()
        For enumHeaderConnectedCharities = GPConfig.EHeaderConnectedCharities.CharityName To GPConfig.EHeaderConnectedCharities.Ignore
            DGTBColTypeConnectedCharities.Items.Add(enumHeaderConnectedCharities.ToString)
        Next

        DGTBColTypeOverclaim.Items.Clear()
        For enumHeaderOverclaim = GPConfig.EHeaderOverclaim.MainDonationOverclaim To GPConfig.EHeaderOverclaim.Ignore
            DGTBColTypeOverclaim.Items.Add(enumHeaderOverclaim.ToString)
        Next

    End Sub

    ''' <summary>
    ''' Fill the connected charities grid
    ''' </summary>
    Private Sub FillGridConnectedCharities()
        Dim enumHeaderConnectedCharities As GPConfig.EHeaderConnectedCharities
        Dim intCount As Integer
        Dim objColumn As GPFormatConnectedCharities.GPColumnFormat

        intCount = 0
        ' When no file has been read, the grid takes its size and column types from the saved
        ' list. When a file has been read, the file's column count wins and saved types are
        ' applied by position. For example, with 4 saved types and a file of 6 columns, columns 5
        ' and 6 get Ignore. With a file of 3 columns, the 4th saved type is not shown, and
        ' DetailsGridExtract then saves only 3.
        If mobjFormatConnectedCharities.IsExampleTextFilled = False Then
            If Not mobjConfig.ListOfHeaderConnectedCharities Is Nothing Then
                mobjFormatConnectedCharities.SetSize(mobjConfig.ListOfHeaderConnectedCharities.Count)
                For Each enumHeaderConnectedCharities In mobjConfig.ListOfHeaderConnectedCharities
                    mobjFormatConnectedCharities.AddHeaderType(intCount, enumHeaderConnectedCharities)
                    intCount += 1
                Next
            End If

        Else
            For intCount = 0 To mobjFormatConnectedCharities.Count - 1 Step 1
                objColumn = mobjFormatConnectedCharities.ObjectColumnFormat(intCount)
                ' Saved types are matched to file columns by position. Columns beyond the saved
                ' list, or every column when no list is saved, get Ignore.
                If Not mobjConfig.ListOfHeaderConnectedCharities Is Nothing AndAlso intCount < mobjConfig.ListOfHeaderConnectedCharities.Count Then
                    objColumn.TypeOfColumnHeader = mobjConfig.ListOfHeaderConnectedCharities(intCount)
                Else
                    objColumn.TypeOfColumnHeader = GPConfig.EHeaderConnectedCharities.Ignore
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fill the donation grid
    ''' </summary>
    Private Sub FillGridDonation()
        Dim enumHeaderDonation As GPConfig.EHeaderDonations
        Dim intCount As Integer
        Dim objColumn As GPFormatMainDonation.GPColumnFormat

        intCount = 0
        If mobjFormatMainDonation.IsExampleTextFilled = False Then
            If Not mobjConfig.ListOfHeaderDonations Is Nothing Then
                mobjFormatMainDonation.SetSize(mobjConfig.ListOfHeaderDonations.Count)
                For Each enumHeaderDonation In mobjConfig.ListOfHeaderDonations
                    mobjFormatMainDonation.AddHeaderType(intCount, enumHeaderDonation)
                    intCount += 1
                Next
            End If

        Else
            For intCount = 0 To mobjFormatMainDonation.Count - 1 Step 1
                objColumn = mobjFormatMainDonation.ObjectColumnFormat(intCount)
                ' Saved types are matched to file columns by position. Columns beyond the saved
                ' list, or every column when no list is saved, get Ignore.
                If Not mobjConfig.ListOfHeaderDonations Is Nothing AndAlso intCount < mobjConfig.ListOfHeaderDonations.Count Then
                    objColumn.TypeOfColumnHeader = mobjConfig.ListOfHeaderDonations(intCount)
                Else
                    objColumn.TypeOfColumnHeader = GPConfig.EHeaderDonations.Ignore
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fill the other income grid
    ''' </summary>
    Private Sub FillGridOtherIncome()
        Dim enumHeaderOtherIncome As GPConfig.EHeaderOtherIncome
        Dim intCount As Integer
        Dim objColumn As GPFormatOtherIncome.GPColumnFormat

        intCount = 0
        If mobjFormatOtherIncome.IsExampleTextFilled = False Then
            If Not mobjConfig.ListOfHeaderOtherIncome Is Nothing Then
                mobjFormatOtherIncome.SetSize(mobjConfig.ListOfHeaderOtherIncome.Count)
                For Each enumHeaderOtherIncome In mobjConfig.ListOfHeaderOtherIncome
                    mobjFormatOtherIncome.AddHeaderType(intCount, enumHeaderOtherIncome)
                    intCount += 1
                Next
            End If

        Else
            For intCount = 0 To mobjFormatOtherIncome.Count - 1 Step 1
                objColumn = mobjFormatOtherIncome.ObjectColumnFormat(intCount)
                ' Saved types are matched to file columns by position. Columns beyond the saved
                ' list, or every column when no list is saved, get Ignore.
                If Not mobjConfig.ListOfHeaderOtherIncome Is Nothing AndAlso intCount < mobjConfig.ListOfHeaderOtherIncome.Count Then
                    objColumn.TypeOfColumnHeader = mobjConfig.ListOfHeaderOtherIncome(intCount)
                Else
                    objColumn.TypeOfColumnHeader = GPConfig.EHeaderOtherIncome.Ignore
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fill the overclaim adjust grid
    ''' </summary>
    Private Sub FillGridOverclaimAdjust()
        Dim enumHeader As GPConfig.EHeaderOverclaim
        Dim intCount As Integer
        Dim objColumn As GPFormatOverclaim.GPColumnFormat

        intCount = 0
        If mobjFormatOverclaim.IsExampleTextFilled = False Then
            If Not mobjConfig.ListOfHeaderOverclaim Is Nothing Then
                mobjFormatOverclaim.SetSize(mobjConfig.ListOfHeaderOverclaim.Count)
                For Each enumHeader In mobjConfig.ListOfHeaderOverclaim
                    mobjFormatOverclaim.AddHeaderType(intCount, enumHeader)
                    intCount += 1
                Next
            End If

        Else
            For intCount = 0 To mobjFormatOverclaim.Count - 1 Step 1
                objColumn = mobjFormatOverclaim.ObjectColumnFormat(intCount)
                ' Saved types are matched to file columns by position. Columns beyond the saved
                ' list, or every column when no list is saved, get Ignore.
                If Not mobjConfig.ListOfHeaderOverclaim Is Nothing AndAlso intCount < mobjConfig.ListOfHeaderOverclaim.Count Then
                    objColumn.TypeOfColumnHeader = mobjConfig.ListOfHeaderOverclaim(intCount)
                Else
                    objColumn.TypeOfColumnHeader = GPConfig.EHeaderOverclaim.Ignore
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fill the small donations grid
    ''' </summary>
    Private Sub FillGridSmallDonations()
        Dim enumHeaderSmallDonations As GPConfig.EHeaderSmallDonations
        Dim intCount As Integer
        Dim objColumn As GPFormatSmallDonations.GPColumnFormat

        intCount = 0
        If mobjFormatSmallDonations.IsExampleTextFilled = False Then
            If Not mobjConfig.ListOfHeaderSmallDonations Is Nothing Then
                mobjFormatSmallDonations.SetSize(mobjConfig.ListOfHeaderSmallDonations.Count)
                For Each enumHeaderSmallDonations In mobjConfig.ListOfHeaderSmallDonations
                    mobjFormatSmallDonations.AddHeaderType(intCount, enumHeaderSmallDonations)
                    intCount += 1
                Next
            End If

        Else
            For intCount = 0 To mobjFormatSmallDonations.Count - 1 Step 1
                objColumn = mobjFormatSmallDonations.ObjectColumnFormat(intCount)
                ' Saved types are matched to file columns by position. Columns beyond the saved
                ' list, or every column when no list is saved, get Ignore.
                If Not mobjConfig.ListOfHeaderSmallDonations Is Nothing AndAlso intCount < mobjConfig.ListOfHeaderSmallDonations.Count Then
                    objColumn.TypeOfColumnHeader = mobjConfig.ListOfHeaderSmallDonations(intCount)
                Else
                    objColumn.TypeOfColumnHeader = GPConfig.EHeaderSmallDonations.Ignore
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Put the grid into edit mode when the user selects the cell
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to determine the column index</param>
    Private Sub GridConnectedCharities_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles GridConnectedCharities.CellEnter
        ' Column 1 holds the type drop-down. Starting the edit when the cell is entered lets one
        ' click open it. Other columns are left alone.
        If e.ColumnIndex <> 1 Then Exit Sub
        GridConnectedCharities.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Fill the cell when data is requested
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to Fill the cell value with Value</param>
    Private Sub GridConnectedCharities_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridConnectedCharities.CellValueNeeded
        ' RowIndex -1 is the header row, which has no column entry to read.
        If e.RowIndex > -1 Then
            Dim objColumn As GPFormatConnectedCharities.GPColumnFormat

            objColumn = mobjFormatConnectedCharities.ObjectColumnFormat(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0 'Column
                    ' Column numbers are shown counting from 1, while the format is indexed from
                    ' 0.
                    e.Value = e.RowIndex + 1
                Case 1 'Discovered header
                    ' The enum name shown must match an item added in FillGridCombos.
                    e.Value = objColumn.TypeOfColumnHeader.ToString
                Case 2 'Example
                    e.Value = objColumn.TextExample
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Save the value into the cell
    ''' </summary>
    ''' <param name="sender">Know</param>
    ''' <param name="e">Used to find the Value in the cell</param>
    Private Sub GridConnectedCharities_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridConnectedCharities.CellValuePushed
        ' Only the type column is written back. The cell text is the enum name from the drop-down,
        ' parsed back to the value. Columns 0 and 2 are display only.
        If e.ColumnIndex = 1 Then mobjFormatConnectedCharities.ObjectColumnFormat(e.RowIndex).TypeOfColumnHeader = System.Enum.Parse(GetType(GPConfig.EHeaderConnectedCharities), e.Value.ToString)
    End Sub

    ''' <summary>
    ''' Put the grid into edit mode when the user selects the cell
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to determine the column index</param>
    Private Sub GridGift_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles GridGift.CellEnter
        If e.ColumnIndex <> 1 Then Exit Sub
        GridGift.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Fill the cell when data is requested
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to Fill the cell value with Value</param>
    Private Sub GridGift_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridGift.CellValueNeeded
        If e.RowIndex > -1 Then
            Dim objColumn As GPFormatMainDonation.GPColumnFormat

            objColumn = mobjFormatMainDonation.ObjectColumnFormat(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0 'Column
                    e.Value = e.RowIndex + 1
                Case 1 'Discovered header
                    e.Value = objColumn.TypeOfColumnHeader.ToString
                Case 2 'Example
                    e.Value = objColumn.TextExample
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Save the value into the cell
    ''' </summary>
    ''' <param name="sender">Know</param>
    ''' <param name="e">Used to find the Value in the cell</param>
    Private Sub GridGift_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridGift.CellValuePushed
        ' Only the type column is written back. The enum name chosen in the drop-down is parsed
        ' back to its value.
        If e.ColumnIndex = 1 Then mobjFormatMainDonation.ObjectColumnFormat(e.RowIndex).TypeOfColumnHeader = System.Enum.Parse(GetType(GPConfig.EHeaderDonations), e.Value.ToString)
    End Sub

    ''' <summary>
    ''' Put the grid into edit mode when the user selects the cell
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to determine the column index</param>
    Private Sub GridOtherIncome_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles GridOtherIncome.CellEnter
        If e.ColumnIndex <> 1 Then Exit Sub
        GridOtherIncome.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Fill the cell when data is requested
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to Fill the cell value with Value</param>
    Private Sub GridOtherIncome_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridOtherIncome.CellValueNeeded
        If e.RowIndex > -1 Then
            Dim objColumn As GPFormatOtherIncome.GPColumnFormat

            objColumn = mobjFormatOtherIncome.ObjectColumnFormat(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0 'Column
                    e.Value = e.RowIndex + 1
                Case 1 'Discovered header
                    e.Value = objColumn.TypeOfColumnHeader.ToString
                Case 2 'Example
                    e.Value = objColumn.TextExample
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Save the value into the cell
    ''' </summary>
    ''' <param name="sender">Know</param>
    ''' <param name="e">Used to find the Value in the cell</param>
    Private Sub GridOtherIncome_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridOtherIncome.CellValuePushed
        ' Only the type column is written back. The enum name chosen in the drop-down is parsed
        ' back to its value.
        If e.ColumnIndex = 1 Then mobjFormatOtherIncome.ObjectColumnFormat(e.RowIndex).TypeOfColumnHeader = System.Enum.Parse(GetType(GPConfig.EHeaderOtherIncome), e.Value.ToString)
    End Sub

    ''' <summary>
    ''' Put the grid into edit mode when the user selects the cell
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to determine the column index</param>
    Private Sub GridOverclaimAdjust_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles GridOverclaimAdjust.CellEnter
        If e.ColumnIndex <> 1 Then Exit Sub
        GridOverclaimAdjust.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Fill the cell when data is requested
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to Fill the cell value with Value</param>
    Private Sub GridOverclaimAdjust_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridOverclaimAdjust.CellValueNeeded
        If e.RowIndex > -1 Then
            Dim objColumn As GPFormatOverclaim.GPColumnFormat

            objColumn = mobjFormatOverclaim.ObjectColumnFormat(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0 'Column
                    e.Value = e.RowIndex + 1
                Case 1 'Discovered header
                    e.Value = objColumn.TypeOfColumnHeader.ToString
                Case 2 'Example
                    e.Value = objColumn.TextExample
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Save the value into the cell
    ''' </summary>
    ''' <param name="sender">Know</param>
    ''' <param name="e">Used to find the Value in the cell</param>
    Private Sub GridOverclaimAdjust_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridOverclaimAdjust.CellValuePushed
        ' Only the type column is written back. The enum name chosen in the drop-down is parsed
        ' back to its value.
        If e.ColumnIndex = 1 Then mobjFormatOverclaim.ObjectColumnFormat(e.RowIndex).TypeOfColumnHeader = System.Enum.Parse(GetType(GPConfig.EHeaderOverclaim), e.Value.ToString)
    End Sub

    ''' <summary>
    ''' Put the grid into edit mode when the user selects the cell
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to determine the column index</param>
    Private Sub GridSmallDonations_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles GridSmallDonations.CellEnter
        If e.ColumnIndex <> 1 Then Exit Sub
        GridSmallDonations.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Fill the cell when data is requested
    ''' </summary>
    ''' <param name="sender">Known</param>
    ''' <param name="e">Used to Fill the cell value with Value</param>
    Private Sub GridSmallDonations_CellValueNeeded(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridSmallDonations.CellValueNeeded
        If e.RowIndex > -1 Then
            Dim objColumn As GPFormatSmallDonations.GPColumnFormat

            objColumn = mobjFormatSmallDonations.ObjectColumnFormat(e.RowIndex)
            Select Case e.ColumnIndex
                Case 0 'Column
                    e.Value = e.RowIndex + 1
                Case 1 'Discovered header
                    e.Value = objColumn.TypeOfColumnHeader.ToString
                Case 2 'Example
                    e.Value = objColumn.TextExample
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Save the value into the cell
    ''' </summary>
    ''' <param name="sender">Know</param>
    ''' <param name="e">Used to find the Value in the cell</param>
    Private Sub GridSmallDonations_CellValuePushed(sender As Object, e As DataGridViewCellValueEventArgs) Handles GridSmallDonations.CellValuePushed
        ' Only the type column is written back. The enum name chosen in the drop-down is parsed
        ' back to its value.
        If e.ColumnIndex = 1 Then mobjFormatSmallDonations.ObjectColumnFormat(e.RowIndex).TypeOfColumnHeader = System.Enum.Parse(GetType(GPConfig.EHeaderSmallDonations), e.Value.ToString)
    End Sub

    ''' <summary>
    ''' Load the Connected Charities file
    ''' </summary>
    Private Sub LoadFileConnectedCharities(ByVal strFilename As String)

        ' A missing file is skipped without a message. The grid then keeps the saved column types.
        If File.Exists(strFilename) = True Then

            ' The reader stays open in the field so later calls can read further lines from the
            ' same file. A file loaded before is closed first.
            If msrReaderConnectedCharities IsNot Nothing Then msrReaderConnectedCharities.Close()
            msrReaderConnectedCharities = New StreamReader(strFilename)
            ReadLineConnectedCharities()
            ButtonNextConnectedCharities.Text = mstrReadNextText

        End If

    End Sub

End Class
