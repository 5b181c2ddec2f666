' Pairs a search text with a case flag and the field that matching text belongs to.
Option Strict On
Option Explicit On 

Public Class clsDefinition

    Public Sub New(ByVal strText As String, ByVal boolIgnoreCase As Boolean, ByVal strActFieldName As String)
        Me.Text = strText
        Me.IgnoreCase = boolIgnoreCase
        Me.ActFieldName = strActFieldName
    End Sub

    ''' <summary>
    ''' Returns 0 when strText begins with Text, for example Text "Tel" and "Tel: 123". Returns -1
    ''' if the comparison throws.
    ''' </summary>
    Public Function Compare(ByVal strText As String) As Integer
        Try
            Return String.Compare(strText, 0, Me.Text, 0, Me.Text.Length, Me.IgnoreCase)
        Catch Err As Exception
            Return -1
        End Try
    End Function

    Public Text As String
    Public IgnoreCase As Boolean
    Public ActFieldName As String

End Class
