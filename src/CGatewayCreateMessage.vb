''' <summary>
''' Builds the gateway submission message of a charity's repayment claim (R68) from the charity,
''' the reclaim and the software's version. The IRmark element is left empty for
''' CGatewayIRmarkCreator to fill.
''' </summary>
Friend Class CGatewayCreateMessage

    ''' <summary>
    ''' Raised when the data cannot make a valid claim, such as a required value that is missing.
    ''' </summary>
    Friend Event XMLError(ByVal strMessage As String)

    ''' <summary>
    ''' The charity, the reclaim and the version must all be set before CreateMessageWithoutIRmark.
    ''' The charity gives the claim's identity and connected charities, and the reclaim gives its
    ''' gifts, income, small donations and overclaims.
    ''' </summary>
    Friend ObjectCharity As CCharity
    Friend ObjectReclaim As CReclaim
    ''' <summary>
    ''' Its Major, Minor and Build numbers are joined as the channel Version, so 2, 5 and 17 give
    ''' 2.5.17.
    ''' </summary>
    Friend ObjectVersion As CVersion
    ''' <summary>
    ''' "Vendor|Product": the name of the maker and of the product that send the claim.
    ''' </summary>
    Friend NameProduct As String
    ''' <summary>
    ''' With this set the claim travels gzip-compressed and Base64-encoded in Body/CompressedPart.
    ''' </summary>
    Friend IsCompressed As Boolean

    ''' <summary>
    ''' These are fixed by the constructor: the endpoint picks GatewayTest, the schema version picks
    ''' the claim's namespace, and the authentication fills SenderDetails.
    ''' </summary>
    Private menmEndpointType As MEnums.EGatewayEndpointType
    Private menmSchemaVersion As MEnums.ESchemaVersion
    Private mobjAuthentication As CGatewayAuthentication

    Friend Sub New(ByVal enmEndpointType As MEnums.EGatewayEndpointType,
                   ByVal enmSchemaVersion As MEnums.ESchemaVersion,
                   ByVal objAuthentication As CGatewayAuthentication)
        menmEndpointType = enmEndpointType
        menmSchemaVersion = enmSchemaVersion
        mobjAuthentication = objAuthentication
    End Sub

    ''' <summary>
    ''' Builds the claim with CreateIRenvelope, packs it when IsCompressed is set, and wraps it in
    ''' the GovTalk envelope. The result's IRmark and CorrelationID are both empty.
    ''' </summary>
    Friend Function CreateMessageWithoutIRmark() As String
        Dim xEnvelope As XElement = CreateIRenvelope()
        Dim xBody As XElement = xEnvelope
        ' Name takes the first part and Product the last, so Maker|Tool gives Maker and Tool. A
        ' name without a bar gives the whole text to both, and the middle part of Maker|Suite|Tool
        ' is dropped.
        Dim astrProduct() As String = NameProduct.Split("|"c)

        If IsCompressed Then
            ' The claim is compressed as unindented text, still holding its empty IRmark;
            ' CGatewayIRmarkCreator unpacks it, fills the IRmark and packs it again.
            xBody = <CompressedPart xmlns="http://www.govtalk.gov.uk/CM/envelope" Type="gzip"><%=
                        Compress(xEnvelope.ToString(SaveOptions.DisableFormatting)) %></CompressedPart>
        End If

        ' GatewayTest is 0 only for the live gateway and 1 for any other endpoint. The password
        ' goes as plain text under the clear method, and the charity number is the CHARID key both
        ' here and in the claim.
        Return _
            <GovTalkMessage xmlns="http://www.govtalk.gov.uk/CM/envelope">
                <EnvelopeVersion>2.0</EnvelopeVersion>
                <Header>
                    <MessageDetails>
                        <Class>HMRC-CHAR-CLM</Class>
                        <Qualifier>request</Qualifier>
                        <Function>submit</Function>
                        <CorrelationID></CorrelationID>
                        <Transformation>XML</Transformation>
                        <GatewayTest><%= If(menmEndpointType = MEnums.EGatewayEndpointType.LiveGateway, "0", "1") %></GatewayTest>
                    </MessageDetails>
                    <SenderDetails>
                        <IDAuthentication>
                            <SenderID><%= mobjAuthentication.IDSender %></SenderID>
                            <Authentication>
                                <Method><%= MEnums.EGatewayAuthenticationMethod.clear.ToString %></Method>
                                <Role>principal</Role>
                                <Value><%= mobjAuthentication.Password %></Value>
                            </Authentication>
                        </IDAuthentication>
                    </SenderDetails>
                </Header>
                <GovTalkDetails>
                    <Keys>
                        <Key Type="CHARID"><%= ObjectCharity.Data.CharityNumber %></Key>
                    </Keys>
                    <TargetDetails>
                        <Organisation>IR</Organisation>
                    </TargetDetails>
                    <ChannelRouting>
                        <Channel>
                            <Name><%= astrProduct(0) %></Name>
                            <Product><%= astrProduct(astrProduct.Length - 1) %></Product>
                            <Version><%= String.Format("{0}.{1}.{2}", ObjectVersion.Data.NumberMajor, ObjectVersion.Data.NumberMinor, ObjectVersion.Data.NumberBuild) %></Version>
                        </Channel>
                    </ChannelRouting>
                </GovTalkDetails>
                <Body><%= xBody %></Body>
            </GovTalkMessage>.ToString
    End Function

    ''' <summary>
    ''' The claim itself, in the namespace of the schema version.
    ''' </summary>
    Private Function CreateIRenvelope() As XElement
        Dim objCharity As CCharityData = ObjectCharity.Data
        Dim objReclaim As CReclaimData = ObjectReclaim.Data
        ' Only the first reclaim period goes into the claim, so the reclaim must hold at least
        ' one.
        Dim objPeriod As CReclaimPeriod = ObjectReclaim.ListOfReclaimPeriod(0)
        Dim xNamespace As XNamespace = "http://www.govtalk.gov.uk/taxation/charities/r68/2"
        Dim xEnvelope As XElement

        ' Version1_20130406 uses the r68/1 namespace; every other schema version keeps r68/2.
        If menmSchemaVersion = MEnums.ESchemaVersion.Version1_20130406 Then xNamespace = "http://www.govtalk.gov.uk/taxation/charities/r68/1"
        ' Each missing or blank value raises XMLError but does not stop the build, so the message
        ' is still made with the empty value and the handler decides what follows.
        CheckRequired("charity name", objCharity.CharityName)
        CheckRequired("charity reference", objCharity.CharityNumber)
        CheckRequired("postcode of the authorised official or trustee", objCharity.ManagerPostCode)
        CheckRequired("contact telephone number", objCharity.ManagerTelephone)

        ' Elements here and in the helpers are made without a namespace and moved into xNamespace
        ' afterwards. A Trustee manager writes only the trustee name; any other type writes
        ' OffName, with Ttl only when a title is given. OtherInfo appears only when the reclaim
        ' has a note.
        xEnvelope =
            <IRenvelope>
                <IRheader>
                    <Keys>
                        <Key Type="CHARID"><%= objCharity.CharityNumber %></Key>
                    </Keys>
                    <PeriodEnd><%= TextDate(objReclaim.DateReclaim) %></PeriodEnd>
                    <DefaultCurrency>GBP</DefaultCurrency>
                    <IRmark Type="generic"></IRmark>
                    <Sender><%= MEnums.ESender.Other.ToString %></Sender>
                </IRheader>
                <R68>
                    <AuthOfficial>
                        <%= If(objCharity.ManagerType = MEnums.EManagerType.Trustee,
                            <Trustee><%= objCharity.ManagerNameTrustee %></Trustee>,
                            <OffName>
                                <%= ElementIfGiven("Ttl", objCharity.ManagerTitle) %>
                                <Fore><%= objCharity.ManagerForename %></Fore>
                                <Sur><%= objCharity.ManagerSurname %></Sur>
                            </OffName>) %>
                        <OffID>
                            <Postcode><%= objCharity.ManagerPostCode %></Postcode>
                        </OffID>
                        <Phone><%= objCharity.ManagerTelephone %></Phone>
                    </AuthOfficial>
                    <Declaration>yes</Declaration>
                    <Claim>
                        <OrgName><%= objCharity.CharityName %></OrgName>
                        <HMRCref><%= objCharity.CharityNumber %></HMRCref>
                        <%= CreateRegulator(objCharity) %>
                        <%= CreateRepayment(objPeriod, objReclaim) %>
                        <%= CreateGASDS(objPeriod, objReclaim) %>
                        <%= If(ObjectReclaim.ObjectNote Is Nothing, Nothing, <OtherInfo><%= ObjectReclaim.ObjectNote.Data.TextNote %></OtherInfo>) %>
                    </Claim>
                </R68>
            </IRenvelope>

        ' Renaming every element, including those from CreateRepayment, CreateGASDS and
        ' ElementIfGiven, puts the whole claim in the schema namespace; attributes such as Type
        ' keep no namespace.
        For Each xElement As XElement In xEnvelope.DescendantsAndSelf
            xElement.Name = xNamespace + xElement.Name.LocalName
        Next
        Return xEnvelope
    End Function

    ''' <summary>
    ''' CCEW, CCNI and OSCR are written by their enum names, and Other writes NameRegulatorOther
    ''' instead. Any other value, including the default, declares no regulator.
    ''' </summary>
    Private Function CreateRegulator(ByVal objCharity As CCharityData) As XElement
        Select Case objCharity.TypeOfRegulator
            Case MEnums.ERegulator.CCEW, MEnums.ERegulator.CCNI, MEnums.ERegulator.OSCR
                Return <Regulator><RegName><%= objCharity.TypeOfRegulator.ToString %></RegName><RegNo><%= objCharity.RegulatorNumber %></RegNo></Regulator>
            Case MEnums.ERegulator.Other
                Return <Regulator><OtherReg><%= objCharity.NameRegulatorOther %></OtherReg><RegNo><%= objCharity.RegulatorNumber %></RegNo></Regulator>
            Case Else
                Return <Regulator><NoReg>yes</NoReg></Regulator>
        End Select
    End Function

    ''' <summary>
    ''' The gifts and other income, with the main overclaim; Nothing when there are neither.
    ''' </summary>
    Private Function CreateRepayment(ByVal objPeriod As CReclaimPeriod, ByVal objReclaim As CReclaimData) As XElement
        ' Nothing embedded in the XML adds no element, so a period with no gifts and no other
        ' income gives no Repayment, and its main overclaim adjustment is not written either.
        If objPeriod.ListOfGifts.Count + objPeriod.ListOfOtherIncome.Count = 0 Then Return Nothing

        ' A gift dated gdtmMinDate counts as undated; each one is reported with its amount and
        ' donor surname, yet is still written below with that date.
        For Each objGift As CGift In objPeriod.ListOfGifts.Where(Function(objCheck) objCheck.Data.DateGift = gdtmMinDate)
            RaiseEvent XMLError(String.Format("The gift of {0} from {1} has no date", TextAmount(objGift.Data.AmountGift), objGift.ObjectDonor.Data.NameSurname))
        Next

        ' House falls back to AddressRoad only when AddressHouseName is Nothing, not when it is
        ' empty. An overseas donor writes Overseas instead of a postcode. Sponsored needs a donor
        ' reference marked as a sponsored appeal. EarliestGAdate is the least gift date, so gifts
        ' of 2025-05-01 and 2025-03-10 give 2025-03-10. Adjustment appears only for an amount
        ' above zero.
        Return _
            <Repayment>
                <%= From objGift In objPeriod.ListOfGifts Let objDonor = objGift.ObjectDonor.Data Select
                    <GAD>
                        <Donor>
                            <%= ElementIfGiven("Ttl", objDonor.NameTitle) %>
                            <Fore><%= objDonor.NameForename %></Fore>
                            <Sur><%= objDonor.NameSurname %></Sur>
                            <House><%= If(objDonor.AddressHouseName, objDonor.AddressRoad) %></House>
                            <%= If(objDonor.IsOverseas, <Overseas>yes</Overseas>, ElementIfGiven("Postcode", objDonor.AddressPostcode)) %>
                        </Donor>
                        <%= If(objGift.ObjectDonorReference IsNot Nothing AndAlso objGift.ObjectDonorReference.Data.IsSponsoredAppeal, <Sponsored>yes</Sponsored>, Nothing) %>
                        <Date><%= TextDate(objGift.Data.DateGift) %></Date>
                        <Total><%= TextAmount(objGift.Data.AmountGift) %></Total>
                    </GAD> %>
                <%= If(objPeriod.ListOfGifts.Count = 0, Nothing, <EarliestGAdate><%= TextDate(objPeriod.ListOfGifts.Min(Function(objGift) objGift.Data.DateGift)) %></EarliestGAdate>) %>
                <%= From objIncome In objPeriod.ListOfOtherIncome Select
                    <OtherInc>
                        <Payer><%= objIncome.Data.NamePayer %></Payer>
                        <OIDate><%= TextDate(objIncome.Data.DateIncome) %></OIDate>
                        <Gross><%= TextAmount(objIncome.Data.AmountGross) %></Gross>
                        <Tax><%= TextAmount(objIncome.Data.AmountTaxDeducted) %></Tax>
                    </OtherInc> %>
                <%= If(objReclaim.AmountOverclaimAdjustmentMain > 0, <Adjustment><%= TextAmount(objReclaim.AmountOverclaimAdjustmentMain) %></Adjustment>, Nothing) %>
            </Repayment>
    End Function

    ''' <summary>
    ''' Small donations: the connected charities, the main charity's donations summed by tax year,
    ''' each community building with its donations by tax year, and the small donations overclaim.
    ''' </summary>
    Private Function CreateGASDS(ByVal objPeriod As CReclaimPeriod, ByVal objReclaim As CReclaimData) As XElement
        ' Donations with no community building are the main charity's own. Those with one are
        ' grouped by the building's name, first address line and postcode; because the anonymous
        ' type's properties are Key, two building objects with equal values share one group.
        Dim lstMain = objPeriod.ListOfSmallDonations.Where(Function(objDonations) objDonations.ObjectCommunityBuilding Is Nothing)
        Dim lstBuildings = objPeriod.ListOfSmallDonations.Where(Function(objDonations) objDonations.ObjectCommunityBuilding IsNot Nothing).
            GroupBy(Function(objDonations) New With {Key .Name = objDonations.ObjectCommunityBuilding.Data.AddressBuildingName,
                                                     Key .Address = objDonations.ObjectCommunityBuilding.Data.AddressFirstLine,
                                                     Key .Postcode = objDonations.ObjectCommunityBuilding.Data.AddressPostCode})

        ' ConnectedCharities and CommBldgs say yes when their lists have any entry. Amounts are
        ' summed per tax year of each donation's DateEnd, so donations of 100 and 50 ending in the
        ' same tax year give one GASDSClaim of 150.00. Each building repeats this grouping for its
        ' own donations, and Adj appears only above zero.
        Return _
            <GASDS>
                <ConnectedCharities><%= If(ObjectCharity.ListOfConnectedCharity.Count > 0, "yes", "no") %></ConnectedCharities>
                <%= From objConnected In ObjectCharity.ListOfConnectedCharity Select
                    <Charity>
                        <Name><%= objConnected.Data.NameConnectedCharity %></Name>
                        <HMRCref><%= objConnected.Data.RefConnectedCharity %></HMRCref>
                    </Charity> %>
                <%= From objYear In lstMain.GroupBy(Function(objDonations) TaxYearEnding(objDonations.Data.DateEnd)) Select
                    <GASDSClaim>
                        <Year><%= objYear.Key %></Year>
                        <Amount><%= TextAmount(objYear.Sum(Function(objDonations) objDonations.Data.AmountDonation)) %></Amount>
                    </GASDSClaim> %>
                <CommBldgs><%= If(lstBuildings.Any, "yes", "no") %></CommBldgs>
                <%= From objBuilding In lstBuildings Select
                    <Building>
                        <BldgName><%= objBuilding.Key.Name %></BldgName>
                        <Address><%= objBuilding.Key.Address %></Address>
                        <Postcode><%= objBuilding.Key.Postcode %></Postcode>
                        <%= From objYear In objBuilding.GroupBy(Function(objDonations) TaxYearEnding(objDonations.Data.DateEnd)) Select
                            <BldgClaim>
                                <Year><%= objYear.Key %></Year>
                                <Amount><%= TextAmount(objYear.Sum(Function(objDonations) objDonations.Data.AmountDonation)) %></Amount>
                            </BldgClaim> %>
                    </Building> %>
                <%= If(objReclaim.AmountOverclaimAdjustmentGASDS > 0, <Adj><%= TextAmount(objReclaim.AmountOverclaimAdjustmentGASDS) %></Adj>, Nothing) %>
            </GASDS>
    End Function

    ''' <summary>
    ''' A value of only whitespace counts as missing; the check only raises XMLError and returns.
    ''' </summary>
    Private Sub CheckRequired(ByVal strWhat As String, ByVal strValue As String)
        If String.IsNullOrWhiteSpace(strValue) Then RaiseEvent XMLError(String.Format("The claim cannot be made without a {0}", strWhat))
    End Sub

    ''' <summary>
    ''' A Nothing or empty value gives no element, so optional elements such as Ttl and Postcode are
    ''' left out rather than written empty; a value of spaces is still written.
    ''' </summary>
    Private Shared Function ElementIfGiven(ByVal strName As String, ByVal strValue As String) As XElement
        If String.IsNullOrEmpty(strValue) Then Return Nothing
        Return New XElement(strName, strValue)
    End Function

    ''' <summary>
    ''' The year in which the tax year holding the date ends: 5 April 2026 gives 2026, 6 April 2027.
    ''' </summary>
    Private Shared Function TaxYearEnding(ByVal dtmDate As Date) As Integer
        ' The date is compared with the tax year's start in its own calendar year, and on or after
        ' that start the tax year ends the following year. A time of day on the start date still
        ' counts as on it.
        If dtmDate >= DateSerial(dtmDate.Year, gintTaxStartMonth, gintTaxStartDay) Then Return dtmDate.Year + 1
        Return dtmDate.Year
    End Function

    ''' <summary>
    ''' Invariant culture keeps the form fixed whatever the machine's settings; any time of day is
    ''' dropped.
    ''' </summary>
    Private Shared Function TextDate(ByVal dtmDate As Date) As String
        Return dtmDate.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' The amount always has two decimals, a point and no grouping, so 1234.5 gives 1234.50.
    ''' </summary>
    Private Shared Function TextAmount(ByVal decAmount As Decimal) As String
        Return decAmount.ToString("0.00", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Gzip-compresses the text's UTF-8 bytes and gives them in Base64.
    ''' </summary>
    Friend Shared Function Compress(ByVal strText As String) As String
        ' CGatewayIRmarkCreator also calls this to pack the claim again after filling its IRmark.
        Using objBuffer As New IO.MemoryStream
            Using objZip As New IO.Compression.GZipStream(objBuffer, IO.Compression.CompressionMode.Compress)
                Dim abytText() As Byte = Text.Encoding.UTF8.GetBytes(strText)
                objZip.Write(abytText, 0, abytText.Length)
            End Using
            ' The gzip stream is closed before ToArray, so its last block and footer are in the
            ' buffer; MemoryStream.ToArray still works after the stream is closed.
            Return Convert.ToBase64String(objBuffer.ToArray)
        End Using
    End Function

End Class
