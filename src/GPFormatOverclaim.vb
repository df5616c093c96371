''' <summary>
''' Column layout for an overclaim sheet. Each slot holds a header type and one sample text, indexed
''' by zero-based column number.
''' </summary>
Friend Class GPFormatOverclaim

    ''' <summary>
    ''' Slots stay Nothing until a header type or example text is set for that column.
    ''' </summary>
    Private maobjColumnFormat() As GPColumnFormat
    Private mblnExampleTextFilled As Boolean = False

    ''' <summary>
    ''' Class <see cref="GPFormatOverclaim"/> constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets the size of the overclaim format object.
    ''' </summary>
    ''' <param name="intSize">The size.</param>
    Friend Sub SetSize(intSize As Integer)

        ' Preserve keeps existing entries. SetSize(5) gives columns 0 to 4, and a smaller size
        ' drops the trailing columns. Call this before AddHeaderType, which never grows the array.
        ReDim Preserve maobjColumnFormat(intSize - 1)

    End Sub


    ''' <summary>
    ''' A column at or beyond the current size is ignored without error, so its header type is lost.
    ''' </summary>
    Friend Sub AddHeaderType(intColumn As Integer, enmColumnHeader As GPConfig.EHeaderOverclaim)

        If maobjColumnFormat IsNot Nothing AndAlso intColumn < maobjColumnFormat.Length Then

            If maobjColumnFormat(intColumn) Is Nothing Then

                maobjColumnFormat(intColumn) = New GPFormatOverclaim.GPColumnFormat

            End If

            maobjColumnFormat(intColumn).TypeOfColumnHeader = enmColumnHeader

        End If

    End Sub

    ''' <summary>
    ''' Adds example text to the overclaim format object.
    ''' </summary>
    ''' <param name="intColumn">The column.</param>
    ''' <param name="strExampleText">The text example.</param>
    Friend Sub AddExampleText(intColumn As Integer, strExampleText As String)

        If maobjColumnFormat Is Nothing Then

            ' Unlike AddHeaderType, this grows the array to reach the column. Column 7 on a 3-slot
            ' array gives 8 slots, with slots 3 to 7 left Nothing until filled.
            ReDim maobjColumnFormat(intColumn)

        ElseIf intColumn >= maobjColumnFormat.Length Then

            ReDim Preserve maobjColumnFormat(intColumn)

        End If

        If maobjColumnFormat(intColumn) Is Nothing Then

            maobjColumnFormat(intColumn) = New GPFormatOverclaim.GPColumnFormat
            maobjColumnFormat(intColumn).TypeOfColumnHeader = GPConfig.EHeaderOverclaim.Ignore

        End If

        maobjColumnFormat(intColumn).TextExample = strExampleText
        ' Never reset, so this stays True once any column has example text.
        mblnExampleTextFilled = True

    End Sub

    ''' <summary>
    ''' Gets the column format object.
    ''' </summary>
    ''' <param name="intColumn">The column.</param>
    ''' <returns>A <see cref="GPColumnFormat"/> object.</returns>
    Friend Function ObjectColumnFormat(intColumn As Integer) As GPFormatOverclaim.GPColumnFormat

        ' Returns Nothing both for a column beyond Count and for a slot never filled.
        If maobjColumnFormat IsNot Nothing AndAlso intColumn < maobjColumnFormat.Length Then

            Return maobjColumnFormat(intColumn)

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Gets the number of columns.
    ''' </summary>
    ''' <returns>An integer.</returns>
    Friend Function Count() As Integer

        If maobjColumnFormat Is Nothing Then Return 0
        ' Counts every slot, including those still Nothing.
        Return maobjColumnFormat.Length

    End Function


    ''' <summary>
    ''' Dtermines if  the example text has been filled in.
    ''' </summary>
    Friend ReadOnly Property IsExampleTextFilled As Boolean
        Get
            Return mblnExampleTextFilled
        End Get
    End Property


    <System.Diagnostics.DebuggerDisplay("{ToString}")>
    Friend Class GPColumnFormat

        Public TypeOfColumnHeader As GPConfig.EHeaderOverclaim = GPConfig.EHeaderOverclaim.Ignore
        Public TextExample As String

        ''' <summary>
        ''' Class <see cref="GPColumnFormat"/> constructor.
        ''' </summary>
        Public Sub New()


        End Sub

        ''' <summary>
        ''' Returns a string that represents the current object.
        ''' </summary>
        ''' <returns>A string that represents the current object.</returns>
        Public Overrides Function ToString() As String
            ' Shows as "Ignore (Amount)"; a Nothing example gives empty brackets.
            Return String.Format("{0} ({1})", TypeOfColumnHeader.ToString, TextExample)
        End Function

    End Class

End Class
