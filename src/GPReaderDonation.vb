' Reads a donation CSV file line by line, checks each field against the configured column layout,
' and adds each accepted line as a gift to the first reclaim period of the supplied reclaim.
' CreateReclaimFrom drives the run: it loads the BFPO postcode map, optionally captures a header
' row, and passes each non-empty line to ParseValues. ParseValues calls AddValue once per column
' and then checks the mandatory donor fields. Rejected lines go to WriteFailedLine, which creates
' a "_Failed.csv" file on the first failure and appends the reason as an extra column. The failure
' writer, header row, failure count and BFPO map are held in fields shared by all these calls, and
' the Progress and ErrorMessage events report back to the caller.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

Class GPReaderDonation

    Private mobjConfig As GPConfig
    Private mobjReclaim As CReclaim
    ''' <summary>
    ''' Every accepted gift is added to this period, the first entry of the reclaim's period list.
    ''' </summary>
    Private mobjReclaimPeriod As CReclaimPeriod
    ''' <summary>
    ''' Column layout: the value at position i of a split line is read as the field
    ''' maenmColumnHeader(i), so the array length is the number of columns a line may have.
    ''' </summary>
    Private maenmColumnHeader() As GPConfig.EHeaderDonations
    ''' <summary>
    ''' Filled in by SetSchemaVersion. It decides whether ParseValues requires a postcode for UK
    ''' addresses.
    ''' </summary>
    Private menmSchemaVersion As MEnums.ESchemaVersion = MEnums.ESchemaVersion.Unspecified
    ''' <summary>
    ''' Created only when the first line fails, so no failure file is written when every line is
    ''' accepted.
    ''' </summary>
    Private mswFailed As StreamWriter
    Private mstrFailedFilename As String
    ''' <summary>
    ''' Fixed when the reader is constructed, five years before that moment; gift dates earlier than
    ''' this are rejected.
    ''' </summary>
    Private mdtmEarliestDate As Date
    Private mdtmReclaimDate As Date
    Private mdblMaximumAmount As Double
    ''' <summary>
    ''' Counts every rejected line, including lines over the 500,000 limit, and is reported through
    ''' Progress and intFailedLineCount.
    ''' </summary>
    Private mintFailedLineCount As Integer = 0
    ''' <summary>
    ''' Keyed by BFPO number. If the map reader leaves it Nothing, IsValidBFPOMap never matches and
    ''' only ordinary postcodes pass.
    ''' </summary>
    Private mslstBFPOMap As SortedList(Of Integer, GPReaderBFPOMap.CBFPOMap)
    ''' <summary>
    ''' Holds the first non-empty line when the config says the file has a header; WriteFailedLine
    ''' copies it to the top of the failure file.
    ''' </summary>
    Private mstrHeaderRow As String = Nothing
    Private mobjDataPersister As CDataPersister

    ''' <summary>
    ''' Raised after every 100 non-empty lines and once more when the file ends.
    ''' </summary>
    Friend Event Progress(intCount As Integer, intRejected As Integer)
    Friend Event ErrorMessage(strMessage As String)

    Public Sub New(objConfig As GPConfig, objReclaim As CReclaim, objDataPersister As CDataPersister)
        mobjConfig = objConfig
        mobjReclaim = objReclaim
        ' Index 0 is read directly, so the reclaim must already hold at least one period.
        mobjReclaimPeriod = objReclaim.ListOfReclaimPeriod(0)
        mobjDataPersister = objDataPersister

        maenmColumnHeader = mobjConfig.ListOfHeaderDonations.ToArray
        ' For example, a reader built on a given day rejects gifts dated before that same day five
        ' years earlier.
        mdtmEarliestDate = DateTime.Now.AddYears(-5)
        mdtmReclaimDate = mobjConfig.DateReclaim
        mdblMaximumAmount = mobjConfig.AmountMaximumDonation
        SetSchemaVersion()
    End Sub

    ''' <summary>
    ''' Unspecified takes the version that GPStartup derives from the system date, and the two known
    ''' versions are used as configured. Any other value leaves the field Unspecified, and
    ''' ParseValues then throws an ApplicationException for the first line that has donor data.
    ''' </summary>
    Private Sub SetSchemaVersion()
        Select Case mobjConfig.TypeOfSchemaVersion
            Case MEnums.ESchemaVersion.Unspecified
                menmSchemaVersion = GPStartup.TypeOfSchemaVersionFromSystemDate
            Case MEnums.ESchemaVersion.Version1_20130406, MEnums.ESchemaVersion.Version2_20150406
                menmSchemaVersion = mobjConfig.TypeOfSchemaVersion
        End Select
    End Sub

    Private Sub ReadBFPOMap()
        Dim objReader As New GPReaderBFPOMap

        ' The handler is attached before reading so that errors raised during the read are
        ' forwarded to this reader's ErrorMessage event.
        AddHandler objReader.ErrorMessage, AddressOf HandleBFPOError
        objReader.ReadBFPOPostcodeMap()

        mslstBFPOMap = objReader.SortedListOfBFPOMap

        If mslstBFPOMap IsNot Nothing Then
            ' The success message also goes out through ErrorMessage, because this class has no
            ' separate event for information.
            RaiseEvent ErrorMessage(String.Format("British Forces postcode map loaded ({0} entries)", mslstBFPOMap.Count))
        End If
    End Sub

    ''' <summary>
    ''' Adds the offending map line to the message so that the caller can locate the bad entry.
    ''' </summary>
    Private Sub HandleBFPOError(strMessage As String, strLine As String)
        RaiseEvent ErrorMessage(String.Format("Error in loading BFPO_Map.csv file: {0} (in line [{1}])", strMessage, strLine))
    End Sub
    ''' <summary>
    ''' Runs one whole import. The map is loaded first because AddValue may fall back to BFPO
    ''' lookups while lines are parsed.
    ''' </summary>
    Friend Sub CreateReclaimFrom(strFileName As String)
        Dim objStreamIn As StreamReader
        Dim strIn As String
        Dim intLineCount As Integer = 0

        ReadBFPOMap()

        ' An input "gifts.csv" gives "<GatewayFolderOutput>\gifts_Failed.csv"; only the base name
        ' of the input is kept.
        mstrFailedFilename = mobjConfig.GatewayFolderOutput & "\" & Path.GetFileNameWithoutExtension(strFileName) & "_Failed.csv"
        objStreamIn = New StreamReader(strFileName)

        'handle optional header row
        If mobjConfig.IsFirstRowHeaderDonation Then
            'skip first row which should be the header
            Do
                ' Blank lines before the header are skipped, and the first non-empty line becomes
                ' the header. If the file holds only blank lines, strIn ends as Nothing and the
                ' main loop reads nothing more.
                strIn = objStreamIn.ReadLine
                If strIn IsNot Nothing AndAlso strIn.Length > 0 Then
                    mstrHeaderRow = strIn
                    Exit Do
                End If
            Loop While strIn IsNot Nothing
        End If

        ' Blank lines are skipped without being counted or rejected.
        Do
            strIn = objStreamIn.ReadLine
            If strIn IsNot Nothing AndAlso strIn.Length > 0 Then
                If intLineCount >= 500000 Then
                    WriteFailedLine(strIn, "number of donations exceeds 500,000")
                Else
                    ParseValues(strIn)
                End If
                intLineCount += 1

                ' With 250 lines, events fire at 100 and 200, and the final event after the loop
                ' reports 250.
                If (intLineCount Mod 100) = 0 Then
                    RaiseEvent Progress(intLineCount, mintFailedLineCount)
                End If
            End If
        Loop While strIn IsNot Nothing

        RaiseEvent Progress(intLineCount, mintFailedLineCount)

        ' Nothing is closed when no line failed, because in that case the writer was never
        ' created.
        If mswFailed IsNot Nothing Then
            mswFailed.Flush()
            mswFailed.Close()
            mswFailed.Dispose()
        End If

        objStreamIn.Dispose()
    End Sub

    ''' <summary>
    ''' Builds one gift from one line and either adds it to the reclaim period or writes the line to
    ''' the failure file with every reason found.
    ''' </summary>
    Private Sub ParseValues(strLine As String)
        Dim intColIndex As Integer = 0
        Dim arrValues() As String
        Dim strError As String = Nothing
        Dim lstErrors As List(Of String) = Nothing
        ' A new gift for each line; it is discarded unless the line has no errors.
        Dim objGift As New CGift(mobjDataPersister)
        ' Marked per field through the enum value of the failing column, so that a field whose
        ' value was rejected is not reported a second time as missing.
        Dim blnErrors(11) As Boolean
        Dim intMaxColumn As Integer = maenmColumnHeader.Length - 1

        arrValues = MUtils.SplitCSVLine(strLine)

        ' With five configured columns and a six-value line, values 0 to 4 are checked and index 5
        ' adds one error and stops; any later values are not examined.
        For intColIndex = 0 To arrValues.Length - 1
            If intColIndex > intMaxColumn Then
                'column(s) after last column-header value so reject row as malformed
                If lstErrors Is Nothing Then
                    lstErrors = New List(Of String)
                End If
                lstErrors.Add("more columns than are defined in config file")
                Exit For
            End If
            If Not AddValue(arrValues(intColIndex), intColIndex, objGift, strError) Then
                If lstErrors Is Nothing Then
                    lstErrors = New List(Of String)
                End If
                blnErrors(maenmColumnHeader(intColIndex)) = True
                lstErrors.Add(strError)
            End If
        Next

        'mandatory fields
        If objGift.ObjectDonor IsNot Nothing Then
            With objGift.ObjectDonor.Data
                If Not blnErrors(GPConfig.EHeaderDonations.Forename) Then
                    If .NameForename Is Nothing OrElse .NameForename.Length = 0 Then
                        If lstErrors Is Nothing Then
                            lstErrors = New List(Of String)
                        End If
                        lstErrors.Add("forename is required")
                    End If
                End If
                If Not blnErrors(GPConfig.EHeaderDonations.Surname) Then
                    If .NameSurname Is Nothing OrElse .NameSurname.Length = 0 Then
                        If lstErrors Is Nothing Then
                            lstErrors = New List(Of String)
                        End If
                        lstErrors.Add("surname is required")
                    End If
                End If
                ' Either the house name/number or the road is enough; only when both are empty is
                ' the error added.
                If .AddressHouseName Is Nothing OrElse .AddressHouseName.Length <= 0 Then
                    If .AddressRoad Is Nothing OrElse .AddressRoad.Length <= 0 Then
                        If lstErrors Is Nothing Then
                            lstErrors = New List(Of String)
                        End If
                        lstErrors.Add("house name and/or address are required")
                    End If
                End If
                Select Case menmSchemaVersion
                    Case MEnums.ESchemaVersion.Version1_20130406
                        'postcode is optional
                    Case MEnums.ESchemaVersion.Version2_20150406
                        ' IsOverseas stays False unless the overseas column said Y, YES or 1, so a
                        ' line with no overseas column counts as a UK address.
                        If Not .IsOverseas Then
                            'postcode is required
                            If .AddressPostcode Is Nothing Then
                                If lstErrors Is Nothing Then
                                    lstErrors = New List(Of String)
                                End If
                                lstErrors.Add("postcode is required for UK address")
                            End If
                        End If
                    Case Else
                        Throw New ApplicationException(String.Format("Unknown schema version [{0}]", menmSchemaVersion))
                End Select
            End With
        Else
            'no data
            If Trim(strLine).Length > 0 Then
                WriteFailedLine(strLine, "no donor details")
                Exit Sub
            End If
        End If

        If lstErrors Is Nothing Then
            mobjReclaimPeriod.AddGift(objGift)
        Else
            ' Column errors come first, in column order, and then the mandatory-field errors, for
            ' example "invalid postcode and forename is required".
            WriteFailedLine(strLine, Join(lstErrors.ToArray, " and "))
        End If
    End Sub

    ''' <summary>
    ''' The count is raised before the write, so it includes lines that are rejected before parsing.
    ''' </summary>
    Private Sub WriteFailedLine(strLine As String, strFailReason As String)
        mintFailedLineCount += 1

        If mswFailed Is Nothing Then
            ' Opening on the first failure means the header is copied once, as the first line of
            ' the file.
            mswFailed = New StreamWriter(mstrFailedFilename)
            If mstrHeaderRow IsNot Nothing Then
                mswFailed.WriteLine(mstrHeaderRow)
            End If
        End If

        ' The reason is added as one extra trailing field after the original line.
        ' A reason holding a comma is quoted, so that it stays one column.
        If strFailReason.Contains(",") Then strFailReason = """" & strFailReason & """"
        ' A line "Mr,Jo,Smith" with reason "invalid date" is written as "Mr,Jo,Smith,invalid
        ' date".
        mswFailed.WriteLine("{0},{1}", strLine, strFailReason)
    End Sub

    ''' <summary>
    ''' Returns True for an empty, ignored or valid value, and False with a reason in
    ''' strFailReason_OUT otherwise. Valid donor fields create the donor on first use, so the order
    ''' of columns decides when the donor exists.
    ''' </summary>
    Private Function AddValue(strValue As String, intColIndex As Integer, objGift As CGift, ByRef strFailReason_OUT As String) As Boolean
        Dim blnRes As Boolean = True
        Dim objHeaderColumn As GPConfig.EHeaderDonations

        strFailReason_OUT = Nothing

        strValue = Trim(strValue)

        ' An empty value is never an error here; missing mandatory fields are found later by
        ' ParseValues.
        If strValue.Length = 0 Then
            'skip this field as no data but not an error
            Return True
        ElseIf intColIndex >= maenmColumnHeader.Length Then
            'no column header defined for this value
            strFailReason_OUT = "more columns in line than are defined in configuration settings"
            Return False
        Else
            objHeaderColumn = maenmColumnHeader(intColIndex)
        End If

        Select Case objHeaderColumn
            Case GPConfig.EHeaderDonations.PostCode
                If Not MUtils.IsValidCleansePostcode(strValue, strValue) Then
                    'test if in BFPO map
                    If Not IsValidBFPOMap(strValue, strValue) Then
                        blnRes = False
                        strFailReason_OUT = "invalid postcode"
                    End If
                End If
                If blnRes Then
                    If objGift.ObjectDonor Is Nothing Then
                        objGift.ObjectDonor = New CDonor(mobjDataPersister)
                    End If
                    objGift.ObjectDonor.Data.AddressPostcode = strValue
                End If

            Case GPConfig.EHeaderDonations.Address
                ' The limit is 40 characters. One repair is tried with EnsureAlphaNumericStart,
                ' and the reason then tells an over-length value apart from any other failure.
                ' House number uses the same pattern with 40, the names with 35, and title with 4.
                If Not MUtils.StartsAlphaNumeric(strValue, 40) Then
                    'try to fix
                    strValue = MUtils.EnsureAlphaNumericStart(strValue)
                    If Not MUtils.StartsAlphaNumeric(strValue, 40) Then
                        blnRes = False
                        If strValue.Length > 40 Then
                            strFailReason_OUT = String.Format("address longer than max (40), is {0}", strValue.Length)
                        Else
                            strFailReason_OUT = "invalid address"
                        End If
                    End If
                End If
                If blnRes Then
                    If objGift.ObjectDonor Is Nothing Then
                        objGift.ObjectDonor = New CDonor(mobjDataPersister)
                    End If
                    objGift.ObjectDonor.Data.AddressRoad = strValue
                End If

            Case GPConfig.EHeaderDonations.Amount
                Dim dblAmount As Double

                If Not IsNumeric(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "amount is not a number"
                Else
                    dblAmount = CDbl(strValue)
                    ' The accepted range includes both ends: 0.01 and an amount equal to the
                    ' configured maximum pass, while 0.005 is rejected.
                    Select Case dblAmount
                        Case Is < 0.01
                            strFailReason_OUT = "amount must be at least £0.01"
                            blnRes = False
                        Case Is > mdblMaximumAmount
                            ' The limit is formatted as currency in the current culture.
                            strFailReason_OUT = String.Format("amount greater than configured limit of {0:c}", mdblMaximumAmount)
                            blnRes = False
                        Case Else
                            objGift.Data.AmountGift = dblAmount
                    End Select
                End If

            Case GPConfig.EHeaderDonations.GiftDate
                Dim dtmGift As Date

                ' IsDate and CDate parse using the current culture, so a value such as
                ' "03/04/2020" is read in the day/month order of the machine.
                If Not IsDate(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "invalid date"
                Else
                    dtmGift = CDate(strValue)
                    Select Case dtmGift
                        ' A gift dated exactly on the reclaim date is accepted; only a later date
                        ' is rejected.
                        Case Is > mdtmReclaimDate
                            blnRes = False
                            strFailReason_OUT = String.Format("date is after the reclaim date [{0:d}]", mdtmReclaimDate)
                        Case Is < mdtmEarliestDate
                            blnRes = False
                            strFailReason_OUT = "date more than 5 years ago"
                        Case Else
                            objGift.Data.DateGift = dtmGift
                    End Select
                End If

            Case GPConfig.EHeaderDonations.HouseNum
                If Not MUtils.StartsAlphaNumeric(strValue, 40) Then
                    'try to fix
                    strValue = MUtils.EnsureAlphaNumericStart(strValue)
                    If Not MUtils.StartsAlphaNumeric(strValue, 40) Then
                        blnRes = False
                        If strValue.Length > 40 Then
                            strFailReason_OUT = String.Format("house number longer than max (40), is {0}", strValue.Length)
                        Else
                            strFailReason_OUT = "invalid house number"
                        End If
                    End If
                End If
                If blnRes Then
                    If objGift.ObjectDonor Is Nothing Then
                        objGift.ObjectDonor = New CDonor(mobjDataPersister)
                    End If
                    objGift.ObjectDonor.Data.AddressHouseName = strValue
                End If

            Case GPConfig.EHeaderDonations.IsSponsored
                Dim blnSponsored As Boolean = False
                ' The match ignores case, so "y", "Yes" and "1" all mark the gift as sponsored.
                Select Case strValue.ToUpper
                    Case "Y", "YES", "1"
                        blnSponsored = True
                    Case ""
                        blnSponsored = False
                    Case "N", "NO", "0"
                        blnSponsored = False
                    Case Else
                        blnRes = False
                        strFailReason_OUT = "invalid sponsor indicator (use 'Y')"
                End Select

                If blnSponsored Then
                    If objGift.ObjectDonorReference Is Nothing Then
                        ' The reference is linked to the donor only if a donor column earlier in
                        ' the line has already created the donor.
                        Dim objDonorReference As New CDonorReference(mobjDataPersister)
                        If objGift.ObjectDonor IsNot Nothing Then
                            objDonorReference.ObjectDonor = objGift.ObjectDonor
                        End If
                        objGift.ObjectDonorReference = objDonorReference
                    End If
                    objGift.ObjectDonorReference.Data.IsSponsoredAppeal = True
                End If

            Case GPConfig.EHeaderDonations.IsOverseas
                Dim blnOverseas As Boolean = False
                Select Case strValue.ToUpper
                    Case "Y", "YES", "1"
                        blnOverseas = True
                    Case ""
                        blnOverseas = False
                    Case "N", "NO", "0"
                        blnOverseas = False
                    Case Else
                        blnRes = False
                        strFailReason_OUT = "invalid overseas indicator (use 'Y')"
                End Select

                ' The donor is created even for an "N" value, so a line whose only donor column is
                ' overseas still goes through the mandatory-field checks.
                If objGift.ObjectDonor Is Nothing Then
                    objGift.ObjectDonor = New CDonor(mobjDataPersister)
                End If
                objGift.ObjectDonor.Data.IsOverseas = blnOverseas

            Case GPConfig.EHeaderDonations.Surname
                If Not MUtils.StartsAlphaNumeric(strValue, 35) Then
                    'try to fix
                    strValue = MUtils.EnsureAlphaNumericStart(strValue)
                    If Not MUtils.StartsAlphaNumeric(strValue, 35) Then
                        blnRes = False
                        If strValue.Length > 35 Then
                            strFailReason_OUT = String.Format("surname longer than max (35), is {0}", strValue.Length)
                        Else
                            strFailReason_OUT = "invalid surname"
                        End If
                    End If
                End If
                If blnRes Then
                    If objGift.ObjectDonor Is Nothing Then
                        objGift.ObjectDonor = New CDonor(mobjDataPersister)
                    End If
                    objGift.ObjectDonor.Data.NameSurname = strValue
                End If

            Case GPConfig.EHeaderDonations.Forename
                If Not MUtils.StartsAlphaNumeric(strValue, 35) Then
                    'try to fix
                    strValue = MUtils.EnsureAlphaNumericStart(strValue)
                    If Not MUtils.StartsAlphaNumeric(strValue, 35) Then
                        blnRes = False
                        If strValue.Length > 35 Then
                            strFailReason_OUT = String.Format("forename longer than max (35), is {0}", strValue.Length)
                        Else
                            strFailReason_OUT = "invalid forename"
                        End If
                    End If
                End If
                If blnRes Then
                    If objGift.ObjectDonor Is Nothing Then
                        objGift.ObjectDonor = New CDonor(mobjDataPersister)
                    End If
                    objGift.ObjectDonor.Data.NameForename = strValue
                End If

            Case GPConfig.EHeaderDonations.Title
                'ignore any full stop
                strValue = strValue.Replace(".", String.Empty)
                If Not MUtils.IsValidTitle(strValue, 4) Then
                    'try to fix
                    strValue = MUtils.EnsureAlphaNumericStart(strValue)
                    If Not MUtils.IsValidTitle(strValue, 4) Then
                        blnRes = False
                        If strValue.Length > 4 Then
                            strFailReason_OUT = String.Format("title longer than max (4), is {0}", strValue.Length)
                        Else
                            strFailReason_OUT = "invalid title"
                        End If
                    End If
                End If
                If blnRes Then
                    If objGift.ObjectDonor Is Nothing Then
                        objGift.ObjectDonor = New CDonor(mobjDataPersister)
                    End If
                    objGift.ObjectDonor.Data.NameTitle = strValue
                End If

            Case GPConfig.EHeaderDonations.Ignore
                'ignore
        End Select

        Return blnRes
    End Function

    ''' <summary>
    ''' Checks a value against the BFPO map. On a match it returns True and writes the mapped
    ''' postcode to strPostcode_Out; on no match strPostcode_Out is left unchanged.
    ''' </summary>
    Private Function IsValidBFPOMap(strValue As String, ByRef strPostcode_Out As String) As Boolean
        Dim blnRes As Boolean = False
        Dim dblNumber As Double
        Dim objBFPOMap As GPReaderBFPOMap.CBFPOMap

        strValue = strValue.Replace(" ", String.Empty).ToUpper

        ' The "BFPO" prefix is tested after spaces are removed and the value is upper-cased, so
        ' "bfpo 5" matches.
        If mslstBFPOMap IsNot Nothing AndAlso strValue.StartsWith("BFPO") Then
            ' Spaces are removed first, so "bfpo 123" becomes "BFPO123" and looks up 123. Val
            ' stops at the first non-digit, so "BFPO12A" looks up 12. A number too large for an
            ' Integer is in no map.
            dblNumber = Val(strValue.Substring(4))
            ' The range check comes before CInt, so a very long number fails the lookup instead of
            ' overflowing the conversion.
            If Math.Abs(dblNumber) <= Integer.MaxValue AndAlso mslstBFPOMap.TryGetValue(CInt(dblNumber), objBFPOMap) Then
                strPostcode_Out = objBFPOMap.TextPostCode
                blnRes = True
            End If
        End If

        Return blnRes
    End Function

    ''' <summary>
    ''' Read after CreateReclaimFrom to report how many lines were rejected.
    ''' </summary>
    Friend ReadOnly Property intFailedLineCount As Integer
        Get
            Return mintFailedLineCount
        End Get
    End Property

    ''' <summary>
    ''' Set when CreateReclaimFrom starts; the file at this path exists only if at least one line
    ''' failed.
    ''' </summary>
    Friend ReadOnly Property strFailedFilename As String
        Get
            Return mstrFailedFilename
        End Get
    End Property

End Class
