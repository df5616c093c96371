''' <summary>
''' STAND-IN for the licence. This project holds neither a licence key nor the maker's way to check
''' one, so no code is ever accepted: no code (Nothing or blank) is a trial licence, which the
''' configuration allows on the test and local gateways and refuses on the live one, and any code
''' given is refused as invalid. It decodes nothing, so its version and charity are always empty.
''' </summary>
Friend Class CLicence

    Private mstrLicenceCode As String
    Private mblnIsValid As Boolean

    Friend Sub New(ByVal strLicenceCode As String)
        mstrLicenceCode = strLicenceCode
        mblnIsValid = IsTrial
    End Sub

    Friend ReadOnly Property IsTrial As Boolean
        Get
            Return String.IsNullOrWhiteSpace(mstrLicenceCode)
        End Get
    End Property

    Friend ReadOnly Property IsValid As Boolean
        Get
            Return mblnIsValid
        End Get
    End Property

    Friend Sub SetInvalid()
        mblnIsValid = False
    End Sub

    Friend ReadOnly Property LicenceCode As String
        Get
            Return mstrLicenceCode
        End Get
    End Property

    Friend ReadOnly Property TextVersion As String
        Get
            Return String.Empty
        End Get
    End Property

    Friend ReadOnly Property CharityNumber As String
        Get
            Return String.Empty
        End Get
    End Property

End Class
