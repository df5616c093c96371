''' <summary>
''' Column layout of a connected charities sheet, indexed by zero-based column. Each slot holds the mapped
''' header and a sample cell text, and can be Nothing until something fills it.
''' </summary>
Class GPFormatConnectedCharities


    Private maobjColumnFormat() As GPColumnFormat
    Private mblnExampleTextFilled As Boolean = False

    Friend Sub SetSize(ByVal intSize As Integer)
        ' ReDim Preserve keeps the slots that fit, so SetSize(3) gives columns 0 to 2 and a
        ' smaller size drops the slots at the end.
        ReDim Preserve maobjColumnFormat(intSize - 1)
    End Sub

    Friend Sub AddHeaderType(ByVal intColumn As Integer, ByVal enmColumnHeader As GPConfig.EHeaderConnectedCharities)
        ' Unlike AddExampleText, this never grows the array, so a column past the size set earlier
        ' is passed over without effect.
        If Not maobjColumnFormat Is Nothing Then
            If intColumn < maobjColumnFormat.Length Then
                If maobjColumnFormat(intColumn) Is Nothing Then
                    maobjColumnFormat(intColumn) = New GPColumnFormat
                End If
                maobjColumnFormat(intColumn).TypeOfColumnHeader = enmColumnHeader
            End If
        End If
    End Sub

    ''' <summary>
    ''' Grows the array to reach the column, so column 5 on a layout still unsized gives six slots,
    ''' 0 to 5.
    ''' </summary>
    Friend Sub AddExampleText(ByVal intColumn As Integer, ByVal strExampleText As String)
        If maobjColumnFormat Is Nothing Then
            ReDim maobjColumnFormat(intColumn)
        Else
            If intColumn >= maobjColumnFormat.Length Then
                ReDim Preserve maobjColumnFormat(intColumn)
            End If
        End If

        If maobjColumnFormat(intColumn) Is Nothing Then
            maobjColumnFormat(intColumn) = New GPColumnFormat

            ' A column first met through its sample text stays Ignore until AddHeaderType maps it.
            maobjColumnFormat(intColumn).TypeOfColumnHeader = GPConfig.EHeaderConnectedCharities.Ignore
        End If

        maobjColumnFormat(intColumn).TextExample = strExampleText

        ' Set on every call, even when the text is empty.
        mblnExampleTextFilled = True

    End Sub


    ''' <summary>
    ''' Nothing comes back both for a column past the end and for a slot never filled.
    ''' </summary>
    Friend Function ObjectColumnFormat(ByVal intColumn As Integer) As GPColumnFormat
        If Not maobjColumnFormat Is Nothing Then
            If intColumn < maobjColumnFormat.Length Then
                Return maobjColumnFormat(intColumn)
            End If
        End If

        Return Nothing
    End Function

    Friend Function Count() As Integer
        If maobjColumnFormat Is Nothing Then
            Return 0
        Else
            Return maobjColumnFormat.Length
        End If
    End Function

    Friend ReadOnly Property IsExampleTextFilled As Boolean
        Get
            Return mblnExampleTextFilled
        End Get
    End Property

    <System.Diagnostics.DebuggerDisplay("{ToString}")>
    Friend Class GPColumnFormat
        Public TypeOfColumnHeader As GPConfig.EHeaderConnectedCharities = GPConfig.EHeaderConnectedCharities.Ignore
        Public TextExample As String

        Public Overrides Function ToString() As String
            ' Shown by DebuggerDisplay: header Ignore with sample "Acme" reads "Ignore (Acme)".
            Return String.Format( _
                  "{0} ({1})", _
                  TypeOfColumnHeader.ToString, _
                  TextExample)
        End Function

    End Class

End Class
