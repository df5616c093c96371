''' <summary>
''' Column layout for a small donations sheet. Each slot holds a header type and one sample text,
''' indexed by zero-based column number.
''' </summary>
Friend Class GPFormatSmallDonations

    ''' <summary>
    ''' Slots remain Nothing until AddHeaderType or AddExampleText fills them.
    ''' </summary>
    Private maobjColumnFormat() As GPColumnFormat
    Private mblnExampleTextFilled As Boolean = False

    ''' <summary>
    ''' Class <see cref="GPFormatSmallDonations"/> constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets the size of the small donations format object.
    ''' </summary>
    ''' <param name="intSize">The size.</param>
    Friend Sub SetSize(intSize As Integer)

        ' Existing entries survive the resize. SetSize(3) leaves columns 0 to 2, and shrinking
        ' discards the last columns. AddHeaderType relies on this size, as it never extends the
        ' array.
        ReDim Preserve maobjColumnFormat(intSize - 1)

    End Sub


    ''' <summary>
    ''' Header types for columns outside the current size are dropped silently.
    ''' </summary>
    Friend Sub AddHeaderType(intColumn As Integer, enmColumnHeader As GPConfig.EHeaderSmallDonations)

        If maobjColumnFormat IsNot Nothing AndAlso intColumn < maobjColumnFormat.Length Then

            If maobjColumnFormat(intColumn) Is Nothing Then

                maobjColumnFormat(intColumn) = New GPFormatSmallDonations.GPColumnFormat

            End If

            maobjColumnFormat(intColumn).TypeOfColumnHeader = enmColumnHeader

        End If

    End Sub

    ''' <summary>
    ''' Adds example text to the small donations format object.
    ''' </summary>
    ''' <param name="intColumn">The column.</param>
    ''' <param name="strExampleText">The text example.</param>
    Friend Sub AddExampleText(intColumn As Integer, strExampleText As String)

        If maobjColumnFormat Is Nothing Then

            ' Here the array is extended to fit the column. Column 4 on a 2-slot array yields 5
            ' slots, with slots 2 to 4 Nothing until set.
            ReDim maobjColumnFormat(intColumn)

        ElseIf intColumn >= maobjColumnFormat.Length Then

            ReDim Preserve maobjColumnFormat(intColumn)

        End If

        If maobjColumnFormat(intColumn) Is Nothing Then

            maobjColumnFormat(intColumn) = New GPFormatSmallDonations.GPColumnFormat
            maobjColumnFormat(intColumn).TypeOfColumnHeader = GPConfig.EHeaderSmallDonations.Ignore

        End If

        maobjColumnFormat(intColumn).TextExample = strExampleText
        ' Set once and never cleared, so one example text makes this True for the object's life.
        mblnExampleTextFilled = True

    End Sub

    ''' <summary>
    ''' Gets the column format object.
    ''' </summary>
    ''' <param name="intColumn">The column.</param>
    ''' <returns>A <see cref="GPColumnFormat"/> object.</returns>
    Friend Function ObjectColumnFormat(intColumn As Integer) As GPFormatSmallDonations.GPColumnFormat

        ' Nothing is returned for a column past Count and for a slot that was never filled.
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
        ' Includes slots that are still Nothing.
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

        Public TypeOfColumnHeader As GPConfig.EHeaderSmallDonations = GPConfig.EHeaderSmallDonations.Ignore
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
            ' Shows as "Ignore (Gift Aid)"; a Nothing example shows as "Ignore ()".
            Return String.Format("{0} ({1})", TypeOfColumnHeader.ToString, TextExample)
        End Function

    End Class

End Class
