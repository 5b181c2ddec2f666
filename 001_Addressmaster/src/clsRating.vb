''' <summary>
''' Holds one integer per contact attribute, each starting at zero, and has no logic of its own.
''' Every clsClipRow creates its own instance as its Rating field.
''' </summary>
Public Class clsRating
    Public Company As Integer = 0
    Public Name As Integer = 0
    Public Salutation As Integer = 0
    Public Title As Integer = 0
    Public LastName As Integer = 0
    Public FirstName As Integer = 0
    Public PostBox As Integer = 0
    Public Address As Integer = 0
    Public PostalCode As Integer = 0
    Public City As Integer = 0
    Public Country As Integer = 0
    Public Phone As Integer = 0
    Public Fax As Integer = 0
    Public Mobile As Integer = 0
    Public EMail As Integer = 0
    Public Website As Integer = 0
    Public Messenger As Integer = 0
    Public State As Integer = 0
End Class
