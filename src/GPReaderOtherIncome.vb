' Reads an other-income CSV file line by line, turns each valid row into a COtherIncome object and
' adds it to the first reclaim period of the given CReclaim. Rows that fail validation are copied
' to a "_Failed.csv" file in the gateway output folder, each with its reasons appended.
' CreateReclaimFrom drives the read, ParseValues splits each row and runs whole-row checks, and
' AddValue checks and stores one cell according to the configured column order. WriteFailedLine
' opens the failure file on the first rejected row and writes the saved header row first, while
' Progress reports counts to the caller as rows are processed.
Option Strict On
Option Explicit On

Imports System.IO

Friend Class GPReaderOtherIncome

    ''' <summary>
    ''' Raised after every 100th non-empty data line and once at the end, with the number of data
    ''' lines read so far and the number rejected so far.
    ''' </summary>
    Friend Event Progress(ByVal intCount As Integer, ByVal intRejected As Integer)

    Private mobjConfig As GPConfig
    Private mobjReclaim As CReclaim
    Private mobjReclaimPeriod As CReclaimPeriod
    ''' <summary>
    ''' Maps each CSV column index to the field it holds, in the order given by the configuration;
    ''' its length sets how many cells a row may have.
    ''' </summary>
    Private maenmColumnHeader() As GPConfig.EHeaderOtherIncome
    ''' <summary>
    ''' Opened only when the first row fails, so no failure file is created when every row is
    ''' accepted.
    ''' </summary>
    Private mswFailed As StreamWriter
    Private mstrFailedFilename As String
    Private mdtmEarliestDate As Date
    Private mdtmReclaimDate As Date
    Private mintFailedLineCount As Integer = 0
    ''' <summary>
    ''' Holds the first non-empty line when the configuration says the file has a header, so it can
    ''' head the failure file; stays Nothing otherwise.
    ''' </summary>
    Private mstrHeaderRow As String = Nothing
    Private mobjDataPersister As CDataPersister

    Public Sub New(ByVal objConfig As GPConfig, ByVal objReclaim As CReclaim, ByVal objDataPersister As CDataPersister)
        mobjConfig = objConfig
        mobjReclaim = objReclaim
        mobjDataPersister = objDataPersister
        ' Every accepted row goes into the first reclaim period, so the reclaim must already hold
        ' at least one.
        mobjReclaimPeriod = objReclaim.ListOfReclaimPeriod(0)
        maenmColumnHeader = mobjConfig.ListOfHeaderOtherIncome.ToArray

        ' Income dates more than five years before the current moment are rejected, while the
        ' upper limit comes from the configured reclaim date instead.
        mdtmEarliestDate = Date.Now.AddYears(-5)
        mdtmReclaimDate = mobjConfig.DateReclaim

    End Sub


    ''' <summary>
    ''' Processes the whole file in one pass; the failure path is set here, so FilenameFailed and
    ''' CountFailedLines are meaningful only after this call.
    ''' </summary>
    Friend Sub CreateReclaimFrom(ByVal strFileName As String)


        ' Same base name as the input with "_Failed.csv" added, e.g. an input "income.csv" gives
        ' "income_Failed.csv" in the output folder.
        mstrFailedFilename = mobjConfig.GatewayFolderOutput & "\" & Path.GetFileNameWithoutExtension(strFileName) & "_Failed.csv"

        ' open the CSV file 
        Dim objReader As New StreamReader(strFileName)

        ' read one line
        Dim strLine As String
        Dim intLineNum As Integer = 0

        ' check if first row is header - then skip
        If mobjConfig.IsFirstRowHeaderOtherIncome Then
            ' Blank lines before the header are skipped; the first non-empty line is kept as the
            ' header and is not parsed as data.
            Do
                strLine = objReader.ReadLine
                If Not strLine Is Nothing AndAlso strLine.Length > 0 Then
                    mstrHeaderRow = strLine
                    Exit Do
                End If
            Loop While Not strLine Is Nothing
        End If

        ' Blank lines are skipped without being counted; the loop ends when ReadLine returns
        ' Nothing at end of file.
        Do
            strLine = objReader.ReadLine
            If Not strLine Is Nothing AndAlso strLine.Length > 0 Then
                ' parse values
                If intLineNum >= 2000 Then
                    ' Only the first 2,000 non-empty data lines are parsed and each later one is
                    ' rejected unparsed, e.g. 2,005 data lines give 2,000 parsed rows and 5
                    ' failures from this rule alone.
                    WriteFailedLine(strLine, "Number of other income entries exceeds 2,000")
                Else
                    ParseValues(strLine)
                End If
                ' Limit-rejected lines are counted too, so the progress count covers every
                ' non-empty data line.
                intLineNum += 1
                If intLineNum Mod 100 = 0 Then
                    RaiseEvent Progress(intLineNum, mintFailedLineCount)
                End If
            End If
        Loop While Not strLine Is Nothing

        ' Final report so the caller also sees totals that are not a multiple of 100.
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
    ''' Builds one COtherIncome from a row, collecting every failure reason instead of stopping at
    ''' the first, then either adds the object to the reclaim period or writes the row with all
    ''' reasons joined by " and ".
    ''' </summary>
    Private Sub ParseValues(ByVal strLine As String)

        Dim intColIndex As Integer = 0
        Dim strFailReason As String = Nothing
        Dim lstFailReasons As List(Of String) = Nothing

        ' create object
        Dim objOtherIncome As New COtherIncome(mobjDataPersister)
        ' Indexed by the column enum value; marks fields that already failed in AddValue so the
        ' whole-row checks below do not add a second reason for the same field.
        Dim blnErrors(5) As Boolean

        ' loop through columns
        Dim intLastColumn As Integer = maenmColumnHeader.Length - 1
        Dim strCell As String()
        strCell = MUtils.SplitCSVLine(strLine)
        For intColIndex = 0 To strCell.Length - 1
            ' A row with more cells than configured columns gets one reason and its extra cells
            ' are not examined; earlier cells have already been stored.
            If intColIndex > intLastColumn Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("more columns than are defined in config file")
                Exit For
            End If
            If Not AddValue(strCell(intColIndex), intColIndex, objOtherIncome, strFailReason) Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                ' e.g. a gross cell of "abc" sets the GrossAmount flag, so only "gross amount is
                ' not a number" is reported and not also "no gross amount".
                blnErrors(maenmColumnHeader(intColIndex)) = True
                lstFailReasons.Add(strFailReason)
            End If
        Next

        ' check gross and tax, as needs to be greater than zero
        Dim objData As COtherIncomeData = objOtherIncome.Data()
        ' These checks catch fields whose cell was empty or whose column is not configured, since
        ' AddValue accepts an empty cell without setting anything.
        If Not blnErrors(GPConfig.EHeaderOtherIncome.GrossAmount) Then
            If objData.AmountGross < 0.01 Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("no gross amount")
            End If
        End If
        If Not blnErrors(GPConfig.EHeaderOtherIncome.TaxDeducted) Then
            If objData.AmountTaxDeducted < 0.01 Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("no tax deducted amount")
            End If
        End If
        If Not blnErrors(GPConfig.EHeaderOtherIncome.IncomeDate) Then
            ' A date not above gdtmMinDate is taken to mean it was never set.
            If objData.DateIncome <= MUtils.gdtmMinDate Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("no income date")
            End If
        End If

        ' if no name - then fail
        If Not blnErrors(GPConfig.EHeaderOtherIncome.Payer) Then
            If objData.NamePayer Is Nothing OrElse objData.NamePayer.Length = 0 Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("no payer")
            End If
        End If
        objData = Nothing

        ' add to objects
        If lstFailReasons Is Nothing Then
            ' Only rows with no reasons at all are added; a rejected row leaves nothing behind in
            ' the reclaim.
            mobjReclaimPeriod.AddOtherIncome(objOtherIncome)
        Else
            WriteFailedLine(strLine, Join(lstFailReasons.ToArray(), " and "))
        End If

    End Sub


    ''' <summary>
    ''' Checks one trimmed cell against the field configured for its column and stores it on the
    ''' object's data when valid, otherwise returns False with a reason in strFailReason_OUT; empty
    ''' cells and Ignore columns return True and store nothing.
    ''' </summary>
    Private Function AddValue(ByVal strValue As String, ByVal intColIndex As Integer, ByVal objOtherIncome As COtherIncome, ByRef strFailReason_OUT As String) As Boolean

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

            Case GPConfig.EHeaderOtherIncome.GrossAmount
                If Not IsNumeric(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "gross amount is not a number"
                Else
                    ' The text is converted to Double and then to Decimal; values below 0.01,
                    ' including zero and negatives, are rejected.
                    Dim dblValue As Double = CDbl(strValue)
                    If dblValue < 0.01 Then
                        blnRes = False
                        strFailReason_OUT = "gross amount must be at least £0.01"
                    Else
                        objOtherIncome.Data().AmountGross = CDec(dblValue)
                    End If
                End If

            Case GPConfig.EHeaderOtherIncome.IncomeDate
                If Not IsDate(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "invalid date"
                Else
                    Dim dtmDate As Date = CDate(strValue)

                    ' Accepted range runs from five years before now up to and including the
                    ' reclaim date; a date exactly on either bound is kept.
                    Select Case dtmDate
                        Case Is > mdtmReclaimDate
                            blnRes = False
                            strFailReason_OUT = String.Format("date is after the reclaim date [{0:d}]", mdtmReclaimDate)
                        Case Is < mdtmEarliestDate
                            blnRes = False
                            strFailReason_OUT = "date more than 5 years ago"
                        Case Else

                            objOtherIncome.Data().DateIncome = dtmDate
                    End Select

                End If

            Case GPConfig.EHeaderOtherIncome.Payer

                ' When the value fails the check, EnsureAlphaNumericStart adjusts it and it is
                ' checked once more; the adjusted text is what gets stored, and the reason tells a
                ' value over 40 characters apart from any other failure.
                If Not MUtils.StartsAlphaNumeric(strValue, 40) Then
                    strValue = MUtils.EnsureAlphaNumericStart(strValue)
                    If Not MUtils.StartsAlphaNumeric(strValue, 40) Then
                        blnRes = False
                        If strValue.Length > 40 Then
                            strFailReason_OUT = String.Format("payer longer than max (40), is {0}", strValue.Length)
                        Else
                            strFailReason_OUT = "invalid other income payer"
                        End If
                    End If
                End If
                If blnRes Then
                    objOtherIncome.Data().NamePayer = strValue
                End If

            Case GPConfig.EHeaderOtherIncome.TaxDeducted
                If Not IsNumeric(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "tax is not a number"
                Else
                    Dim dblValue As Double = CDbl(strValue)
                    If dblValue < 0.01 Then
                        blnRes = False
                        strFailReason_OUT = "tax must be at least £0.01"
                    Else
                        objOtherIncome.Data().AmountTaxDeducted = CDec(dblValue)
                    End If
                End If

            ' Cells in Ignore columns are accepted and discarded.
            Case GPConfig.EHeaderOtherIncome.Ignore

        End Select

        Return blnRes

    End Function


    ''' <summary>
    ''' Counts the rejection, creates the failure file on first use (replacing any earlier file of
    ''' that name) and writes the original line followed by the reason as one more column.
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
        ' Reasons can contain commas, e.g. "payer longer than max (40), is 45", so they are quoted
        ' to stay a single CSV field.
        If strFailReason.Contains(",") Then strFailReason = """" & strFailReason & """"
        mswFailed.WriteLine("{0},{1}", strLine, strFailReason)
    End Sub

    Friend ReadOnly Property CountFailedLines() As Integer
        Get
            Return mintFailedLineCount
        End Get
    End Property

    ''' <summary>
    ''' Set at the start of CreateReclaimFrom; a file exists at this path only when CountFailedLines
    ''' is above zero.
    ''' </summary>
    Friend ReadOnly Property FilenameFailed() As String
        Get
            Return mstrFailedFilename
        End Get
    End Property

End Class
