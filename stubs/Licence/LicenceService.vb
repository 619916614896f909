' Stand-in for the licence service, which can't be had here. It always refuses: no key, file,
' setting or date makes it grant a licence, so the trial stays in force.
Public Class LicenceService
    Public Shared Function IsLicensed() As Boolean
        Return False
    End Function
End Class
