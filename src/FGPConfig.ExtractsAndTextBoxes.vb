' Previews sample rows from several delimited input files in grids and copies the form's text
' boxes into the configuration object as the user edits them. For each extract, a file-name box
' enables its Next button and records the path. A LoadFile routine opens a StreamReader and shows
' the first row, and each later ReadLine call reads one more row, splits it, and hands the fields
' to that extract's format object, whose Count sizes the grid. The readers stay open between
' calls, so each press moves one row further through the same file. Most handlers write to
' mobjConfig without a check, so ObjectConfig must be set before they fire.
#Region " Imports "

Imports System.Convert
Imports System.Windows.Forms
Imports TorvaRa.MEnums
Imports TorvaRa.MError
Imports TorvaRa.MUtils
Imports System.IO

Imports System.Math
Imports System.Decimal

#End Region
Partial Public Class FGPConfig
    Inherits System.Windows.Forms.Form

#Region " Controls "

#End Region

#Region " Constants "

    ''' <summary>
    ''' Put on each extract's Next button once its file is open, because later presses read further
    ''' rows rather than starting over.
    ''' </summary>
    Private Const mstrReadNextText As String = "Read next row"

#End Region
#Region " Class variables "

#End Region

#Region " Member variables "

    ' Constructor objects

    ' Format objects

    ' Stream objects to read in data

#End Region

#Region " Properties "

    ''' <summary>
    ''' The configuration object that every handler below writes into. Handlers use whatever object
    ''' is held here when they fire; of the handlers here, only NumUpDnMaxPoll checks for Nothing.
    ''' </summary>
    Friend Property ObjectConfig() As GPConfig
        Get
            Return mobjConfig
        End Get
        Set(ByVal Value As GPConfig)
            mobjConfig = Value
        End Set
    End Property

