''' <summary>
''' Tests three MUtils helpers directly on fixed inputs: splitting a CSV line, checking and
''' cleansing a postcode, and comparing a licence's software and version string with the running
''' program's own version. The tests share no state, and each checks results only through the
''' helpers' return values and the postcode helper's ByRef output.
''' </summary>
Public Class UtilsTests

    <Fact>
    Public Sub SplitCSVLineKeepsQuotedCommasAndUndoublesQuotes()
        ' The closing comma leaves an empty fourth field, and each doubled quote inside a quoted
        ' field comes back as a single quote.
        Assert.Equal(New String() {"a", "b,c", "say ""hi""", ""}, MUtils.SplitCSVLine("a,""b,c"",""say """"hi"""""","))
    End Sub

    <Fact>
    Public Sub PostcodesAreCleansedOnlyWhenValid()
        Dim strCleansed As String = "unchanged"
        Assert.True(MUtils.IsValidCleansePostcode(" sw1a1aa ", strCleansed))
        Assert.Equal("SW1A 1AA", strCleansed)
        Assert.True(MUtils.IsValidCleansePostcode("ab12cd", strCleansed))
        Assert.Equal("AB1 2CD", strCleansed)
        ' A postcode that fails the check does not change the cleansed value, so strCleansed still
        ' holds the previous result.
        Assert.False(MUtils.IsValidCleansePostcode("BFPO 123", strCleansed))
        Assert.Equal("AB1 2CD", strCleansed)
        Assert.False(MUtils.IsValidPostcode("A1 1"))
    End Sub

    <Fact>
    Public Sub LicenceVersionIsComparedWithTheProgramsOwn()
        ' Only Major and Minor go into the licence string, so "TorvaRa/Major.Minor" counts as this
        ' program's own version whatever the build numbers are.
        Dim objOwn As Version = GetType(GPConfig).Assembly.GetName().Version
        Dim strOwn As String = String.Format("TorvaRa/{0}.{1}", objOwn.Major, objOwn.Minor)
        Assert.Equal(MEnums.ELicenceValidity.IsValid, MUtils.TypeOfLicenceVersionValidity(MEnums.ESoftwareType.TorvaRa, strOwn))
        Assert.Equal(MEnums.ELicenceValidity.IsOlder, MUtils.TypeOfLicenceVersionValidity(MEnums.ESoftwareType.TorvaRa, "TorvaRa/0.1"))
        Assert.Equal(MEnums.ELicenceValidity.IsNewer, MUtils.TypeOfLicenceVersionValidity(MEnums.ESoftwareType.TorvaRa, String.Format("TorvaRa/{0}.0", objOwn.Major + 1)))
        ' The prefix before the slash is compared before the version, so a different software name
        ' gives IsWrongSoftware even with this program's full version.
        Assert.Equal(MEnums.ELicenceValidity.IsWrongSoftware, MUtils.TypeOfLicenceVersionValidity(MEnums.ESoftwareType.TorvaRa, "MaxMyGift/" & objOwn.ToString))
    End Sub

End Class
