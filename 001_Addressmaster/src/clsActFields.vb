' Maps the display names of contact fields to their field names and a type tag. clsActFields keeps
' entries in insertion order, rejects duplicates in Add and answers lookups in either direction. A
' failed lookup yields an empty string rather than an error, because the indexer returns a blank
' entry for any out-of-range index.
Option Strict On
Option Explicit On 

Public Class clsActField
    Public DisplayName As String
    Public FieldName As String
    Public strType As String

    Public Sub New(ByVal strDisplayName As String, ByVal strFieldName As String, ByVal strType As String)
        Me.DisplayName = strDisplayName
        Me.FieldName = strFieldName
        Me.strType = strType
    End Sub

End Class

Public Class clsActFields

#Region "Declarations"
    Public col As New ArrayList
#End Region

#Region "Properties"

    Default Public ReadOnly Property Item(ByVal i As Integer) As clsActField
        Get
            ' A new blank entry is built on each call, so changing it affects nothing stored. For
            ' example, FieldFromDisplayName with an unknown name passes index -1 here and returns
            ' "".
            Dim Empty As New clsActField(String.Empty, String.Empty, String.Empty)
            If i < 0 Or col.Count <= i Then
                Return Empty
            Else
                Return CType(col(i), clsActField)
            End If
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return col.Count
        End Get
    End Property

#End Region


#Region "public functions"

    Public Function Add(ByVal objActField As clsActField) As Integer
        Dim i As Integer
        ' Both names must be unused. Adding ("Firma", "TBL_CONTACT.COMPANYNAME") and then
        ' ("Company", "TBL_CONTACT.COMPANYNAME") returns -1 for the second, because its field name
        ' is taken. Insert does not apply this check.
        If Not IndexByDisplayName(objActField.DisplayName) >= 0 AndAlso Not IndexByFieldName(objActField.FieldName) >= 0 Then
            i = col.Add(objActField)
        Else
            i = -1
        End If
        Return i
    End Function
    Public Sub Clear()
        col.Clear()
    End Sub
    Public Function IndexOf(ByVal objActField As clsActField) As Integer
        Return col.IndexOf(objActField)
    End Function
    Public Function IndexOf(ByVal objActField As clsActField, ByVal startIndex As Integer) As Integer
        Return col.IndexOf(objActField, startIndex)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal objActField As clsActField)
        col.Insert(index, objActField)
    End Sub
    Public Sub RemoveAt(ByVal index As Integer)
        col.RemoveAt(index)
    End Sub
    Public Function IndexByDisplayName(ByVal strDisplayName As String) As Integer
        Dim i As Integer
        For i = 0 To col.Count - 1
            ' Case-sensitive match that returns the first entry found.
            If String.Compare(Me.Item(i).DisplayName, strDisplayName) = 0 Then Return i
        Next
        Return -1
    End Function
    Public Function IndexByFieldName(ByVal strFieldName As String) As Integer
        Dim i As Integer
        For i = 0 To col.Count - 1
            If String.Compare(Me.Item(i).FieldName, strFieldName) = 0 Then Return i
        Next
        Return -1
    End Function
    Public Function FieldFromDisplayName(ByVal strDisplayName As String) As String
        Return Me.Item(IndexByDisplayName(strDisplayName)).FieldName
    End Function
    Public Function DisplayFromFieldName(ByVal strFieldName As String) As String
        Return Me.Item(IndexByFieldName(strFieldName)).DisplayName
    End Function
#End Region
End Class