#End Region
#Region " Routines "

    ''' <summary>
    ''' If the path does not exist, nothing happens and any reader and grid contents already present
    ''' stay. Otherwise the file is reopened from its start, the first row fills the grid, and the
    ''' button is relabelled.
    ''' </summary>
    Private Sub LoadFileDonation(ByVal strFilename As String)
        If File.Exists(strFilename) Then
            ' A file loaded before is closed first.
            If msrReaderDonation IsNot Nothing Then msrReaderDonation.Close()
            ' The reader stays open in the field so that later ReadLineDonation calls continue
            ' from the row after the one just shown.
            msrReaderDonation = New StreamReader(strFilename)
            ReadLineDonation()
            ButtonNextDonation.Text = mstrReadNextText
        End If
    End Sub

    ''' <summary>
    ''' Works like LoadFileDonation, but for the other-income file, grid and button.
    ''' </summary>
    Private Sub LoadFileOtherIncome(ByVal strFilename As String)
        If File.Exists(strFilename) Then
            If msrReaderOtherIncome IsNot Nothing Then msrReaderOtherIncome.Close()
            msrReaderOtherIncome = New StreamReader(strFilename)
            ReadLineOtherIncome()
            ButtonNextOtherIncome.Text = mstrReadNextText
        End If
    End Sub

    ''' <summary>
    ''' Works like LoadFileDonation, but for the overclaim-adjustment file, grid and button.
    ''' </summary>
    Private Sub LoadFileOverclaim(ByVal strFilename As String)
        If File.Exists(strFilename) Then
            If msrReaderOverclaim IsNot Nothing Then msrReaderOverclaim.Close()
            msrReaderOverclaim = New StreamReader(strFilename)
            ReadLineOverclaim()
            ButtonNextOverclaimAdjust.Text = mstrReadNextText
        End If
    End Sub

    ''' <summary>
    ''' Works like LoadFileDonation, but for the small-donations file, grid and button.
    ''' </summary>
    Private Sub LoadFileSmallDonations(ByVal strFilename As String)
        If File.Exists(strFilename) Then
            If msrReaderSmallDonations IsNot Nothing Then msrReaderSmallDonations.Close()
            msrReaderSmallDonations = New StreamReader(strFilename)
            ReadLineSmallDonations()
            ButtonNextSmallDonations.Text = mstrReadNextText
        End If
    End Sub

    ''' <summary>
    ''' Changes made before ObjectConfig is set are dropped. Convert.ToInt32 rounds a fractional
    ''' Decimal to the nearest integer, with halves going to the even value, so 2.5 gives 2.
    ''' </summary>
    Private Sub NumUpDnMaxPoll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumUpDnMaxPoll.ValueChanged
        If mobjConfig IsNot Nothing Then
            mobjConfig.GatewayCountMaxPoll = Convert.ToInt32(NumUpDnMaxPoll.Value)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the grid's example fields with one row. SetSize is called with the field count
    ''' first, so each later AddExampleText index is below the size just set. If SplitCSVLine
    ''' returns three strings, the size is 3 and the fields are added at positions 0, 1 and 2.
    ''' </summary>
    Private Sub ParseLineConnectedCharities(ByVal strLine As String)
        Dim strSubstrings() As String
        Dim intIndex As Integer

        ' Parse this row
        strSubstrings = SplitCSVLine(strLine)
        mobjFormatConnectedCharities.SetSize(strSubstrings.Length)
        ' Add example text to the grid for each element of the array
        For intIndex = 0 To strSubstrings.Length - 1
            mobjFormatConnectedCharities.AddExampleText(intIndex, strSubstrings(intIndex))
        Next
    End Sub

    ''' <summary>
    ''' Same steps as ParseLineConnectedCharities, applied to the main donation format.
    ''' </summary>
    Private Sub ParseLineDonation(ByVal strLine As String)
        Dim strSubstrings() As String
        Dim intIndex As Integer

        ' Parse this row
        strSubstrings = SplitCSVLine(strLine)
        mobjFormatMainDonation.SetSize(strSubstrings.Length)
        ' Add example text to the grid for each element of the array
        For intIndex = 0 To strSubstrings.Length - 1
            mobjFormatMainDonation.AddExampleText(intIndex, strSubstrings(intIndex))
        Next
    End Sub

    ''' <summary>
    ''' Same steps as ParseLineConnectedCharities, applied to the other-income format.
    ''' </summary>
    Private Sub ParseLineOtherIncome(ByVal strLine As String)
        Dim strSubstrings() As String
        Dim intIndex As Integer

        ' Parse this row
        strSubstrings = SplitCSVLine(strLine)
        mobjFormatOtherIncome.SetSize(strSubstrings.Length)
        ' Add example text to the grid for each element of the array
        For intIndex = 0 To strSubstrings.Length - 1
            mobjFormatOtherIncome.AddExampleText(intIndex, strSubstrings(intIndex))
        Next
    End Sub

    ''' <summary>
    ''' Same steps as ParseLineConnectedCharities, applied to the overclaim format.
    ''' </summary>
    Private Sub ParseLineOverclaim(ByVal strLine As String)
        Dim strSubstrings() As String
        Dim intIndex As Integer

        ' Parse this row
        strSubstrings = SplitCSVLine(strLine)
        mobjFormatOverclaim.SetSize(strSubstrings.Length)
        ' Add example text to the grid for each element of the array
        For intIndex = 0 To strSubstrings.Length - 1
            mobjFormatOverclaim.AddExampleText(intIndex, strSubstrings(intIndex))
        Next
    End Sub

    ''' <summary>
    ''' Same steps as ParseLineConnectedCharities, applied to the small-donations format.
    ''' </summary>
    Private Sub ParseLineSmallDonations(ByVal strLine As String)
        Dim strSubstrings() As String
        Dim intIndex As Integer

        ' Parse this row
        strSubstrings = SplitCSVLine(strLine)
        mobjFormatSmallDonations.SetSize(strSubstrings.Length)
        ' Add example text to the grid for each element of the array
        For intIndex = 0 To strSubstrings.Length - 1
            mobjFormatSmallDonations.AddExampleText(intIndex, strSubstrings(intIndex))
        Next
    End Sub

    ''' <summary>
    ''' Acts only while mblnUpdateField is True. It handles the unchecked state too, so a change of
    ''' selection always leaves a type set. If the two buttons are paired, checking Trustee fires
    ''' this handler (unchecked gives Trustee) and RadioBTrustee's handler (checked gives Trustee),
    ''' so both set the same value and FillFieldsManagerType runs twice.
    ''' </summary>
    Private Sub RadioBAuthOfficial_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBAuthOfficial.CheckedChanged
        If mblnUpdateField Then
            If RadioBAuthOfficial.Checked Then
                mobjConfig.TypeOfManager = EManagerType.AuthorisedOfficial
            Else
                mobjConfig.TypeOfManager = EManagerType.Trustee
            End If
            FillFieldsManagerType()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of RadioBAuthOfficial_CheckedChanged, so whichever button raises the event, the
    ''' stored type matches the checked button.
    ''' </summary>
    Private Sub RadioBTrustee_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioBTrustee.CheckedChanged
        If mblnUpdateField Then
            If RadioBTrustee.Checked Then
                mobjConfig.TypeOfManager = EManagerType.Trustee
            Else
                mobjConfig.TypeOfManager = EManagerType.AuthorisedOfficial
            End If
            FillFieldsManagerType()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing until a reader has been opened. At end of file ReadLine returns Nothing and the
    ''' grid keeps its last row. A line that is blank after trimming is consumed without changing
    ''' the grid, so that press shows nothing new.
    ''' </summary>
    Private Sub ReadLineConnectedCharities()
        Dim strLine As String

        ' Check if someone has already performed the first read
        If msrReaderConnectedCharities IsNot Nothing Then
            ' Read the next line in the file
            strLine = msrReaderConnectedCharities.ReadLine
            If strLine IsNot Nothing Then
                strLine = strLine.Trim()
                ' Check if there is anything in the buffer to parse
                If strLine.Length > 0 Then
                    ParseLineConnectedCharities(strLine)
                    ' The row count comes from the format object just filled by the parse, and
                    ' Refresh repaints so the new example text appears.
                    GridConnectedCharities.RowCount = mobjFormatConnectedCharities.Count
                    GridConnectedCharities.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like ReadLineConnectedCharities, for the donation reader and GridGift.
    ''' </summary>
    Private Sub ReadLineDonation()
        Dim strLine As String

        ' Check if someone has already performed the first read
        If msrReaderDonation IsNot Nothing Then
            ' Read the next line in the file
            strLine = msrReaderDonation.ReadLine
            If strLine IsNot Nothing Then
                strLine = strLine.Trim()
                ' Check if there is anything in the buffer to parse
                If strLine.Length > 0 Then
                    ParseLineDonation(strLine)
                    GridGift.RowCount = mobjFormatMainDonation.Count
                    GridGift.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like ReadLineConnectedCharities, for the other-income reader and grid.
    ''' </summary>
    Private Sub ReadLineOtherIncome()
        Dim strLine As String

        ' Check if someone has already performed the first read
        If msrReaderOtherIncome IsNot Nothing Then
            ' Read the next line in the file
            strLine = msrReaderOtherIncome.ReadLine
            If strLine IsNot Nothing Then
                strLine = strLine.Trim()
                ' Check if there is anything in the buffer to parse
                If strLine.Length > 0 Then
                    ParseLineOtherIncome(strLine)
                    GridOtherIncome.RowCount = mobjFormatOtherIncome.Count
                    GridOtherIncome.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like ReadLineConnectedCharities, for the overclaim reader and grid.
    ''' </summary>
    Private Sub ReadLineOverclaim()
        Dim strLine As String

        ' Check if someone has already performed the first read
        If msrReaderOverclaim IsNot Nothing Then
            ' Read the next line in the file
            strLine = msrReaderOverclaim.ReadLine
            If strLine IsNot Nothing Then
                strLine = strLine.Trim()
                ' Check if there is anything in the buffer to parse
                If strLine.Length > 0 Then
                    ParseLineOverclaim(strLine)
                    GridOverclaimAdjust.RowCount = mobjFormatOverclaim.Count
                    GridOverclaimAdjust.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like ReadLineConnectedCharities, for the small-donations reader and grid.
    ''' </summary>
    Private Sub ReadLineSmallDonations()
        Dim strLine As String

        ' Check if someone has already performed the first read
        If msrReaderSmallDonations IsNot Nothing Then
            ' Read the next line in the file
            strLine = msrReaderSmallDonations.ReadLine
            If strLine IsNot Nothing Then
                strLine = strLine.Trim()
                ' Check if there is anything in the buffer to parse
                If strLine.Length > 0 Then
                    ParseLineSmallDonations(strLine)
                    GridSmallDonations.RowCount = mobjFormatSmallDonations.Count
                    GridSmallDonations.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Text that passes IsNumeric is converted with CDbl under the current culture, rounded to two
    ''' places, then stored as Decimal; "10.126" is stored as 10.13.
    ''' </summary>
    Private Sub TextAmountGASDSLimit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextAmountGASDSLimit.TextChanged
        ' Check the value is OK
        If IsNumeric(TextAmountGASDSLimit.Text) Then
            TextAmountGASDSLimit.ForeColor = System.Drawing.Color.Black
            mobjConfig.AmountGASDSLimit = CDec(Math.Round(CDbl(TextAmountGASDSLimit.Text), 2))
        Else
            ' Not in a valid format, show error
            TextAmountGASDSLimit.ForeColor = System.Drawing.Color.Red
            ' Invalid text still overwrites the stored limit, replacing any earlier valid amount
            ' with the largest Decimal value.
            mobjConfig.AmountGASDSLimit = Decimal.MaxValue
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as TextAmountGASDSLimit_TextChanged, but the amount is kept as a Double.
    ''' </summary>
    Private Sub TextAmountMaximumDonation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextAmountMaximumDonation.TextChanged
        ' Check the value is OK
        If IsNumeric(TextAmountMaximumDonation.Text) Then
            TextAmountMaximumDonation.ForeColor = System.Drawing.Color.Black
            mobjConfig.AmountMaximumDonation = Math.Round(CDbl(TextAmountMaximumDonation.Text), 2)
        Else
            ' Not in a valid format, show error
            TextAmountMaximumDonation.ForeColor = System.Drawing.Color.Red
            ' As with the limit above, invalid text replaces the stored maximum, here with the
            ' largest Double.
            mobjConfig.AmountMaximumDonation = Double.MaxValue
        End If
    End Sub

    ''' <summary>
    ''' Unlike the amount boxes, invalid text only turns red, and the last accepted surname stays in
    ''' the configuration. The 35 is passed to IsValidSurname with the text.
    ''' </summary>
    Private Sub TextAuthOffSurname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextAuthOffSurname.TextChanged
        ' Check the value is OK
        If IsValidSurname(TextAuthOffSurname.Text, 35) Then
            TextAuthOffSurname.ForeColor = System.Drawing.Color.Black
            mobjConfig.AuthOffSurname = TextAuthOffSurname.Text
        Else
            ' Not in a valid format, show error
            TextAuthOffSurname.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Same approach as the surname box, with 4 passed to IsValidName for the title.
    ''' </summary>
    Private Sub TextAuthOffTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextAuthOffTitle.TextChanged
        ' Check the value is OK
        If IsValidName(TextAuthOffTitle.Text, 4) Then
            TextAuthOffTitle.ForeColor = System.Drawing.Color.Black
            mobjConfig.AuthOffTitle = TextAuthOffTitle.Text
        Else
            ' Not in a valid format, show error
            TextAuthOffTitle.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Folder and gateway text is stored on every keystroke with no validation, so partial paths
    ''' are held until typing ends.
    ''' </summary>
    Private Sub TextBoxFolderDebug_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFolderDebug.TextChanged
        mobjConfig.FolderDebug = TextBoxFolderDebug.Text
    End Sub

    Private Sub TextBoxFolderOutput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxFolderOutput.TextChanged
        mobjConfig.GatewayFolderOutput = TextBoxFolderOutput.Text
    End Sub

    ''' <summary>
    ''' FileExists is given the text box itself. When it fails, the Next button is disabled and the
    ''' stored filename is cleared to Nothing rather than keeping the old path. No reader is opened
    ''' here; that happens when a LoadFile routine runs.
    ''' </summary>
    Private Sub TextFileConnectedCharities_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFileConnectedCharities.TextChanged
        If FileExists(TextFileConnectedCharities) Then
            ButtonNextConnectedCharities.Enabled = True
            mobjConfig.FilenameConnectedCharities = TextFileConnectedCharities.Text
        Else
            ButtonNextConnectedCharities.Enabled = False
            mobjConfig.FilenameConnectedCharities = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same rule as TextFileConnectedCharities_TextChanged, for the donations file.
    ''' </summary>
    Private Sub TextFileMainDonation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFileMainDonation.TextChanged
        If FileExists(TextFileMainDonation) Then
            ButtonNextDonation.Enabled = True
            mobjConfig.FilenameDonations = TextFileMainDonation.Text
        Else
            ButtonNextDonation.Enabled = False
            mobjConfig.FilenameDonations = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same rule as TextFileConnectedCharities_TextChanged, for the other-income file.
    ''' </summary>
    Private Sub TextFileOtherIncome_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFileOtherIncome.TextChanged
        If FileExists(TextFileOtherIncome) Then
            ButtonNextOtherIncome.Enabled = True
            mobjConfig.FilenameOtherIncome = TextFileOtherIncome.Text
        Else
            ButtonNextOtherIncome.Enabled = False
            mobjConfig.FilenameOtherIncome = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same rule as TextFileConnectedCharities_TextChanged, for the overclaim-adjustment file.
    ''' </summary>
    Private Sub TextFileOverclaimAdjust_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFileOverclaimAdjust.TextChanged
        If FileExists(TextFileOverclaimAdjust) Then
            ButtonNextOverclaimAdjust.Enabled = True
            mobjConfig.FilenameOverclaimAdjustment = TextFileOverclaimAdjust.Text
        Else
            ButtonNextOverclaimAdjust.Enabled = False
            mobjConfig.FilenameOverclaimAdjustment = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same rule as TextFileConnectedCharities_TextChanged, for the small-donations file.
    ''' </summary>
    Private Sub TextFileSmallDonations_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextFileSmallDonations.TextChanged
        If FileExists(TextFileSmallDonations) Then
            ButtonNextSmallDonations.Enabled = True
            mobjConfig.FilenameSmallDonations = TextFileSmallDonations.Text
        Else
            ButtonNextSmallDonations.Enabled = False
            mobjConfig.FilenameSmallDonations = Nothing
        End If
    End Sub

    ''' <summary>
    ''' One box serves two fields. The manager type at the moment of typing decides whether the text
    ''' goes to AuthOffForename with 35 passed to IsValidName, or to TrusteeName with 160. Changing
    ''' the type does not re-run this check by itself.
    ''' </summary>
    Private Sub TextForenameOrTrustee_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextForenameOrTrustee.TextChanged
        ' Check the value is OK
        If mobjConfig.TypeOfManager = EManagerType.AuthorisedOfficial Then
            If IsValidName(TextForenameOrTrustee.Text, 35) Then
                TextForenameOrTrustee.ForeColor = System.Drawing.Color.Black
                mobjConfig.AuthOffForename = TextForenameOrTrustee.Text
            Else
                ' Not in a valid format, show error
                TextForenameOrTrustee.ForeColor = System.Drawing.Color.Red
            End If
        Else
            If IsValidName(TextForenameOrTrustee.Text, 160) Then
                TextForenameOrTrustee.ForeColor = System.Drawing.Color.Black
                mobjConfig.TrusteeName = TextForenameOrTrustee.Text
            Else
                ' Not in a valid format, show error
                TextForenameOrTrustee.ForeColor = System.Drawing.Color.Red
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stored as typed on each change, with no check.
    ''' </summary>
    Private Sub TextGatewayPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextGatewayPassword.TextChanged
        mobjConfig.GatewayPassword = TextGatewayPassword.Text
    End Sub

    ''' <summary>
    ''' Stored as typed on each change, with no check.
    ''' </summary>
    Private Sub TextGatewayUserID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextGatewayUserID.TextChanged
        mobjConfig.GatewayUserID = TextGatewayUserID.Text
    End Sub

    ''' <summary>
    ''' Text is accepted only when StartsAlphaNumeric passes with 160. Rejected text leaves the
    ''' previous charity name in place.
    ''' </summary>
    Private Sub TextNameCharity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextNameCharity.TextChanged
        If StartsAlphaNumeric(TextNameCharity.Text, 160) Then
            mobjConfig.CharityName = TextNameCharity.Text
            TextNameCharity.ForeColor = System.Drawing.Color.Black
        Else
            TextNameCharity.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Only text that passes IsValidPostcode replaces the stored postcode. Anything else is shown
    ''' red and ignored.
    ''' </summary>
    Private Sub TextPostcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextPostcode.TextChanged
        If IsValidPostcode(TextPostcode.Text) Then
            TextPostcode.ForeColor = System.Drawing.Color.Black
            mobjConfig.AddressPostcode = TextPostcode.Text
        Else
            TextPostcode.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Proxy address, domain, user and password are copied verbatim on each change without
    ''' validation.
    ''' </summary>
    Private Sub TextProxyAddress_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextProxyAddress.TextChanged
        mobjConfig.ProxyURL = TextProxyAddress.Text
    End Sub

    Private Sub TextProxyDomain_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextProxyDomain.TextChanged
        mobjConfig.ProxyDomain = TextProxyDomain.Text
    End Sub

    Private Sub TextProxyPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextProxyPassword.TextChanged
        mobjConfig.ProxyPassword = TextProxyPassword.Text
    End Sub

    Private Sub TextProxyUser_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextProxyUser.TextChanged
        mobjConfig.ProxyUsername = TextProxyUser.Text
    End Sub

    ''' <summary>
    ''' Only a reference that passes IsValidCharityRef replaces the stored number. Other text leaves
    ''' the old value.
    ''' </summary>
    Private Sub TextRefCharity_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextRefCharity.TextChanged
        If IsValidCharityRef(TextRefCharity.Text) Then
            TextRefCharity.ForeColor = System.Drawing.Color.Black
            mobjConfig.CharityNumber = TextRefCharity.Text
        Else
            TextRefCharity.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the charity name, with 20 passed to StartsAlphaNumeric.
    ''' </summary>
    Private Sub TextRegulatorNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextRegulatorNumber.TextChanged
        If StartsAlphaNumeric(TextRegulatorNumber.Text, 20) Then
            mobjConfig.RegulatorNumberText = TextRegulatorNumber.Text
            TextRegulatorNumber.ForeColor = System.Drawing.Color.Black
        Else
            TextRegulatorNumber.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the charity name, with 160 passed to StartsAlphaNumeric.
    ''' </summary>
    Private Sub TextRegulatorOther_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextRegulatorOther.TextChanged
        If StartsAlphaNumeric(TextRegulatorOther.Text, 160) Then
            mobjConfig.RegulatorOtherName = TextRegulatorOther.Text
            TextRegulatorOther.ForeColor = System.Drawing.Color.Black
        Else
            TextRegulatorOther.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

    ''' <summary>
    ''' Only the length is checked, so any text up to 30 characters, including an empty box, is
    ''' stored. A 31-character entry turns red and the previous number is kept.
    ''' </summary>
    Private Sub TextTelephone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextTelephone.TextChanged
        If TextTelephone.Text.Length <= 30 Then
            TextTelephone.ForeColor = System.Drawing.Color.Black
            mobjConfig.PhoneText = TextTelephone.Text
        Else
            TextTelephone.ForeColor = System.Drawing.Color.Red
        End If
    End Sub

#End Region

End Class
