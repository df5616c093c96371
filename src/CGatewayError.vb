''' <summary>
''' One error that the gateway reported, read from an Error element of its answer.
''' </summary>
Friend Class CGatewayError

    Friend ReadOnly RaisedBy As String
    Friend ReadOnly Number As Integer
    Friend ReadOnly TypeOfError As String
    Friend ReadOnly Text As String
    Friend ReadOnly Location As String

    Friend Sub New(ByVal xError As XElement)
        RaisedBy = ChildText(xError, "RaisedBy")
        ' Val reads only a leading number, giving 0 when the Number text is not numeric.
        Number = Val(ChildText(xError, "Number"))
        TypeOfError = ChildText(xError, "Type")
        ' Every Text child is kept, joined by spaces, so an error with several Text lines reads as
        ' one.
        Text = String.Join(" ", xError.Elements.Where(Function(xChild) xChild.Name.LocalName = "Text").Select(Function(xChild) xChild.Value))
        Location = ChildText(xError, "Location")
    End Sub

    ''' <summary>
    ''' Children are matched by local name alone, whatever their namespace. This gives Nothing when
    ''' no child has that name, and the first one when several do.
    ''' </summary>
    Private Shared Function ChildText(ByVal xError As XElement, ByVal strName As String) As String
        Return xError.Elements.Where(Function(xChild) xChild.Name.LocalName = strName).Select(Function(xChild) xChild.Value).FirstOrDefault
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("Error {0} ({1}): {2}", Number, TypeOfError, Text)
    End Function

End Class
