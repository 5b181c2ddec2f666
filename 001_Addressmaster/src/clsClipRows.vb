' Holds rows of clipped text, each a normalized text line tagged with a target contact field and
' status flags, and moves them to and from a DataSet table. Column 0 carries the text, column 1
' the field's display name and column 2 a Color that encodes the flags. ActFields translates
' between display names and field names in both directions.
Option Strict On
Option Explicit On 

Imports System.Data
Imports System.Drawing

Public Class clsClipRows

#Region "Declarations"

    Public col As New ArrayList
    ''' <summary>
    ''' The indexer returns this row for out-of-range indexes. It is one shared instance, so a
    ''' change made through it shows in every later out-of-range read.
    ''' </summary>
    Public EmptyRow As New clsClipRow

#End Region

#Region "Properties"

    Default Public ReadOnly Property Item(ByVal i As Integer) As clsClipRow
        Get
            If i < 0 Or col.Count <= i Then
                Return EmptyRow
            Else
                Return CType(col(i), clsClipRow)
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
    Public Function Add(ByVal objClipRow As clsClipRow) As Integer
        Return col.Add(objClipRow)
    End Function
    Public Sub Clear()
        col.Clear()
    End Sub
    Public Function IndexOf(ByVal objClipRow As clsClipRow) As Integer
        Return col.IndexOf(objClipRow)
    End Function
    Public Function IndexOf(ByVal objClipRow As clsClipRow, ByVal startIndex As Integer) As Integer
        Return col.IndexOf(objClipRow, startIndex)
    End Function
    Public Function IndexByText(ByVal strText As String, ByVal StartIndex As Integer, ByVal ignoreCase As Boolean) As Integer
        Dim i As Integer
        For i = StartIndex To col.Count - 1
            If String.Compare(Me.Item(i).Text, strText, ignoreCase) = 0 Then Return i
        Next
        Return -1
    End Function
    Public Function IndexByFieldname(ByVal strFieldName As String, ByVal StartIndex As Integer) As Integer
        Dim i As Integer
        For i = StartIndex To col.Count - 1
            If String.Compare(Me.Item(i).ActFieldName, strFieldName) = 0 Then Return i
        Next
        Return -1
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal objClipRow As clsClipRow)
        col.Insert(index, objClipRow)
    End Sub
    Public Sub RemoveAt(ByVal index As Integer)
        col.RemoveAt(index)
    End Sub
    Public Function LoadFromDataSet(ByVal DS As DataSet, ByVal ActFields As clsActFields) As Boolean
        Dim ui As Integer
        Dim DR As DataRow
        Dim newClipRow As clsClipRow
        Dim Farbe As Color
        Dim strFieldName As String
        Dim strDisplayName As String

        Dim bOK As Boolean = True

        Try
            ' A fresh list replaces the current rows. If a row fails midway, the rows added so far
            ' stay and the method returns False.
            col = New ArrayList
            For ui = 0 To DS.Tables(0).Rows.Count - 1
                DR = DS.Tables(0).Rows(ui)

                strFieldName = String.Empty
                If Not DR.Item(0) Is Nothing AndAlso Not TypeOf DR.Item(0) Is DBNull Then strFieldName = CType(DR.Item(0), String)

                strDisplayName = String.Empty
                If Not DR.Item(1) Is Nothing AndAlso Not TypeOf DR.Item(1) Is DBNull Then strDisplayName = CType(DR.Item(1), String)

                ' From here the variable holds the field name, not the display name. A display
                ' name unknown to ActFields gives "", which is stored as "-".
                strDisplayName = ActFields.FieldFromDisplayName(strDisplayName)
                If strDisplayName.Length = 0 Then strDisplayName = "-"

                If Not DR.Item(2) Is Nothing AndAlso Not TypeOf DR.Item(2) Is DBNull Then
                    ' The cell must hold a Color object, or the cast fails and the load returns
                    ' False.
                    Farbe = CType(DR.Item(2), Color)
                Else
                    Farbe = Color.Empty
                End If

                ' Rows with empty text are dropped. The clsClipRow constructor collapses
                ' whitespace and strips leading ">" marks, so " > Max   Muster" becomes "Max
                ' Muster".
                If strFieldName.Length > 0 Then
                    newClipRow = New clsClipRow(strFieldName, strDisplayName)
                    If Farbe.Equals(Color.Blue) Then newClipRow.IsDef = True
                    If Farbe.Equals(Color.Red) Then newClipRow.NeedsModification = True
                    If Farbe.Equals(Color.Green) Then newClipRow.FieldAlreadyUsed = True
                    Add(newClipRow)
                End If
            Next
        Catch Err As Exception
            bOK = False
        End Try
        Return bOK
    End Function
    Public Function SaveToDataSet(ByVal DS As DataSet, ByVal ActFields As clsActFields) As Boolean
        Dim ui As Integer
        Dim objClipRow As clsClipRow
        Dim DR As DataRow
        Dim bOK As Boolean = True
        Try
            For ui = 0 To col.Count - 1
                objClipRow = CType(col.Item(ui), clsClipRow)
                ' Rows are appended to whatever Tables(0) already holds. A row fits only one
                ' colour, so the flags are written in priority order: IsDef, then
                ' NeedsModification, then FieldAlreadyUsed. A row with both IsDef and
                ' FieldAlreadyUsed therefore comes back from LoadFromDataSet with IsDef alone.
                DR = DS.Tables(0).NewRow
                DR.Item(0) = objClipRow.Text
                ' A field name that ActFields does not know, such as the "-" set on load, is
                ' written as an empty display name.
                DR.Item(1) = ActFields.DisplayFromFieldName(objClipRow.ActFieldName)
                If objClipRow.IsDef Then
                    DR.Item(2) = Color.Blue
                ElseIf objClipRow.NeedsModification Then
                    DR.Item(2) = Color.Red
                ElseIf objClipRow.FieldAlreadyUsed Then
                    DR.Item(2) = Color.Green
                Else
                    DR.Item(2) = Color.Empty
                End If
                DS.Tables(0).Rows.Add(DR)
            Next
        Catch Err As Exception
            bOK = False
        End Try
        Return bOK
    End Function
#End Region

End Class
