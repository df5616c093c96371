' Reads a small-donations CSV file and turns each valid row into a CSmallDonations entry on the
' first reclaim period. An entry is for the main charity, or for a community building when any
' building cell is given. CreateReclaimFrom reads lines and caps them at 1,000, ParseValues splits
' a row and applies whole-row rules, and AddValue checks and stores each cell by its configured
' column, creating the CCommunityBuilding on demand. The constructor fixes the accepted end-date
' window from the configured reclaim date and the tax year start. Failed rows go to a
' "_Failed.csv" file with their reasons, and Progress reports counts.
Option Strict On
Option Explicit On

Imports System.IO

Friend Class GPReaderSmallDonations

    ''' <summary>
    ''' Raised after each 100th non-empty data line and once at the end, with the lines read and the
    ''' lines rejected so far.
    ''' </summary>
    Friend Event Progress(ByVal intCount As Integer, ByVal intRejected As Integer)

    Private mobjConfig As GPConfig
    Private mobjReclaim As CReclaim
    Private mobjReclaimPeriod As CReclaimPeriod
    ' this array will be filled with header enum values from the config file
    Private maenmColumnHeader() As GPConfig.EHeaderSmallDonations
    Private mswFailed As StreamWriter
    Private mstrFailedFilename As String
    Private mintFailedLineCount As Integer = 0
    Private mobjDataPersister As CDataPersister
    ''' <summary>
    ''' Upper bound for end dates, and also the end date given to rows that leave it out.
    ''' </summary>
    Private mdtmReclaimDate As Date
    Private mdtmEarliestDate As Date
    ' first row header - need to store and copy to failed csv file if exists
    Private mstrHeaderRow As String = Nothing

    Public Sub New(ByVal objConfig As GPConfig, ByVal objReclaim As CReclaim, ByVal objDataPersister As CDataPersister)
        mobjConfig = objConfig
        mobjReclaim = objReclaim
        mobjDataPersister = objDataPersister
        mobjReclaimPeriod = objReclaim.ListOfReclaimPeriod(0)
        maenmColumnHeader = mobjConfig.ListOfHeaderSmallDonations.ToArray
        mdtmReclaimDate = mobjConfig.DateReclaim

        ' The day before the tax year start (gintTaxStartMonth, gintTaxStartDay) in the reclaim
        ' date's calendar year; when that falls before the reclaim date it moves a year on, so
        ' dtmTemp becomes the end of the tax year containing the reclaim date.
        Dim dtmTemp As Date = DateSerial(mdtmReclaimDate.Year, MUtils.gintTaxStartMonth, MUtils.gintTaxStartDay - 1)
        If dtmTemp < mdtmReclaimDate Then
            dtmTemp = dtmTemp.AddYears(1)
        End If

        ' Going back three years and forward one day gives the first day of the tax year two years
        ' before the current one, so end dates in three tax years are accepted; the fixed
        ' DateSerial floor below cuts off anything earlier than it.
        mdtmEarliestDate = dtmTemp.AddYears(-3).AddDays(1)
        If mdtmEarliestDate < DateSerial(2013, 4, 6) Then
            mdtmEarliestDate = DateSerial(2013, 4, 6)
        End If

    End Sub


    ''' <summary>
    ''' Processes the whole file in one pass; the failure path is set here, so FilenameFailed and
    ''' CountFailedLines are meaningful only afterwards.
    ''' </summary>
    Friend Sub CreateReclaimFrom(ByVal strFileName As String)


        mstrFailedFilename = mobjConfig.GatewayFolderOutput & "\" & Path.GetFileNameWithoutExtension(strFileName) & "_Failed.csv"

        ' open the CSV file 
        Dim objReader As New StreamReader(strFileName)

        ' read one line
        Dim strLine As String
        Dim intLineNum As Integer = 0

        ' check if first row is header - then skip
        If mobjConfig.IsFirstRowHeaderSmallDonations Then
            ' Leading blank lines are skipped; the first non-empty line is kept as the header
            ' rather than parsed.
            Do
                strLine = objReader.ReadLine
                If Not strLine Is Nothing AndAlso strLine.Length > 0 Then
                    mstrHeaderRow = strLine
                    Exit Do
                End If
            Loop While Not strLine Is Nothing
        End If

        Do
            strLine = objReader.ReadLine
            If Not strLine Is Nothing AndAlso strLine.Length > 0 Then
                ' parse values
                If intLineNum >= 1000 Then
                    ' Only the first 1,000 non-empty data lines are parsed and each later one is
                    ' rejected unparsed, e.g. 1,003 lines give 3 failures from this rule alone.
                    WriteFailedLine(strLine, "Number of community building entries exceeds 1,000")
                Else
                    ParseValues(strLine)
                End If
                ' Limit-rejected lines are counted too, so progress covers every non-empty data
                ' line.
                intLineNum += 1
                If intLineNum Mod 100 = 0 Then
                    RaiseEvent Progress(intLineNum, mintFailedLineCount)
                End If
            End If
        Loop While Not strLine Is Nothing

        ' Final report so totals that are not a multiple of 100 are also seen.
        RaiseEvent Progress(intLineNum, mintFailedLineCount)

        ' close any stream to failures CSV
        If Not mswFailed Is Nothing Then
            mswFailed.Flush()
            mswFailed.Close()
            mswFailed.Dispose()
        End If

        ' close file
        objReader.Dispose()

    End Sub


    ''' <summary>
    ''' Builds one CSmallDonations from a row, collecting every failure reason, then either adds it
    ''' to the reclaim period or writes the row with all reasons joined by " and ".
    ''' </summary>
    Private Sub ParseValues(ByVal strLine As String)

        Dim intColIndex As Integer = 0
        Dim strFailReason As String = Nothing
        Dim lstFailReasons As List(Of String) = Nothing

        ' create object
        Dim objSmallDonations As New CSmallDonations(mobjDataPersister)
        ' Indexed by column enum value; marks fields that already failed in AddValue so the checks
        ' below do not report the same field twice.
        Dim blnErrors(6) As Boolean

        ' loop through columns
        Dim intLastColumn As Integer = maenmColumnHeader.Length - 1
        Dim strCell As String()
        strCell = MUtils.SplitCSVLine(strLine)
        For intColIndex = 0 To strCell.Length - 1
            ' Extra cells beyond the configured columns add one reason and stop the loop.
            If intColIndex > intLastColumn Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("more columns than are defined in config file")
                Exit For
            End If
            If Not AddValue(strCell(intColIndex), intColIndex, objSmallDonations, strFailReason) Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                blnErrors(maenmColumnHeader(intColIndex)) = True
                lstFailReasons.Add(strFailReason)
            End If
        Next

        ' check amount donations (total), as needs to be greater than zero
        Dim objData As CSmallDonationsData = objSmallDonations.Data()
        If Not blnErrors(GPConfig.EHeaderSmallDonations.DonationsTotal) Then
            ' Catches a total that was empty or whose column is not configured, which AddValue
            ' accepts without setting anything.
            If objData.AmountDonation = 0D Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("no donation amount")
            End If
        End If
        ' check donations end date (default to reclaim date if not given)
        If objData.DateEnd <= MUtils.gdtmMinDate Then
            ' Not guarded by the error flags: an invalid date cell also leaves the end date unset,
            ' so it gets the reclaim date here, but the row still fails on that cell's reason.
            objData.DateEnd = mdtmReclaimDate
        End If
        objData = Nothing

        ' if object community building null, then must only be donation to main charity
        If objSmallDonations.ObjectCommunityBuilding Is Nothing Then
            ' The building object exists only if some name, address or postcode cell was stored,
            ' so any one of them makes the row a community-building entry that then needs all
            ' three; e.g. a row with only a postcode fails with "building name required and first
            ' line of address required".
            objSmallDonations.Data().TypeOfDonationSource = MEnums.ESmallDonationSource.MainCharity
        Else
            objSmallDonations.Data().TypeOfDonationSource = MEnums.ESmallDonationSource.CommunityBuilding
            Dim objBuildingData As CCommunityBuildingData = objSmallDonations.ObjectCommunityBuilding.Data()
            If Not blnErrors(GPConfig.EHeaderSmallDonations.BuildingName) Then
                If objBuildingData.AddressBuildingName Is Nothing OrElse objBuildingData.AddressBuildingName.Length = 0 Then
                    If lstFailReasons Is Nothing Then
                        lstFailReasons = New List(Of String)
                    End If
                    lstFailReasons.Add("building name required")
                End If
            End If
            If Not blnErrors(GPConfig.EHeaderSmallDonations.AddressFirstLine) Then
                If objBuildingData.AddressFirstLine Is Nothing OrElse objBuildingData.AddressFirstLine.Length = 0 Then
                    If lstFailReasons Is Nothing Then
                        lstFailReasons = New List(Of String)
                    End If
                    lstFailReasons.Add("first line of address required")
                End If
            End If
            If Not blnErrors(GPConfig.EHeaderSmallDonations.Postcode) Then
                If objBuildingData.AddressPostCode Is Nothing OrElse objBuildingData.AddressPostCode.Length = 0 Then
                    If lstFailReasons Is Nothing Then
                        lstFailReasons = New List(Of String)
                    End If
                    lstFailReasons.Add("postcode required")
                End If
            End If
            objBuildingData = Nothing
        End If

        ' add to objects
        If lstFailReasons Is Nothing Then
            ' Only rows with no reasons at all are added to the reclaim period.
            mobjReclaimPeriod.AddSmallDonations(objSmallDonations)
        Else
            WriteFailedLine(strLine, Join(lstFailReasons.ToArray(), " and "))
        End If

    End Sub


    ''' <summary>
    ''' Validates one trimmed cell for its configured column and stores it, otherwise returns False
    ''' with a reason in strFailReason_OUT; empty cells and Ignore columns return True and store
    ''' nothing.
    ''' </summary>
    Private Function AddValue(ByVal strValue As String, ByVal intColIndex As Integer, ByVal objSmallDonations As CSmallDonations, ByRef strFailReason_OUT As String) As Boolean

        Dim blnRes As Boolean = True
        strFailReason_OUT = Nothing

        ' trim - should have been done on file read but should do again - also check if empty value
        strValue = Trim(strValue)
        If strValue.Length = 0 Then
            Return True
        End If

        ' if too many columns then return false
        If intColIndex >= maenmColumnHeader.Length Then
            strFailReason_OUT = "More columns in line than are defined in configuration settings"
            Return False
        End If

        ' get header column
        Select Case maenmColumnHeader(intColIndex)

            Case GPConfig.EHeaderSmallDonations.AddressFirstLine
                If Not MUtils.StartsAlphaNumeric(strValue, 40) Then ' cib (community interest build 40)
                    ' When the first check fails, EnsureAlphaNumericStart adjusts the value and it
                    ' is checked once more; the adjusted text is what gets stored.
                    strValue = MUtils.EnsureAlphaNumericStart(strValue)
                    If Not MUtils.StartsAlphaNumeric(strValue, 40) Then
                        blnRes = False
                        If strValue.Length > 40 Then
                            strFailReason_OUT = String.Format("building address first line longer than max (40), is {0}", strValue.Length)
                        Else
                            strFailReason_OUT = "invalid building address"
                        End If
                    End If
                End If
                If blnRes Then
                    ' The building is created by the first valid building cell, whichever of its
                    ' columns comes first.
                    If objSmallDonations.ObjectCommunityBuilding Is Nothing Then
                        objSmallDonations.ObjectCommunityBuilding = New CCommunityBuilding(mobjDataPersister)
                    End If
                    objSmallDonations.ObjectCommunityBuilding.Data().AddressFirstLine = strValue
                End If

            Case GPConfig.EHeaderSmallDonations.BuildingName
                ' Same rule as the address line, with a limit of 160 characters.
                If Not MUtils.StartsAlphaNumeric(strValue, 160) Then
                    strValue = MUtils.EnsureAlphaNumericStart(strValue)
                    If Not MUtils.StartsAlphaNumeric(strValue, 160) Then
                        blnRes = False
                        If strValue.Length > 160 Then
                            strFailReason_OUT = String.Format("building name longer than max (160), is {0}", strValue.Length)
                        Else
                            strFailReason_OUT = "invalid building name"
                        End If
                    End If
                End If
                If blnRes Then
                    If objSmallDonations.ObjectCommunityBuilding Is Nothing Then
                        objSmallDonations.ObjectCommunityBuilding = New CCommunityBuilding(mobjDataPersister)
                    End If
                    objSmallDonations.ObjectCommunityBuilding.Data().AddressBuildingName = strValue
                End If

            Case GPConfig.EHeaderSmallDonations.DonationsTotal
                If Not IsNumeric(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "donation is not a number"
                Else
                    Dim dblValue As Double = CDbl(strValue)
                    ' Accepted range is 0.01 up to and including AmountGASDSLimit; e.g. with a
                    ' limit of 20, a total of 20 is accepted and 20.01 is rejected with the limit
                    ' in the message.
                    Select Case dblValue
                        Case Is < 0.01
                            blnRes = False
                            strFailReason_OUT = "donations total must be at least £0.01"
                        Case Is > mobjConfig.AmountGASDSLimit
                            blnRes = False
                            strFailReason_OUT = String.Format("donations total exceed limit ({0:f2})", mobjConfig.AmountGASDSLimit)
                        Case Else
                            objSmallDonations.Data().AmountDonation = CDec(dblValue)
                    End Select
                End If

            Case GPConfig.EHeaderSmallDonations.DonationsEndDate
                If Not IsDate(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "invalid date"
                Else
                    Dim dtmDate As Date = CDate(strValue)

                    ' End dates must lie between the earliest date set in the constructor and the
                    ' reclaim date, both bounds inclusive.
                    Select Case dtmDate
                        Case Is > mdtmReclaimDate
                            blnRes = False
                            strFailReason_OUT = String.Format("date is after the reclaim date [{0:d}]", mdtmReclaimDate)
                        Case Is < mdtmEarliestDate
                            blnRes = False
                            strFailReason_OUT = String.Format("date is before {0:d}", mdtmEarliestDate)
                        Case Else

                            objSmallDonations.Data().DateEnd = dtmDate
                    End Select

                End If

            Case GPConfig.EHeaderSmallDonations.Postcode
                ' The same variable is passed twice; what is stored on success is whatever
                ' strValue holds after the call.
                If Not MUtils.IsValidCleansePostcode(strValue, strValue) Then
                    blnRes = False
                    strFailReason_OUT = "invalid postcode"
                Else
                    If objSmallDonations.ObjectCommunityBuilding Is Nothing Then
                        objSmallDonations.ObjectCommunityBuilding = New CCommunityBuilding(mobjDataPersister)
                    End If
                    objSmallDonations.ObjectCommunityBuilding.Data().AddressPostCode = strValue
                End If

            Case GPConfig.EHeaderSmallDonations.Ignore

        End Select

        Return blnRes

    End Function


    ''' <summary>
    ''' Counts the rejection, creates the failure file on first use with the saved header, and
    ''' writes the line plus reason as an extra column.
    ''' </summary>
    Private Sub WriteFailedLine(ByVal strLine As String, ByVal strFailReason As String)
        mintFailedLineCount += 1
        If mswFailed Is Nothing Then
            mswFailed = New StreamWriter(mstrFailedFilename)
            ' add header if there
            If Not mstrHeaderRow Is Nothing Then
                mswFailed.WriteLine(mstrHeaderRow)
            End If
        End If
        ' Reasons can contain commas, e.g. "building name longer than max (160), is 170", so they
        ' are quoted to stay a single CSV field.
        If strFailReason.Contains(",") Then strFailReason = """" & strFailReason & """"
        mswFailed.WriteLine("{0},{1}", strLine, strFailReason)
    End Sub

    Friend ReadOnly Property CountFailedLines() As Integer
        Get
            Return mintFailedLineCount
        End Get
    End Property

    ''' <summary>
    ''' A file exists at this path only if CountFailedLines is above zero.
    ''' </summary>
    Friend ReadOnly Property FilenameFailed() As String
        Get
            Return mstrFailedFilename
        End Get
    End Property

End Class
