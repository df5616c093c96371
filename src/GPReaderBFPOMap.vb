Imports System.IO


<System.Diagnostics.DebuggerDisplay("{ToString}")>
Friend Class GPReaderBFPOMap


    ''' <summary>
    ''' Raises the ErrorMessage event.
    ''' </summary>
    ''' <param name="strMessage">The error message.</param>
    ''' <param name="strLine">The line in error.</param>
    Friend Event ErrorMessage(strMessage As String, strLine As String)

    ''' <summary>
    ''' Keyed by forces post number, so entries are kept in ascending number order with one entry
    ''' per number. Nothing when no file was read or the file held no valid line.
    ''' </summary>
    Private mslstBFPOMap As SortedList(Of Integer, CBFPOMap)

    Private mstrFilename As String

    ''' <summary>
    ''' Class <see cref="GPReaderBFPOMap"/> constructor.
    ''' </summary>
    Friend Sub New()

    End Sub

    ''' <summary>
    ''' Reads the BFPO postcode Map.
    ''' </summary>
    Friend Sub ReadBFPOPostcodeMap()

        Dim strExeName As String
        Dim intIndex As Integer

        ' ErrorMessage handlers must be attached before this call, as events are raised while the
        ' file is read.
        strExeName = Application.ExecutablePath
        intIndex = strExeName.LastIndexOf("\"c)
        ' Keeps the trailing backslash, so "C:\App\Prog.exe" gives "C:\App\BFPO_Map.csv".
        mstrFilename = strExeName.Substring(0, intIndex + 1) & "BFPO_Map.csv"

        ' The file is optional. Without it the map keeps its previous value, which is Nothing on
        ' first use.
        If File.Exists(mstrFilename) Then

            ReadBFPOMap()

        End If

    End Sub

    ''' <summary>
    ''' Returns a string that represents the current object.
    ''' </summary>
    ''' <returns>A string that represents the current object.</returns>
    Public Overrides Function ToString() As String

        If mslstBFPOMap Is Nothing Then Return "<Empty>"

        Return mslstBFPOMap.Count & " entries"

    End Function

    ''' <summary>
    ''' Reads the BFPO to Postcode file and create a sorted list of Pincodes.
    ''' </summary>
    Private Sub ReadBFPOMap()

        Dim objReader As StreamReader
        Dim strLine As String

        objReader = New StreamReader(mstrFilename)

        ' Each read builds a fresh list and replaces any earlier map.
        mslstBFPOMap = New SortedList(Of Integer, GPReaderBFPOMap.CBFPOMap)

        Do

            strLine = objReader.ReadLine

            ' Blank lines are skipped without an error.
            If strLine IsNot Nothing AndAlso strLine.Length > 0 Then

                ParseValues(strLine)

            End If

        Loop Until strLine Is Nothing

        If mslstBFPOMap.Count = 0 Then

            ' An empty result is stored as Nothing, so callers test for Nothing rather than Count.
            mslstBFPOMap = Nothing

        End If

        objReader.Dispose()

    End Sub

    ''' <summary>
    ''' Parses the values.
    ''' </summary>
    ''' <param name="strLine">The current line.</param>
    ''' <returns>True if all values valid; False otherwise.</returns>
    Private Function ParseValues(strLine As String) As Boolean

        Dim objNewItem As CBFPOMap
        Dim astrValues As String()
        Dim intCol As Integer
        Dim strText As String
        Dim dblNumber As Double
        Dim blnIsError As Boolean = False

        objNewItem = New CBFPOMap
        astrValues = MUtils.SplitCSVLine(strLine)

        For intCol = 0 To astrValues.Length - 1

            strText = astrValues(intCol).Trim

            ' Each bad field raises its own event, so one line can report two errors.
            Select Case intCol

                Case 0

                    ' IsNumeric is checked first so that Val, which reads only leading digits,
                    ' cannot turn "12AB" into 12.
                    If Not IsNumeric(strText) Then

                        RaiseEvent ErrorMessage("Invalid BFPO number", strLine)
                        blnIsError = True

                    Else

                        dblNumber = Val(strText)

                        ' Rejects zero, negatives, fractions and numbers too large for an Integer.
                        ' "12.5" gives 12 against 12.5, and "-3" gives 3 against -3; both pairs are
                        ' unequal.
                        If dblNumber = 0 OrElse Math.Abs(dblNumber) > Integer.MaxValue OrElse CInt(Math.Abs(dblNumber)) <> dblNumber Then

                            RaiseEvent ErrorMessage("Invalid BFPO number", strLine)
                            blnIsError = True

                        Else

                            objNewItem.NumberBFPO = CInt(dblNumber)

                        End If

                    End If

                Case 1

                    If Not MUtils.IsValidCleansePostcode(strText, strText) Then

                        RaiseEvent ErrorMessage("Invalid BFPO mapped postcode", strLine)
                        blnIsError = True

                    Else

                        objNewItem.TextPostCode = strText

                    End If

                Case Else

                    ' Fields after the postcode are ignored.
                    Exit For

            End Select

        Next

        ' A line with a number and no postcode has no mapping.
        If astrValues.Length < 2 Then
            RaiseEvent ErrorMessage("Invalid BFPO mapped postcode", strLine)
            blnIsError = True
        End If

        If Not blnIsError Then

            ' The first line for a number wins; later duplicates are reported and left out.
            If mslstBFPOMap.ContainsKey(objNewItem.NumberBFPO) Then

                RaiseEvent ErrorMessage("Duplicate BFPO number", strLine)
                blnIsError = True

            Else

                mslstBFPOMap.Add(objNewItem.NumberBFPO, objNewItem)

            End If

        End If

        Return Not blnIsError

    End Function

    ''' <summary>
    ''' Gets the sorted list of BFPO Map items.
    ''' </summary>
    ''' <returns>A list of CBFPOMap objects.</returns>
    Friend ReadOnly Property SortedListOfBFPOMap As SortedList(Of Integer, CBFPOMap)
        Get
            ' Returns the list itself, or Nothing when no map was loaded.
            Return mslstBFPOMap
        End Get
    End Property

    <System.Diagnostics.DebuggerDisplay("{ToString}")>
    Friend Class CBFPOMap

        ''' <summary>
        ''' Integer.MinValue marks an unset number. ToString then falls back to the type name.
        ''' </summary>
        Private mintBFPONumber As Integer = Integer.MinValue
        Private mstrPostCode As String = Nothing

        ''' <summary>
        ''' Class <see cref="CBFPOMap"/> constructor.
        ''' </summary>
        Public Sub New()

        End Sub

        Friend Property NumberBFPO As Integer
            Get
                Return mintBFPONumber
            End Get
            Set(value As Integer)
                mintBFPONumber = value
            End Set
        End Property

        Friend Property TextPostCode As String
            Get
                Return mstrPostCode
            End Get
            Set(value As String)
                mstrPostCode = value
            End Set
        End Property

        ''' <summary>
        ''' Returns a string that represents the current object.
        ''' </summary>
        ''' <returns>A string that represents the current object.</returns>
        Public Overrides Function ToString() As String

            Dim strText As String = Nothing

            If mintBFPONumber > Integer.MinValue Then

                ' Gives "BFPO 57", with " = " and the postcode appended when one is set.
                strText = String.Format("BFPO {0}", mintBFPONumber)

                If mstrPostCode IsNot Nothing Then

                    strText &= String.Format(" = {0}", mstrPostCode)

                End If

            End If

            If strText Is Nothing Then
                Return MyBase.ToString
            Else
                Return strText
            End If

        End Function

    End Class

End Class
