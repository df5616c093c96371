Imports System.Text.RegularExpressions

''' <summary>
''' Checks and helpers shared by the readers, the configuration and the forms.
''' </summary>
Friend Module MUtils

    ''' <summary>
    ''' The "no date" value: an unset Date field holds it, so a date at or before it was never given.
    ''' </summary>
    Friend ReadOnly gdtmMinDate As Date = Date.MinValue

    ''' <summary>
    ''' The tax year starts on 6 April.
    ''' </summary>
    Friend Const gintTaxStartMonth As Integer = 4
    Friend Const gintTaxStartDay As Integer = 6

    ''' <summary>
    ''' Splits one CSV line into its fields. A comma inside double quotes stays in the field, the
    ''' quotes around a field are dropped and a doubled quote inside them gives one quote.
    ''' </summary>
    Friend Function SplitCSVLine(ByVal strLine As String) As String()
        Dim lstFields As New List(Of String)
        Dim sbField As New System.Text.StringBuilder
        Dim blnInQuotes As Boolean = False
        Dim intIndex As Integer = 0

        Do While intIndex < strLine.Length
            Dim chrNow As Char = strLine(intIndex)
            If blnInQuotes Then
                If chrNow = """"c Then
                    If intIndex + 1 < strLine.Length AndAlso strLine(intIndex + 1) = """"c Then
                        sbField.Append(""""c)
                        intIndex += 1
                    Else
                        blnInQuotes = False
                    End If
                Else
                    sbField.Append(chrNow)
                End If
            ElseIf chrNow = """"c Then
                blnInQuotes = True
            ElseIf chrNow = ","c Then
                lstFields.Add(sbField.ToString)
                sbField.Clear()
            Else
                sbField.Append(chrNow)
            End If
            intIndex += 1
        Loop
        lstFields.Add(sbField.ToString)

        Return lstFields.ToArray
    End Function

    ''' <summary>
    ''' True when the text fits in intMaxLength and starts with a letter or digit, with no control
    ''' characters. Empty text passes: a field left blank is checked elsewhere where it is required.
    ''' </summary>
    Friend Function StartsAlphaNumeric(ByVal strText As String, ByVal intMaxLength As Integer) As Boolean
        If strText Is Nothing OrElse strText.Length = 0 Then Return True
        If strText.Length > intMaxLength OrElse Not Char.IsLetterOrDigit(strText(0)) Then Return False
        Return Not strText.Any(Function(chrText) Char.IsControl(chrText))
    End Function

    ''' <summary>
    ''' Drops the characters before the first letter or digit, so " -Smith" gives "Smith".
    ''' </summary>
    Friend Function EnsureAlphaNumericStart(ByVal strText As String) As String
        Return New String(strText.SkipWhile(Function(chrText) Not Char.IsLetterOrDigit(chrText)).ToArray)
    End Function

    ''' <summary>
    ''' A title such as Mr, Mrs or Dr: letters only, at most intMaxLength of them.
    ''' </summary>
    Friend Function IsValidTitle(ByVal strText As String, ByVal intMaxLength As Integer) As Boolean
        Return strText.Length <= intMaxLength AndAlso strText.All(Function(chrText) Char.IsLetter(chrText))
    End Function

    ''' <summary>
    ''' A name: starts with a letter, then letters, spaces, hyphens, apostrophes and full stops, at
    ''' most intMaxLength characters. Empty text passes, as the configuration checks what it needs.
    ''' </summary>
    Friend Function IsValidName(ByVal strText As String, ByVal intMaxLength As Integer) As Boolean
        Static objRegEx As New Regex("^(\p{L}[\p{L} '.-]*)?$")
        Return strText.Length <= intMaxLength AndAlso objRegEx.IsMatch(strText)
    End Function

    Friend Function IsValidSurname(ByVal strText As String, ByVal intMaxLength As Integer) As Boolean
        Return IsValidName(strText, intMaxLength)
    End Function

    Friend Function IsValidPostcode(ByVal strPostcode As String) As Boolean
        Return IsValidCleansePostcode(strPostcode, Nothing)
    End Function

    ''' <summary>
    ''' True for a UK postcode in any case and spacing. The cleansed form, upper case with one space
    ''' before the last three characters ("ab12cd" gives "AB1 2CD"), is returned only when valid;
    ''' otherwise strCleansed keeps what it held.
    ''' </summary>
    Friend Function IsValidCleansePostcode(ByVal strPostcode As String, ByRef strCleansed As String) As Boolean
        Static objRegEx As New Regex("^[A-Z]{1,2}[0-9][0-9A-Z]?[0-9][A-Z]{2}$")
        Dim strPacked As String

        If strPostcode Is Nothing Then Return False
        strPacked = strPostcode.Replace(" ", String.Empty).ToUpper
        If Not objRegEx.IsMatch(strPacked) Then Return False

        strCleansed = strPacked.Substring(0, strPacked.Length - 3) & " " & strPacked.Substring(strPacked.Length - 3)
        Return True
    End Function

    ''' <summary>
    ''' A gateway CorrelationID is 32 hexadecimal characters.
    ''' </summary>
    Friend Function IsValidCorrelationID(ByVal strCorrelationID As String) As Boolean
        Static objRegEx As New Regex("^[0-9A-Fa-f]{32}$")
        Return strCorrelationID IsNot Nothing AndAlso objRegEx.IsMatch(strCorrelationID.Trim)
    End Function

    Friend Function IsValidCharityRef(ByVal strCharityRef As String) As Boolean
        'Check charity no of format A1, A12345, DV123, DV12345

        Static objRegEx As New Regex("[A-Z]{1,2}[0-9]{1,5}")
        Dim objMC As Match

        objMC = objRegEx.Match(strCharityRef)
        ' The pattern has no anchors, so the whole string is compared with the matched part.
        ' "DV12345" passes, but "DV12345X" matches only "DV12345" and fails, and so does "X1"
        ' followed by six digits.
        Return strCharityRef.Equals(objMC.Value)
    End Function

    ''' <summary>
    ''' A licence's text version is "Software/Version", such as "TorvaRa/1.0". Another software's name,
    ''' or text without that shape, is IsWrongSoftware; a major.minor version before or after the
    ''' program's own is IsOlder or IsNewer.
    ''' </summary>
    Friend Function TypeOfLicenceVersionValidity(ByVal enmSoftwareType As MEnums.ESoftwareType,
                                                 ByVal strTextVersion As String) As MEnums.ELicenceValidity
        Dim astrParts() As String
        Dim objVersion As Version = Nothing
        Dim objOwn As Version = My.Application.Info.Version

        If strTextVersion Is Nothing Then Return MEnums.ELicenceValidity.IsWrongSoftware
        astrParts = strTextVersion.Split("/"c)
        If astrParts.Length <> 2 OrElse astrParts(0) <> enmSoftwareType.ToString _
            OrElse Not Version.TryParse(astrParts(1), objVersion) Then
            Return MEnums.ELicenceValidity.IsWrongSoftware
        End If

        Select Case New Version(objVersion.Major, objVersion.Minor).CompareTo(New Version(objOwn.Major, objOwn.Minor))
            Case Is < 0
                Return MEnums.ELicenceValidity.IsOlder
            Case Is > 0
                Return MEnums.ELicenceValidity.IsNewer
            Case Else
                Return MEnums.ELicenceValidity.IsValid
        End Select
    End Function

End Module
