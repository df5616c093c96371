''' <summary>
''' Builds the message that polls the gateway for the answer to a submission, given its
''' CorrelationID. The same message with another qualifier and function asks the gateway to delete
''' the submission's resources.
''' </summary>
Friend Class CGatewayCreatePoll

    Friend Function CreateMessage(ByVal strCorrelationID As String,
                                  Optional ByVal strQualifier As String = "poll",
                                  Optional ByVal strFunction As String = "submit") As String
        Return _
            <GovTalkMessage xmlns="http://www.govtalk.gov.uk/CM/envelope">
                <EnvelopeVersion>2.0</EnvelopeVersion>
                <Header>
                    <MessageDetails>
                        <Class>HMRC-CHAR-CLM</Class>
                        <Qualifier><%= strQualifier %></Qualifier>
                        <Function><%= strFunction %></Function>
                        <CorrelationID><%= strCorrelationID.Trim %></CorrelationID>
                        <Transformation>XML</Transformation>
                    </MessageDetails>
                    <SenderDetails/>
                </Header>
                <GovTalkDetails>
                    <Keys/>
                </GovTalkDetails>
                <Body/>
            </GovTalkMessage>.ToString
    End Function

End Class
