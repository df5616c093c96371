' Reads an overclaim-adjustment CSV file whose single accepted row supplies overclaimed amounts
' for main donations and GASDS plus a reason. Those amounts are written onto the CReclaim's data,
' and a new note holding the reason is attached. CreateReclaimFrom reads the lines, ParseValues
' checks a row and commits it, and AddValue validates each cell into a private COverClaim holder.
' Rows that fail, and any row after the first accepted one, are written to a "_Failed.csv" file
' with their reasons.
Option Strict On
Option Explicit On

Imports System.IO

Friend Class GPReaderOverclaimAdjust

    Private mobjConfig As GPConfig
    Private mobjReclaim As CReclaim
    Private maenmColumnHeader() As GPConfig.EHeaderOverclaim
    Private mswFailed As StreamWriter
    Private mstrFailedFilename As String
    Private mintFailedLineCount As Integer = 0
    Private mobjDataPersister As CDataPersister

    ' first row header - need to store and copy to failed csv file if exists
    Private mstrHeaderRow As String = Nothing

    ''' <summary>
    ''' Holds one row's values until the whole row has passed; Decimal fields start at zero, so a
    ''' missing amount cell counts as zero.
    ''' </summary>
    Private Class COverClaim
        Public AmountOverclaimMain As Decimal
        Public AmountOverclaimGASDS As Decimal
        Public TextReason As String
    End Class

    Public Sub New(ByVal objConfig As GPConfig, ByVal objReclaim As CReclaim, ByVal objDataPersister As CDataPersister)
        mobjConfig = objConfig
        mobjReclaim = objReclaim
        mobjDataPersister = objDataPersister
        ' Column index to field mapping in configured order; a row may not have more cells than
        ' this has entries.
        maenmColumnHeader = mobjConfig.ListOfHeaderOverclaim.ToArray

    End Sub


    ''' <summary>
    ''' Unlike the other readers here, this one raises no progress event and sets no row limit;
    ''' ParseValues accepts only one row anyway.
    ''' </summary>
    Friend Sub CreateReclaimFrom(ByVal strFileName As String)


        mstrFailedFilename = mobjConfig.GatewayFolderOutput & "\" & Path.GetFileNameWithoutExtension(strFileName) & "_Failed.csv"

        ' open the CSV file 
        Dim objReader As New StreamReader(strFileName)

        ' read one line
        Dim strLine As String
        Dim intLineNum As Integer = 0

        ' check if first row is header - then skip
        If mobjConfig.IsFirstRowHeaderOverclaim Then
            ' Skips leading blank lines and keeps the first non-empty line as the header for the
            ' failure file instead of parsing it.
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
                ParseValues(strLine)
                intLineNum += 1
            End If
        Loop While Not strLine Is Nothing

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
    ''' Fails every row after the first accepted one; otherwise validates the cells, requires a
    ''' nonzero total and a reason, and on success overwrites the reclaim's overclaim amounts and
    ''' note.
    ''' </summary>
    Private Sub ParseValues(ByVal strLine As String)

        Dim intColIndex As Integer = 0
        Dim strFailReason As String = Nothing
        Dim lstFailReasons As List(Of String) = Nothing

        ' create object
        Dim objOverclaim As New COverClaim

        ' A Static local in an instance method keeps its value per instance across calls, so this
        ' flag remembers for the life of this reader that a row was committed; rows that fail
        ' earlier do not set it, so a later valid row can still be accepted.
        Static sblnLineAdded As Boolean = False
        If sblnLineAdded Then
            If lstFailReasons Is Nothing Then
                lstFailReasons = New List(Of String)
            End If
            lstFailReasons.Add("only one line expected")
            WriteFailedLine(strLine, Join(lstFailReasons.ToArray(), " and "))
            Exit Sub
        End If

        Dim intLastColumn As Integer = maenmColumnHeader.Length - 1
        Dim strCell As String()
        strCell = MUtils.SplitCSVLine(strLine)
        For intColIndex = 0 To strCell.Length - 1
            If intColIndex > intLastColumn Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("more columns than are defined in config file")
                Exit For
            End If
            If Not AddValue(strCell(intColIndex), intColIndex, objOverclaim, strFailReason) Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add(strFailReason)
            End If
        Next

        ' check amount overclaimed, as needs to be greater than zero
        With objOverclaim
            ' Negative amounts are already rejected in AddValue, so a zero sum means both amounts
            ' are zero or absent; e.g. main 0 with GASDS 12.50 passes this check.
            If .AmountOverclaimGASDS + .AmountOverclaimMain = 0D Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                lstFailReasons.Add("no overclaim amount")
            Else
                ' The reason is required only when there is an amount; a row without any amount
                ' gets only "no overclaim amount".
                If .TextReason Is Nothing OrElse .TextReason.Length = 0 Then
                    If lstFailReasons Is Nothing Then
                        lstFailReasons = New List(Of String)
                    End If
                    lstFailReasons.Add("no information given about the overclaim")
                End If
            End If
        End With

        ' add to objects
        If lstFailReasons Is Nothing Then
            ' Assigning a new CNote replaces any note the reclaim already held.
            mobjReclaim.Data().AmountOverclaimAdjustmentMain = objOverclaim.AmountOverclaimMain
            mobjReclaim.Data().AmountOverclaimAdjustmentGASDS = objOverclaim.AmountOverclaimGASDS
            Dim objNote As New CNote(mobjDataPersister)
            objNote.Data().TextNote = objOverclaim.TextReason
            mobjReclaim.ObjectNote = objNote

            sblnLineAdded = True
        Else
            WriteFailedLine(strLine, Join(lstFailReasons.ToArray(), " and "))
        End If

    End Sub


    ''' <summary>
    ''' Validates one trimmed cell for its configured column and stores it on the holder; empty
    ''' cells and Ignore columns return True and leave the holder's defaults.
    ''' </summary>
    Private Function AddValue(ByVal strValue As String, ByVal intColIndex As Integer, ByVal objOverclaim As COverClaim, ByRef strFailReason_OUT As String) As Boolean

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

            Case GPConfig.EHeaderOverclaim.MainDonationOverclaim
                If Not IsNumeric(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "donation amount overclaimed is not a number"
                Else
                    Dim dblValue As Double = CDbl(strValue)
                    ' Zero is accepted here and only negatives are rejected; a zero total is
                    ' caught later in ParseValues.
                    If dblValue < 0 Then
                        blnRes = False
                        strFailReason_OUT = "donation amount overclaimed is not positive"
                    Else
                        objOverclaim.AmountOverclaimMain = CDec(dblValue)
                    End If
                End If

            Case GPConfig.EHeaderOverclaim.GASDSOverclaim
                If Not IsNumeric(strValue) Then
                    blnRes = False
                    strFailReason_OUT = "GASDS amount overclaimed is not a number"
                Else
                    Dim dblValue As Double = CDbl(strValue)
                    If dblValue < 0 Then
                        blnRes = False
                        strFailReason_OUT = "GASDS amount overclaimed is not positive"
                    Else
                        objOverclaim.AmountOverclaimGASDS = CDec(dblValue)
                    End If
                End If

            Case GPConfig.EHeaderOverclaim.Reason
                ' Stored as given, with no length or character check.
                objOverclaim.TextReason = strValue

            Case GPConfig.EHeaderOverclaim.Ignore

        End Select

        Return blnRes

    End Function


    ''' <summary>
    ''' Counts the rejection, creates the failure file on first use with the saved header, and
    ''' writes the line with the reason as one more column.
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
        mswFailed.WriteLine("{0},{1}", strLine, strFailReason)
    End Sub

    Friend ReadOnly Property CountFailedLines() As Integer
        Get
            Return mintFailedLineCount
        End Get
    End Property

    ''' <summary>
    ''' Meaningful after CreateReclaimFrom; a file exists at this path only if CountFailedLines is
    ''' above zero.
    ''' </summary>
    Friend ReadOnly Property FilenameFailed() As String
        Get
            Return mstrFailedFilename
        End Get
    End Property


End Class
