''' <summary>
''' Empty form class; it declares no members or behaviour here.
''' </summary>
Public Class Form1

End Class
