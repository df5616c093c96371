''' <summary>
''' The command-line jobs, run as the program's user runs them.
''' </summary>
Public Class RunTests

    <Fact>
    Public Sub UsageAndBadArgumentsStopTheRun()
        Dim strFolder As String = NewFolder()
        Dim strUsage As String = "The valid arguments are:-"

        ' "-h" shows the usage even after valid arguments, and so does a "-c" with no value after
        ' it.
        Assert.Contains(strUsage, RunProgram(strFolder, "-d", "a.csv", "-h"))
        Assert.Contains(strUsage, RunProgram(strFolder, "-d", "a.csv", "-c"))
        ' Without an extract or a correlation ID, the message is followed by a blank line and then
        ' the usage.
        Assert.Contains("One of an extract file and the CorrelationID are required" & Environment.NewLine & Environment.NewLine & strUsage, RunProgram(strFolder, "-r", DaysAgo(1)))
        ' Giving both an extract and an ID is refused with the same message, so exactly one of
        ' them is needed.
        Assert.Contains("One of an extract file and the CorrelationID are required", RunProgram(strFolder, "-d", "a.csv", "-i", "0123456789ABCDEF0123456789ABCDEF"))
        Assert.Contains("The value given for the reclaim date [notadate] is not valid", RunProgram(strFolder, "-d", "a.csv", "-r", "notadate"))
        ' The reclaim date must lie between a year ago and today. Tomorrow and 400 days back both
        ' fail.
        Assert.Contains("is in the future", RunProgram(strFolder, "-d", "a.csv", "-r", DaysAgo(-1)))
        Assert.Contains("is more than a year ago", RunProgram(strFolder, "-d", "a.csv", "-r", DaysAgo(400)))
        ' Both missing files are named by their full paths under the run folder, and no usage text
        ' follows.
        Dim strMissing As String = RunProgram(strFolder, "-d", "a.csv", "-oi", "b.csv")
        Assert.Contains(String.Format("The donations CSV file '{0}' could not be found.", Path.Combine(strFolder, "a.csv")), strMissing)
        Assert.Contains(String.Format("The other income CSV file '{0}' could not be found.", Path.Combine(strFolder, "b.csv")), strMissing)
        Assert.DoesNotContain(strUsage, strMissing)
    End Sub

    <Fact>
    Public Sub CreateOnlySavesTheClaimAndSendsNothing()
        Dim strFolder As String = NewFolder()
        ' The extract names passed below are relative, so they resolve against this folder.
        Environment.CurrentDirectory = strFolder
        WriteExtracts()

        ' With -createonly the claim is built and saved, and the log and failed rows are written,
        ' but nothing is sent, so no receipt appears.
        RunProgram(strFolder, "-c", WriteSettings(strFolder), "-d", "donations.csv", "-oi", "income.csv", "-sd", "gasds.csv",
                   "-cc", "connected.csv", "-adj", "overclaim.csv", "-createonly")

        Assert.Contains("<GAD>", File.ReadAllText(Saved(strFolder, "Submission.xml")))
        Dim strLog As String = File.ReadAllText(Saved(strFolder, "Log.txt"))
        ' One donation row is rejected for its future date, shown as the last failed line, and the
        ' other three are submitted.
        Assert.Contains("1 row in the donations file was rejected", strLog)
        Assert.Contains("3 donations will be submitted totalling", strLog)
        Assert.Contains("2 small donation entries will be submitted totalling", strLog)
        Assert.Contains(",date is after the reclaim date", File.ReadAllLines(Path.Combine(strFolder, "Output", "donations_Failed.csv")).Last)
        Assert.False(File.Exists(Saved(strFolder, "Receipt.xml")))
    End Sub

    <Fact>
    Public Sub TheClaimIsSentPolledReceiptedAndDeleted()
        Dim strFolder As String = NewFolder()
        Dim objGateway As New CGatewayStub(1, 1)
        Environment.CurrentDirectory = strFolder
        WriteExtracts()
        ' The Debug folder has to exist before the run, because every message sent and received is
        ' saved into it.
        Directory.CreateDirectory("Debug")
        WithGateway(objGateway,
            Sub()
                Dim strOutput As String = RunProgram(strFolder, "-c", WriteSettings(strFolder, strCompress:="Y", strDebugFolder:="Debug"), "-d", "donations.csv")

                Assert.Contains("Message Acknowledged by Gateway", strOutput)
                Assert.Contains("Gateway resources released. Transaction complete.", strOutput)
                Assert.Contains("charity AB12345 with 3 gifts totalling 135.50 GBP", File.ReadAllText(Saved(strFolder, "Receipt.xml")))
                ' Each debug file name loses its first 20 characters. The expected list fixes the
                ' whole conversation: a submission, two poll rounds and a delete, each as a sent
                ' and received pair.
                Assert.Equal({"Submission_Sent", "Submission_Received", "Poll_Sent", "Poll_Received", "Poll_Sent", "Poll_Received", "Delete_Sent", "Delete_Received"},
                             Directory.GetFiles("Debug").OrderBy(Function(strFile) strFile).Select(Function(strFile) Path.GetFileNameWithoutExtension(strFile).Substring(20)))
            End Sub)
    End Sub

    <Fact>
    Public Sub PastThePollLimitTheCorrelationIDIsSavedAndMinusIFinishes()
        Dim strFolder As String = NewFolder()
        Dim objGateway As New CGatewayStub(2, 1)
        Environment.CurrentDirectory = strFolder
        WriteExtracts()
        WithGateway(objGateway,
            Sub()
                ' A limit of two polls makes the first run stop before the stub answers.
                Dim strSettings As String = WriteSettings(strFolder, intMaxPoll:=2)
                ' The first run gives up, prints the correlation ID, and saves it to
                ' CorrelationID.txt for the -i run.
                Assert.Contains("Try polling again later using CorrelationID=", RunProgram(strFolder, "-c", strSettings, "-d", "donations.csv"))
                Dim strCorrelationID As String = File.ReadAllText(Saved(strFolder, "CorrelationID.txt")).Trim
                Assert.True(MUtils.IsValidCorrelationID(strCorrelationID))
                Assert.False(File.Exists(Saved(strFolder, "Receipt.xml")))

                ' Polling with the saved ID fetches the receipt and releases the gateway
                ' resources.
                Assert.Contains("Gateway resources released", RunProgram(strFolder, "-c", strSettings, "-i", strCorrelationID))
                Assert.Contains("with 3 gifts totalling 135.50 GBP", File.ReadAllText(Saved(strFolder, "Receipt.xml")))
                ' Once deleted, the same ID is unknown, and a second poll reports error 2000.
                Assert.Contains("Error 2000 (fatal): The CorrelationID [" & strCorrelationID & "] is not known", RunProgram(strFolder, "-c", strSettings, "-i", strCorrelationID))
            End Sub)
    End Sub

    <Fact>
    Public Sub SettingsFaultsStopTheRunEvenWhenSilent()
        Dim strFolder As String = NewFolder()
        Environment.CurrentDirectory = strFolder
        WriteExtracts()
        ' A Live endpoint together with the default trial licence and no username gives the config
        ' faults.
        Dim strSettings As String = WriteSettings(strFolder, strEndPoint:="Live")

        Dim strOutput As String = RunProgram(strFolder, "-c", strSettings, "-d", "donations.csv")
        Assert.Contains("CONFIG: The Licence is a trial one so submissions cannot be made to the live Gateway", strOutput)
        Assert.Contains("CONFIG: There is no Gateway Username", strOutput)
        ' With "-s" the faults are not printed, and only the loading line appears, yet the run
        ' still stops before any Submission.xml is saved.
        Assert.Equal("Loading TorvaRa." & Environment.NewLine, RunProgram(strFolder, "-s", "-c", strSettings, "-d", "donations.csv"))
        Assert.False(File.Exists(Saved(strFolder, "Submission.xml")))
    End Sub

End Class
