' Shows a message box through Show, which first passes the text to Log and then returns the button
' the user chose.
Option Strict On
Option Explicit On 


Public Class clsLog

#Region "shared methods"

    Public Shared Function Show(ByVal Text As String, ByVal Style As MsgBoxStyle) As MsgBoxResult
        Log(Text)
        Return MsgBox(Text, Style)
    End Function

    Public Shared Sub Init(ByVal Filename As String)
    End Sub

    Private Shared Sub Log(ByVal Text As String)
    End Sub

    Public Shared Sub Dispose()
    End Sub

#End Region

End Class
