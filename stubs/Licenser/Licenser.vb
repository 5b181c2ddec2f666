' Stand-in for the licensing component behind ActManager.gLicenser. It is never licensed: it
' accepts no key, reads no file or setting, and nothing but a test's own code sets Licensed.
Public Class KeyData
    Public VersionMajor As Integer
End Class

Public Class Licenser
    Public Licensed As Boolean = False
    Public KeyNotValid As Boolean = False
    Public KeyData As New KeyData

    ''' <summary>
    ''' Takes the registration names and key and refuses them.
    ''' </summary>
    Public Function Register(ByVal name1 As String, ByVal name2 As String, ByVal name3 As String, ByVal key As String) As Boolean
        KeyNotValid = True
        Return False
    End Function
End Class
