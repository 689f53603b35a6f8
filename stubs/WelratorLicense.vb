''' <summary>
''' Stand-in for the licence key check, which is not in these sources: it refuses every key.
''' CodeCheck returns the licence count of a key, and 0 means the key is refused.
''' </summary>
Public Class WelratorLicense
    Public Shared Function CodeCheck(ByVal code As String) As Integer
        Return 0
    End Function
End Class
