' Stand-in for the maker's licence validator (LicenseValidator.dll): no licence can be had here, so
' no file, setting or date ever passes it and the program always runs in its demo mode.
Public Class Validator
    Public ECPraxis As Boolean = False
    Public ECPraxis3JForEtabs As Boolean = False
    Public ZalneLix As Boolean = False

    ''' <summary>
    ''' Checks the licence file at path. It never validates: every flag stays False.
    ''' </summary>
    Public Function Validate(ByVal path As String) As Boolean
        Return False
    End Function
End Class
