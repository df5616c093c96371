''' <summary>
''' Loads connected-charity records from a CSV file into a CCharity, one line at a time.
''' CreateReclaimFrom reads the file, optionally keeping the first non-empty line as a header, and
''' passes each data line to ParseValues. ParseValues splits the line and hands each column to
''' AddValue, using the column order taken from GPConfig at construction. Lines that pass are added
''' to the charity; rejected lines go through WriteFailedLine into a _Failed.csv file that is opened
''' on the first rejection and closed when the read ends. CountFailedLines and FilenameFailed expose
''' the outcome afterwards.
''' </summary>
Friend Class GPReaderConnectedCharity

#Region " prep "

	' The following define the events that cause TorvaRa to update the visual progress bar
	Friend Event Progress(intCount As Integer, intRejected As Integer)

	' File to write output to
	Private mswFailed As System.IO.StreamWriter
	Private mstrFailedFilename As String

	' Components held for later reuse
	Private mobjDataPersister As CDataPersister
	Private mobjConfig As GPConfig
	Private mobjCharity As CCharity

	' Other common information that we can hold once for all rows
	Private mdtmReclaimDate As Date
	''' <summary>
	''' Entry i gives the meaning of CSV column i, so the configured order must match the file's
	''' column order.
	''' </summary>
	Private maenmColumnHeader() As GPConfig.EHeaderConnectedCharities

	Public Sub New(ByVal objConfig As GPConfig,
								 ByVal objCharity As CCharity,
								 ByVal objDataPersister As CDataPersister)
		mobjConfig = objConfig
		mobjCharity = objCharity
		mobjDataPersister = objDataPersister
		' List.ToArray copies the list, so later edits to the config's column list do not affect a
		' reader that already exists.
		maenmColumnHeader = mobjConfig.ListOfHeaderConnectedCharities.ToArray
	End Sub

#End Region

    Friend Sub CreateReclaimFrom(ByVal strFileName As String)
        Dim objReader As System.IO.StreamReader
        Dim strRecord As String
        Dim intCount As Integer

        ' Built from the output folder plus the input file's base name, e.g. input "in\links.csv"
        ' with output folder "Output" gives "Output\links_Failed.csv".
        mstrFailedFilename = (mobjConfig.GatewayFolderOutput & "\" & System.IO.Path.GetFileNameWithoutExtension(strFileName)) + "_Failed.csv"

        objReader = New System.IO.StreamReader(strFileName)

        ' Pre set the count
        intCount = 0

        ' Process each line in the file
        If mobjConfig.IsFirstRowHeaderConnectedCharity Then
            ' Find first header line if there is one
            Do
                strRecord = objReader.ReadLine
                If Not strRecord Is Nothing Then
                    If strRecord.Length > 0 Then
                        mstrHeaderRow = strRecord
                        Exit Do
                    End If
                End If
            Loop While Not strRecord Is Nothing
        End If

        Do
            strRecord = objReader.ReadLine
            If Not strRecord Is Nothing Then
                If strRecord.Length > 0 Then
                    ' Once the counter reaches 1,000, further rows are written to the failed file
                    ' without being parsed. They are still counted and reported in progress.
                    If (intCount >= 1000) Then
                        WriteFailedLine(strRecord, "Number of connected charity entries exceeds 1,000")
                    Else
                        ParseValues(strRecord)
                    End If

                    intCount += 1

                    ' Progress fires at 100, 200, 300 and so on; the call after the loop reports
                    ' the final totals, e.g. 250 lines, which no multiple of 100 would cover.
                    If (intCount Mod 100) = 0 Then
                        RaiseEvent Progress(intCount, mintFailedLineCount)
                    End If
                End If
            End If
        Loop While (Not strRecord Is Nothing)

        RaiseEvent Progress(intCount, mintFailedLineCount)

        ' The writer exists only if WriteFailedLine ran at least once, that is, only if some line
        ' was rejected.
        If Not mswFailed Is Nothing Then
            mswFailed.Flush()
            mswFailed.Close()
            mswFailed.Dispose()
        End If

        objReader.Dispose()

    End Sub

    Private Sub ParseValues(ByVal strLine As String)
        Dim intCount As Integer
        Dim strFailReason_OUT As String
        Dim lstFailReasons As List(Of String)
        Dim astrValues() As String

        Dim objConnectedCharity As CConnectedCharity
        ' Indexed by the column's enum value, so every EHeaderConnectedCharities value used as a
        ' column must lie between 0 and 3.
        Dim blnErrors(3) As Boolean

        Dim intIndexConnectedCharityMax As Integer

        objConnectedCharity = New CConnectedCharity(mobjDataPersister)

        ' For each value
        intIndexConnectedCharityMax = maenmColumnHeader.Length - 1
        astrValues = MUtils.SplitCSVLine(strLine)
        ' Once a line has more columns than the config defines, one reason is recorded and the
        ' remaining columns are not examined.
        For intCount = 0 To (astrValues.Length - 1)
            If intCount > intIndexConnectedCharityMax Then
                If lstFailReasons Is Nothing Then lstFailReasons = New List(Of String)
                lstFailReasons.Add("more columns than are defined in config file")
                Exit For
            ElseIf Not AddValue(astrValues(intCount),
                                intCount,
                                objConnectedCharity,
                                strFailReason_OUT) Then
                If lstFailReasons Is Nothing Then
                    lstFailReasons = New List(Of String)
                End If
                ' Marks the field whose value was rejected, so the required-field checks below do
                ' not add a second reason such as "no charity name" for the same field.
                blnErrors(maenmColumnHeader(intCount)) = True
                lstFailReasons.Add(strFailReason_OUT)
            End If
        Next
        With objConnectedCharity.Data
            ' AddValue accepts an empty column without setting anything, so missing names and
            ' references are caught here instead. Example: with the default order Ignore,
            ' CharityName, CharityHMRCReference, the line "x,,Y" gets "no charity name" unless the
            ' reference also fails.
            If Not blnErrors(GPConfig.EHeaderConnectedCharities.CharityName) Then
                If .NameConnectedCharity Is Nothing OrElse .NameConnectedCharity.Length = 0 Then
                    If lstFailReasons Is Nothing Then lstFailReasons = New List(Of String)
                    lstFailReasons.Add("no charity name")
                End If
            End If
            If Not blnErrors(GPConfig.EHeaderConnectedCharities.CharityHMRCReference) Then
                If .RefConnectedCharity Is Nothing OrElse .RefConnectedCharity.Length = 0 Then
                    If lstFailReasons Is Nothing Then lstFailReasons = New List(Of String)
                    lstFailReasons.Add("no charity reference")
                End If
            End If
        End With


        If lstFailReasons Is Nothing Then
            mobjCharity.AddConnectedCharity(objConnectedCharity)
        Else
            ' All reasons for one line are joined into one text, e.g. "invalid HMRC charity
            ' reference and no charity name".
            WriteFailedLine(strLine, Join(lstFailReasons.ToArray, " and "))
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the value is stored, ignored or empty, and False with a reason in
    ''' strFailReason_OUT when it is rejected. Accepted values are written straight into
    ''' objConnectedCharity.Data.
    ''' </summary>
    Private Function AddValue(ByVal strValue As String,
                              ByVal intColIndex As Integer,
                              ByVal objConnectedCharity As CConnectedCharity,
                              ByRef strFailReason_OUT As String) As Boolean
        Dim enmColumnHeader As GPConfig.EHeaderConnectedCharities
        Dim strHMRCRecog As String

        AddValue = True
        strFailReason_OUT = Nothing

        strValue = Trim(strValue)
        ' An empty or all-blank value counts as success and leaves the field unset; ParseValues
        ' then decides whether that field was required.
        If (strValue.Length = 0) Then
            AddValue = True
        ElseIf (intColIndex >= maenmColumnHeader.Length) Then
            strFailReason_OUT = "More columns in line than are defined in configuration settings"
            AddValue = False
        Else
            enmColumnHeader = maenmColumnHeader(intColIndex)

            Select Case enmColumnHeader
                Case GPConfig.EHeaderConnectedCharities.CharityHMRCReference
                    ' Spaces are removed and letters upper-cased before validation, so " x1 2y "
                    ' is checked and stored as "X12Y".
                    strHMRCRecog = strValue.Trim.ToUpper.Replace(" ", String.Empty)
                    If Not MUtils.IsValidCharityRef(strHMRCRecog) Then
                        AddValue = False
                        strFailReason_OUT = "invalid HMRC charity reference"
                    Else
                        objConnectedCharity.Data.RefConnectedCharity = strHMRCRecog
                    End If
                Case GPConfig.EHeaderConnectedCharities.CharityName
                    ' ensure starts with alphanum
                    If Not MUtils.StartsAlphaNumeric(strValue, 160) Then
                        strValue = MUtils.EnsureAlphaNumericStart(strValue)
                        If Not MUtils.StartsAlphaNumeric(strValue, 160) Then
                            AddValue = False
                            If strValue.Length > 160 Then
                                strFailReason_OUT = String.Format("charity name longer than max (160), is {0}", strValue.Length)
                            Else
                                strFailReason_OUT = "invalid charity name"
                            End If
                        End If
                    End If
                    ' A rejected name is never stored, and the error flag set in ParseValues stops
                    ' that missing name from being reported twice.
                    If AddValue Then
                        objConnectedCharity.Data.NameConnectedCharity = strValue
                    End If
                ' Columns mapped to Ignore are accepted and their value is discarded.
                Case GPConfig.EHeaderConnectedCharities.Ignore
            End Select

        End If

    End Function


    ''' <summary>
    ''' The count includes lines rejected for exceeding the 1,000-line limit. The writer is created
    ''' on the first call, and the StreamWriter path constructor overwrites any existing file of
    ''' that name.
    ''' </summary>
    Private Sub WriteFailedLine(ByVal strLine As String, ByVal strFailReason As String)

    mintFailedLineCount += 1

    If mswFailed Is Nothing Then

      mswFailed = New System.IO.StreamWriter(mstrFailedFilename)
      ' The header row is written only once, at the moment the file is created.
      If Not (mstrHeaderRow Is Nothing) Then
        mswFailed.WriteLine(mstrHeaderRow)
      End If
    End If

    ' A reason that contains a comma is wrapped in quotes so it stays a single CSV field, e.g. the
    ' "longer than max (160), is 175" message.
    If strFailReason.Contains(",") Then strFailReason = """" & strFailReason & """"
    ' The original line is copied unchanged and the reason is appended as one extra last column.
    mswFailed.WriteLine("{0},{1}", strLine, strFailReason)

  End Sub


#Region " output information "

	''' <summary>
	''' Never reset by the class, so each call to CreateReclaimFrom on the same instance adds to the
	''' total.
	''' </summary>
	Private mintFailedLineCount As Integer = 0
	Private mstrHeaderRow As String = Nothing

	Friend ReadOnly Property CountFailedLines As Integer
		Get
			Return Me.mintFailedLineCount
		End Get
	End Property

	Friend ReadOnly Property FilenameFailed As String
		Get
			' Set at the start of CreateReclaimFrom even when no line fails and the file is never
			' created.
			Return mstrFailedFilename
		End Get
	End Property
#End Region

End Class
