''' <summary>
''' Startup module for both modes. With no arguments it runs the window; otherwise it parses options
''' into a fresh GPConfig, validates them and hands the run to GPManager without any window.
''' </summary>
Module GPStartup

    'The entry point for all TorvaRa processing
    Public Sub Main()
        'This entry point is used to produce modes that respond to command
        'line arguments. If the command line is empty the GUI will be launched,
        'otherwise the GUI is bypassed
        Dim lstrArgs = My.Application.CommandLineArgs

        Console.WriteLine("Loading TorvaRa.")

        'Launch graphical interface
        If lstrArgs.Count = 0 Then
            'Set up and launch application
            Application.EnableVisualStyles()
            Console.WriteLine("Launch graphical interface.")
            ' Application.Run blocks until the main form closes, so Main returns only when the
            ' window is shut.
            Application.Run(New FGPMain)
        Else
            'If there is a command line, interpret it and run.
            'We should look at all of the arguments and check whether
            'they are safe. We don't care that we are losing the file
            'references if there is a huge number.
            Const constMaxArgs = 100

            ' Duplicate checking is switched on for every unattended run before any option is
            ' read.
            mobjConfig = New GPConfig
            mobjConfig.IsCheckForDuplicates = True

            'Look at the arguments and set values accordingly
            Dim i As Integer = 0
            'Used to check that donations or correlationID is given
            Dim blnDonationsGiven As Boolean = False
            Dim blnCorrelationIDGiven As Boolean = False
            Dim blnOtherIncomeGiven As Boolean = False
            Dim blnSmallDonationsGiven As Boolean = False
            Dim blnConnectedCharitiesGiven As Boolean = False
            Dim blnOverclaimAdjustmentGiven As Boolean = False
            Dim blnDataGiven As Boolean = False 'If true one of the data inputs has been given

            ' Only the first 100 arguments are read; anything beyond is dropped with no message.
            Dim limit = lstrArgs.Count
            If limit > constMaxArgs Then
                limit = constMaxArgs
            End If

            ' The loop tests at the bottom, so the first argument is read before any check; this
            ' branch is only reached with at least one argument.
            Do
                ' Options are matched case-insensitively, but the values that follow are kept
                ' exactly as typed. An argument matching no case is skipped silently.
                Select Case lstrArgs.Item(i).ToLower
                    Case "-d" 'Donations file defined by next argument
                        ' Options taking a value step i onto it here, so the value is consumed and
                        ' never read as an option itself.
                        i += 1
                        If i >= limit Then Exit Select
                        ' GetFullPath resolves a relative path against the current working
                        ' directory, so the existence checks and messages below show the absolute
                        ' path.
                        mobjConfig.FilenameDonations = IO.Path.GetFullPath(lstrArgs.Item(i))
                        blnDonationsGiven = True

                    Case "-i" 'Timed out submission. Get the record from that
                        i += 1
                        If i >= limit Then Exit Select
                        mobjConfig.CorrelationID = lstrArgs.Item(i)
                        blnCorrelationIDGiven = True

                    Case "-c" ' Config file defined by next argument
                        i += 1
                        If i >= limit Then Exit Select
                        mobjConfig.FilenameConfig = IO.Path.GetFullPath(lstrArgs.Item(i))

                    Case "-r" ' Reclaim Date given - date set up in following argument
                        i += 1
                        If i >= limit Then Exit Select
                        ' A bad date does not stop parsing; it only raises the error count, which
                        ' is checked after the loop.
                        GetAndCheckReclaimDate(lstrArgs.Item(i))

                    Case "-s"
                        ' Silence applies only to messages raised after this option is parsed, so
                        ' a bad -r placed before -s is still printed.
                        mobjConfig.IsSilent = True
                        'No need to assign the next value.

                    Case "-createonly"
                        mobjConfig.IsCreateOnly = True
                        'No need to assign the next value.

                    Case "-oi" 'Other Income file, defined by the next argument
                        i += 1
                        If i >= limit Then Exit Select
                        mobjConfig.FilenameOtherIncome = IO.Path.GetFullPath(lstrArgs.Item(i))
                        blnOtherIncomeGiven = True

                    Case "-sd"  'Small donations file defined by next argument
                        i += 1
                        If i >= limit Then Exit Select
                        mobjConfig.FilenameSmallDonations = IO.Path.GetFullPath(lstrArgs.Item(i))
                        blnSmallDonationsGiven = True

                    Case "-cc" 'Connected charities file defined by next argument
                        i += 1
                        If i >= limit Then Exit Select
                        mobjConfig.FilenameConnectedCharities = IO.Path.GetFullPath(lstrArgs.Item(i))
                        blnConnectedCharitiesGiven = True

                    Case "-adj" 'Overclaim adjustment file defined by the next argument
                        i += 1
                        If i >= limit Then Exit Select
                        mobjConfig.FilenameOverclaimAdjustment = IO.Path.GetFullPath(lstrArgs.Item(i))
                        blnOverclaimAdjustmentGiven = True

                    Case "/h", "-h", "/?", "-?"
                        ' Help wins over everything else: the usage is printed and the run stops,
                        ' even if valid options came earlier.
                        ArgsError()
                        Return

                End Select
                ' Moves past the option, or past its value when the case has already advanced i.
                i += 1
            Loop While i < limit

            ' An option that takes a value came last, without its value.
            If i > limit Then mintErrCount += 1

            'Check that we have enough arguments
            blnDataGiven = blnDonationsGiven OrElse blnOtherIncomeGiven _
                OrElse blnOverclaimAdjustmentGiven _
                OrElse blnSmallDonationsGiven

            ' Exactly one source is allowed: a correlation ID, or at least one of the donations,
            ' other income, small donations or overclaim files. -cc does not count, so "-cc b.csv"
            ' alone is rejected, as is "-d a.csv -i X".
            If (blnCorrelationIDGiven AndAlso blnDataGiven) _
                OrElse (Not blnCorrelationIDGiven AndAlso Not blnDataGiven) Then
                Console.WriteLine("One of an extract file and the CorrelationID are required")
                ArgsError()
                Return
            End If

            'If there are errors so far, just exit
            If mintErrCount > 0 Then
                ArgsError()
                Return
            End If

            'Check that the main data files exist
            Dim blnAnyFileAbsent = False
            ' Only a data run checks files; with -i nothing is checked, including any -cc file
            ' given with it.
            If (blnDataGiven) Then
                If (blnDonationsGiven AndAlso Not IO.File.Exists(mobjConfig.FilenameDonations)) Then
                    Console.WriteLine("The donations CSV file '{0}' could not be found.", mobjConfig.FilenameDonations)
                    blnAnyFileAbsent = True
                End If
                If (blnOtherIncomeGiven AndAlso Not IO.File.Exists(mobjConfig.FilenameOtherIncome)) Then
                    Console.WriteLine("The other income CSV file '{0}' could not be found.", mobjConfig.FilenameOtherIncome)
                    blnAnyFileAbsent = True
                End If
                If (blnSmallDonationsGiven AndAlso Not IO.File.Exists(mobjConfig.FilenameSmallDonations)) Then
                    Console.WriteLine("The small donations CSV file '{0}' could not be found.", mobjConfig.FilenameSmallDonations)
                    blnAnyFileAbsent = True
                End If
                If (blnConnectedCharitiesGiven AndAlso Not IO.File.Exists(mobjConfig.FilenameConnectedCharities)) Then
                    Console.WriteLine("The connected charities CSV file '{0}' could not be found.", mobjConfig.FilenameConnectedCharities)
                    blnAnyFileAbsent = True
                End If
                If (blnOverclaimAdjustmentGiven AndAlso Not IO.File.Exists(mobjConfig.FilenameOverclaimAdjustment)) Then
                    Console.WriteLine("The overclaim adjustment CSV file '{0}' could not be found.", mobjConfig.FilenameOverclaimAdjustment)
                    blnAnyFileAbsent = True
                End If
                ' Every missing file is reported before stopping; this exit prints no usage and
                ' does not raise the error count.
                If blnAnyFileAbsent Then
                    Return
                End If
            End If

            'Set app running and reference to its object in the main form
            mobjManager = New GPManager(mobjConfig)

            'Run the app
            mobjManager.ProcessFromConsole()
        End If
    End Sub

    ''' <summary>
    ''' Accepts a date from one year before today up to today, both ends included. IsDate and CType
    ''' both parse with the current culture. A value with a time after midnight on today counts as
    ''' future, because Date.Today has no time part. A rejected date leaves DateReclaim unchanged.
    ''' </summary>
    Private Sub GetAndCheckReclaimDate(strDate As String)
        Dim datReclaim As Date
        If Not IsDate(strDate) Then
            Show_ErrorMessage(
                $"The value given for the reclaim date [{strDate}] is not valid")
        Else
            datReclaim = CType(strDate, Date)
            Select Case datReclaim
                Case > Date.Today
                    Show_ErrorMessage(
                        $"The value given for the reclaim date [{strDate}] is in the future")
                Case < Date.Today.AddYears(-1)
                    Show_ErrorMessage(
                        $"The value given for the reclaim date [{strDate}] is more than a year ago")
                Case Else
                    mobjConfig.DateReclaim = datReclaim
            End Select
        End If
    End Sub

    Private Sub ArgsError()
        Console.WriteLine("")
        Console.WriteLine("The valid arguments are:-")
        Console.WriteLine("-d {donorfile.csv}       Path for the comma separated value (CSV) file containing")
        Console.WriteLine("                         the extracted donations")
        Console.WriteLine("-c {TorvaRaConfig.xml}   Path for the configuration file")
        Console.WriteLine("-r {ReclaimDate}         End date for reclaim period. Today if not set explicitly.")
        Console.WriteLine("-s                       Silent (don't write to console)")
        Console.WriteLine("-createonly              Parse and create the files but do not send")
        Console.WriteLine("")
        Console.WriteLine("The above are the main files usually associated with a Gift Aid reclaim submission")
        Console.WriteLine("The following are less common")
        Console.WriteLine("-i {CorrelationID}       The correlation ID of a previously timed out submission (rare)")
        Console.WriteLine("")
        Console.WriteLine("-oi {otherincome.csv}    Path for the CSV file for other income")
        Console.WriteLine("-sd {smalldonations.csv} Path for the CSV file for GASDS")
        Console.WriteLine("-cc {connectedcharities.csv}    Path for the CSV file for connected")
        Console.WriteLine("                             charities (only used with GASDS)")
        Console.WriteLine("-adj {overclaimadj.csv}  Path for a CSV file containing overclaim adjustment")
        Console.WriteLine("")
        Console.WriteLine("Either a CSV extract file or the CorrelationID must be supplied")
        Console.WriteLine("The configuration path will default to the folder containing TorvaRa.exe")
        Console.WriteLine("if not explicitly given.")
    End Sub

    Private WithEvents mobjConfig As GPConfig

    Private WithEvents mobjManager As GPManager

    ''' <summary>
    ''' Counts every error raised through Show_ErrorMessage; any count above zero stops the console
    ''' run before GPManager is created.
    ''' </summary>
    Private mintErrCount As Integer = 0

    ''' <summary>
    ''' Called directly by the date check and, through the Handles clause, for events from the
    ''' config and manager; WithEvents on both fields is what lets that clause bind.
    ''' </summary>
    Private Sub Show_ErrorMessage(strMessage As String) _
        Handles mobjConfig.ErrorMessage,
            mobjManager.ErrorMessage 'No dupe handles if we ever inherit

        If Not mobjConfig.IsSilent Then
            Console.WriteLine(strMessage)
        End If
        ' Counted even when silent, so a silent run still stops on errors.
        mintErrCount += 1
    End Sub

    ''' <summary>
    ''' Returns schema version based on date of running program
    ''' </summary>
    Friend Function TypeOfSchemaVersionFromSystemDate() _
        As MEnums.ESchemaVersion

        ' Compared with the local clock; from midnight on the change day onward the newer schema
        ' is returned.
        Select Case Date.Now
            Case < DateSerial(2015, 4, 6)
                Return MEnums.ESchemaVersion.Version1_20130406
            Case Else
                Return MEnums.ESchemaVersion.Version2_20150406
        End Select

    End Function

End Module
