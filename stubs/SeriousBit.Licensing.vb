' Stand-in for SeriousBit.Licensing, the serial checking library, which can't be had here.
' It refuses every serial: no key is made for it.
Namespace SeriousBit.Licensing

    Public Class SerialsManager
        Public Property PublicKey As String

        Public Sub New(ByVal Licensee As String, ByVal Key As String)
        End Sub

        ''' <summary>Whether Serial is a valid serial for the user Name; this stand-in accepts none.</summary>
        Public Function IsValidSerial(ByVal Name As String, ByVal Serial As String) As Boolean
            Return False
        End Function
    End Class

End Namespace
