''' <summary>
''' The branches of the conversation with the gateway, against its stand-in.
''' </summary>
Public Class GatewayTests

    ''' <summary>
    ''' Builds a CGatewayStub that needs intPollsNeeded polls before it answers, and a
    ''' CGatewayCommunicate that stops after intMaxPoll polls and points at CGatewayStub.URL. It
    ''' records every state change in order, submits the message inside WithGateway, and returns the
    ''' states together with the communicator for further checks.
    ''' </summary>
    Private Shared Function Converse(strMessage As String, enmType As MEnums.EGatewaySubmissionType, intPollsNeeded As Integer,
                                     Optional intMaxPoll As Integer = 5) As (States As List(Of MEnums.EGatewayCurrentState), Gateway As CGatewayCommunicate)
        Dim lstStates As New List(Of MEnums.EGatewayCurrentState)
        Dim objGateway As New CGatewayStub(intPollsNeeded, 0)
        Dim objCommunicate As New CGatewayCommunicate(intMaxPoll, MEnums.EGatewayEndpointType.LocalTestService, Nothing, CGatewayStub.URL)
        ' The handler is attached before Submit so that the first state change is recorded too.
        AddHandler objCommunicate.GatewayMessageStateChange, Sub(enmState, objSender) lstStates.Add(enmState)
        WithGateway(objGateway, Sub() objCommunicate.Submit(strMessage, enmType))
        Return (lstStates, objCommunicate)
    End Function

    <Fact>
    Public Sub AtThePollLimitTheClaimIsLeftToTryLater()
        ' The stub needs three polls but the limit is two, so the conversation stops at
        ' TryAgainLater. It still holds a valid correlation ID for a later poll.
        Dim objRun = Converse(CreateClaim(NewFolder()), MEnums.EGatewaySubmissionType.SubmissionRequest, 3, 2)

        Assert.Equal({MEnums.EGatewayCurrentState.ClaimSubmitted, MEnums.EGatewayCurrentState.Acknowledgement, MEnums.EGatewayCurrentState.Polling,
                      MEnums.EGatewayCurrentState.Polling, MEnums.EGatewayCurrentState.TryAgainLater}, objRun.States.ToArray)
        Assert.Equal(2, objRun.Gateway.NumberPollCount)
        Assert.True(MUtils.IsValidCorrelationID(objRun.Gateway.TextCorrelationID))
    End Sub

    <Fact>
    Public Sub AnUnknownCorrelationIDIsAnErrorThenADelete()
        ' Polling an ID the stub never issued gives error 2000. A delete is then tried, and it
        ' fails too, which ends in ErrorOnDelete.
        Dim objRun = Converse(New CGatewayCreatePoll().CreateMessage("0123456789ABCDEF0123456789ABCDEF"), MEnums.EGatewaySubmissionType.SubmissionPoll, 0)

        Assert.Equal({MEnums.EGatewayCurrentState.Polling, MEnums.EGatewayCurrentState.IsError, MEnums.EGatewayCurrentState.DeleteResources,
                      MEnums.EGatewayCurrentState.ErrorOnDelete}, objRun.States.ToArray)
        Assert.Equal(2000, objRun.Gateway.ListOfGatewayError.Single.Number)
    End Sub

    <Fact>
    Public Sub AClaimRefusedWithoutCorrelationIDIsNotDeleted()
        ' The changed total breaks the IRmark, so the claim is refused before any correlation ID
        ' exists and no delete state follows.
        Dim strTampered As String = CreateClaim(NewFolder()).Replace("<Total>100.00</Total>", "<Total>100.01</Total>")
        Dim objRun = Converse(strTampered, MEnums.EGatewaySubmissionType.SubmissionRequest, 0)

        Assert.Equal({MEnums.EGatewayCurrentState.ClaimSubmitted, MEnums.EGatewayCurrentState.IsError}, objRun.States.ToArray)
        Assert.Equal("Error 3001 (fatal): The IRmark does not match the body of the message", objRun.Gateway.ListOfGatewayError.Single.ToString)
    End Sub

    <Fact>
    Public Sub NoAnswerIsASubmissionError()
        ' Nothing is wrapped in WithGateway here, so no answer arrives and the only state is
        ' SubmissionError.
        Dim lstStates As New List(Of MEnums.EGatewayCurrentState)
        Dim objCommunicate As New CGatewayCommunicate(5, MEnums.EGatewayEndpointType.LocalTestService, Nothing, CGatewayStub.URL)
        AddHandler objCommunicate.GatewayMessageStateChange, Sub(enmState, objSender) lstStates.Add(enmState)

        objCommunicate.Submit(CreateClaim(NewFolder()), MEnums.EGatewaySubmissionType.SubmissionRequest)

        Assert.Equal({MEnums.EGatewayCurrentState.SubmissionError}, lstStates.ToArray)
        Assert.StartsWith("The gateway could not be reached", objCommunicate.TextSubmissionError)
    End Sub

End Class
