Option Strict On
Option Explicit On 


''' <summary>
''' One recognised text row, the field it is assigned to, and its state flags.
''' </summary>
Public Class clsClipRow

#Region "Declarations"

    Public Text As String = String.Empty
    Public ActFieldName As String = String.Empty
    Public IsDef As Boolean = False
    Public FieldAlreadyUsed As Boolean = False
    Public NeedsModification As Boolean = False
    Public Rating As New clsRating

#End Region

#Region "Constructors"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Example: "  &gt;&gt; Main  St" &amp; vbTab becomes "Main St". Control characters turn into
    ''' spaces, runs collapse to one space, and leading '&gt;' marks are removed.
    ''' </summary>
    Public Sub New(ByVal strText As String)
        ' clean all unnecessary intermediate spaces
        Dim ui As Integer
        Dim StringArray() As Char
        Dim bWhiteSpace As Boolean = True
        StringArray = strText.ToCharArray()
        ' For an empty string UBound is -1, so the loop is skipped and Text stays empty.
        For ui = 0 To UBound(StringArray)
            ' check if character is any kind of whitespace
            If Convert.ToInt32(StringArray(ui)) < 32 Then StringArray(ui) = " "c
            If Char.IsWhiteSpace(StringArray(ui)) Then
                ' only add whitespace if it is not a consecutive one
                ' and do not add whitespaces at the beginning
                If bWhiteSpace = False Then Text += " "
                bWhiteSpace = True
            Else
                Text += StringArray(ui)
                bWhiteSpace = False
            End If
        Next

        ' Trims before each test so that '>' marks separated by spaces are all removed.
        While True
            Text = Text.Trim
            If Text.StartsWith(">") Then
                Text = Text.Remove(0, 1)
            Else
                Exit While
            End If
        End While
    End Sub

    Public Sub New(ByVal strText As String, ByVal strFieldName As String)
        ' The field name is set only after the text has been cleaned.
        Me.new(strText)
        ActFieldName = strFieldName
    End Sub
#End Region
End Class
