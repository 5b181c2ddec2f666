' Replacement of the commercial Windows Forms control suite's grid (Janus.Windows.GridEX) and its
' edit box, built on System.Windows.Forms.DataGridView and TextBox.
Imports Janus.Windows.Common

Namespace Janus.Windows.GridEX

    Public Enum InheritableBoolean
        [False]
        [True]
    End Enum

    Public Enum VisualStyle
        Office2003
        Office2007
    End Enum

    Public Enum GroupRowVisualStyle
        UseControlStyle
    End Enum

    Public Enum EditType
        TextBox
        DropDownList
    End Enum

    Public Enum TextAlignment
        Near
    End Enum

    Public Class GridEXVisualStyleAreas
        Public Property CardsStyle As VisualStyle
        Public Property CheckBoxStyle As VisualStyle
        Public Property ControlBorderStyle As VisualStyle
        Public Property EditControlsStyle As VisualStyle
        Public Property GroupByBoxStyle As VisualStyle
        Public Property GroupRowsStyle As VisualStyle
        Public Property HeadersStyle As VisualStyle
        Public Property ScrollBarsStyle As VisualStyle
        Public Property TreeGliphsStyle As VisualStyle
    End Class

    Public Class GridEXFormatStyle
        Public Property BackColor As Color
        Public Property ForeColor As Color
    End Class

    Public Class GridEXValueListItem
        Public Property Text As String
        Public Property Value As Object

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class GridEXValueListItemCollection
        Inherits List(Of GridEXValueListItem)

        ''' <summary>
        ''' Orders the items by their text.
        ''' </summary>
        Public Shadows Sub Sort()
            MyBase.Sort(Function(a, b) String.Compare(a.Text, b.Text))
        End Sub

        ''' <summary>
        ''' The item whose value equals the cell's value, or Nothing.
        ''' </summary>
        Friend Function FindByValue(ByVal value As Object) As GridEXValueListItem
            For Each item As GridEXValueListItem In Me
                If item.Value IsNot Nothing AndAlso value IsNot Nothing AndAlso item.Value.ToString() = value.ToString() Then Return item
            Next
            Return Nothing
        End Function
    End Class

    Public Class GridEXColumn
        Friend ReadOnly Column As DataGridViewColumn

        Public Property DefaultValue As Object
        Public Property EditType As EditType
        Public Property HasValueList As Boolean
        Public Property LimitToList As Boolean
        Public ReadOnly Property ValueList As New GridEXValueListItemCollection

        Friend Sub New(ByVal column As DataGridViewColumn)
            Me.Column = column
        End Sub

        Public Property Width As Integer
            Get
                Return Column.Width
            End Get
            Set(ByVal value As Integer)
                Column.Width = value
            End Set
        End Property

        Public Property Caption As String
            Get
                Return Column.HeaderText
            End Get
            Set(ByVal value As String)
                Column.HeaderText = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return Column.Visible
            End Get
            Set(ByVal value As Boolean)
                Column.Visible = value
            End Set
        End Property
    End Class

    Public Class GridEXTable
        Public ReadOnly Property Columns As New List(Of GridEXColumn)
    End Class

    Public Class GridEXRow
        Private ReadOnly Row As DataGridViewRow
        ''' <summary>
        ''' The index, in the bound table, of the row that this grid row shows.
        ''' </summary>
        Public ReadOnly RowIndex As Integer

        Friend Sub New(ByVal row As DataGridViewRow, ByVal rowIndex As Integer)
            Me.Row = row
            Me.RowIndex = rowIndex
        End Sub

        Public Property RowStyle As GridEXFormatStyle
            Get
                Return New GridEXFormatStyle With {.BackColor = Row.DefaultCellStyle.BackColor, .ForeColor = Row.DefaultCellStyle.ForeColor}
            End Get
            Set(ByVal value As GridEXFormatStyle)
                Row.DefaultCellStyle.BackColor = value.BackColor
                Row.DefaultCellStyle.ForeColor = value.ForeColor
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A grid that shows one table of a DataSet (DataSource and DataMember) and writes the user's
    ''' edits back to it; it follows the table's changes. A column with a value list shows the text
    ''' of the item whose value is in the cell and, with EditType DropDownList, is edited by choosing
    ''' an item from a drop-down list that stores the item's value.
    ''' </summary>
    Public Class GridEX
        Inherits DataGridView

        Private WithEvents DropDown As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}
        Private DropDownCell As DataGridViewCell
        Private WithEvents Table As DataTable
        Private _DataSource As Object
        Private _DataMember As String = String.Empty
        Private Syncing As Boolean

        Public Property GroupByBoxVisible As Boolean = True
        Public Property GroupRowVisualStyle As GroupRowVisualStyle
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleManager As VisualStyleManager
        Public ReadOnly Property VisualStyleAreas As New GridEXVisualStyleAreas
        Public ReadOnly Property Tables As New List(Of GridEXTable)

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            Controls.Add(DropDown)
        End Sub

        Public Property AllowAddNew As InheritableBoolean
            Get
                Return If(AllowUserToAddRows, InheritableBoolean.True, InheritableBoolean.False)
            End Get
            Set(ByVal value As InheritableBoolean)
                AllowUserToAddRows = (value = InheritableBoolean.True)
            End Set
        End Property

        Public Property AllowDelete As InheritableBoolean
            Get
                Return If(AllowUserToDeleteRows, InheritableBoolean.True, InheritableBoolean.False)
            End Get
            Set(ByVal value As InheritableBoolean)
                AllowUserToDeleteRows = (value = InheritableBoolean.True)
            End Set
        End Property

        Public Shadows Property DataSource As Object
            Get
                Return _DataSource
            End Get
            Set(ByVal value As Object)
                _DataSource = value
                Bind()
            End Set
        End Property

        Public Shadows Property DataMember As String
            Get
                Return _DataMember
            End Get
            Set(ByVal value As String)
                _DataMember = value
                Bind()
            End Set
        End Property

        Private Sub Bind()
            Dim ds As DataSet = TryCast(_DataSource, DataSet)
            If ds Is Nothing Then
                Table = Nothing
            ElseIf ds.Tables.Contains(_DataMember) Then
                Table = ds.Tables(_DataMember)
            ElseIf ds.Tables.Count > 0 Then
                Table = ds.Tables(0)
            End If
            Refetch()
        End Sub

        ''' <summary>
        ''' Builds Tables(0) with one column for each column of the bound table.
        ''' </summary>
        Public Sub RetrieveStructure()
            Syncing = True
            Rows.Clear()
            Columns.Clear()
            Tables.Clear()
            Dim gridTable As New GridEXTable
            For Each dc As DataColumn In Table.Columns
                Dim col As New DataGridViewTextBoxColumn With {.HeaderText = dc.Caption, .Name = dc.ColumnName, .ValueType = dc.DataType}
                Columns.Add(col)
                gridTable.Columns.Add(New GridEXColumn(col))
            Next
            Tables.Add(gridTable)
            Syncing = False
            Refetch()
        End Sub

        ''' <summary>
        ''' The number of rows that show a table row, without the row for adding one.
        ''' </summary>
        Public Shadows ReadOnly Property RowCount As Integer
            Get
                Return Rows.Count - If(AllowUserToAddRows AndAlso Rows.Count > 0, 1, 0)
            End Get
        End Property

        Public Function GetRow(ByVal i As Integer) As GridEXRow
            Dim dr As DataRow = TryCast(Rows(i).Tag, DataRow)
            Return New GridEXRow(Rows(i), If(dr Is Nothing, -1, Table.Rows.IndexOf(dr)))
        End Function

        ''' <summary>
        ''' Shows the bound table's current rows.
        ''' </summary>
        Public Sub Refetch()
            If Table Is Nothing OrElse Columns.Count <> Table.Columns.Count Then Exit Sub
            Syncing = True
            Rows.Clear()
            For Each dr As DataRow In Table.Rows
                If dr.RowState <> DataRowState.Deleted Then
                    Dim i As Integer = Rows.Add(dr.ItemArray)
                    Rows(i).Tag = dr
                End If
            Next
            Syncing = False
        End Sub

        Private Sub Table_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles Table.RowChanged, Table.RowDeleted, Table.TableCleared
            If Not Syncing Then Refetch()
        End Sub

        ''' <summary>
        ''' Writes a grid row into its table row, adding the table row for a row that the user added.
        ''' </summary>
        Private Sub SyncRow(ByVal row As DataGridViewRow)
            If Syncing OrElse Table Is Nothing OrElse row Is Nothing OrElse row.IsNewRow OrElse row.Index < 0 Then Exit Sub
            Syncing = True
            Try
                Dim dr As DataRow = TryCast(row.Tag, DataRow)
                If dr Is Nothing Then dr = Table.NewRow()
                For i As Integer = 0 To Math.Min(Columns.Count, Table.Columns.Count) - 1
                    ' A row that the user adds gets the column's default value in its empty cells.
                    If row.Tag Is Nothing AndAlso row.Cells(i).Value Is Nothing Then row.Cells(i).Value = GridColumn(i)?.DefaultValue
                    dr(i) = If(row.Cells(i).Value, DBNull.Value)
                Next
                If row.Tag Is Nothing Then
                    Table.Rows.Add(dr)
                    row.Tag = dr
                End If
            Finally
                Syncing = False
            End Try
        End Sub

        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.RowIndex >= 0 Then SyncRow(Rows(e.RowIndex))
        End Sub

        ''' <summary>
        ''' Under Mono the row that the user typed into is still the new row when its value changes;
        ''' it is written once the grid has added the next new row below it.
        ''' </summary>
        Protected Overrides Sub OnUserAddedRow(ByVal e As DataGridViewRowEventArgs)
            MyBase.OnUserAddedRow(e)
            If e.Row.Index > 0 Then SyncRow(Rows(e.Row.Index - 1))
        End Sub

        Protected Overrides Sub OnRowValidated(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnRowValidated(e)
            If e.RowIndex >= 0 AndAlso e.RowIndex < Rows.Count Then SyncRow(Rows(e.RowIndex))
        End Sub

        ''' <summary>
        ''' Commits a pending cell edit to the bound table.
        ''' </summary>
        Public Sub UpdateData()
            CommitDropDown()
            EndEdit()
            SyncRow(CurrentRow)
        End Sub

        ''' <summary>
        ''' Removes the current row from the bound table.
        ''' </summary>
        Public Sub Delete()
            If AllowDelete <> InheritableBoolean.True OrElse CurrentRow Is Nothing OrElse CurrentRow.IsNewRow Then Exit Sub
            Dim dr As DataRow = TryCast(CurrentRow.Tag, DataRow)
            If dr IsNot Nothing Then
                Table.Rows.Remove(dr)
            Else
                Rows.Remove(CurrentRow)
            End If
        End Sub

        Private Function GridColumn(ByVal index As Integer) As GridEXColumn
            If Tables.Count = 0 OrElse index < 0 OrElse index >= Tables(0).Columns.Count Then Return Nothing
            Return Tables(0).Columns(index)
        End Function

        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            Dim col As GridEXColumn = GridColumn(e.ColumnIndex)
            If col Is Nothing OrElse Not col.HasValueList Then Exit Sub
            Dim item As GridEXValueListItem = col.ValueList.FindByValue(e.Value)
            If item IsNot Nothing Then
                e.Value = item.Text
                e.FormattingApplied = True
            End If
        End Sub

        ''' <summary>
        ''' A drop-down list column opens its list over the cell instead of a text editor.
        ''' </summary>
        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            Dim col As GridEXColumn = GridColumn(e.ColumnIndex)
            If col Is Nothing OrElse col.EditType <> EditType.DropDownList OrElse Not col.HasValueList Then
                MyBase.OnCellBeginEdit(e)
                Exit Sub
            End If
            e.Cancel = True
            DropDownCell = Rows(e.RowIndex).Cells(e.ColumnIndex)
            DropDown.Items.Clear()
            DropDown.Items.AddRange(col.ValueList.ToArray())
            DropDown.SelectedItem = col.ValueList.FindByValue(DropDownCell.Value)
            DropDown.Bounds = GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
            DropDown.Visible = True
            DropDown.Focus()
            DropDown.DroppedDown = True
        End Sub

        Private Sub DropDown_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DropDown.SelectionChangeCommitted
            CommitDropDown()
        End Sub

        Private Sub DropDown_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles DropDown.Leave
            DropDown.Visible = False
            DropDownCell = Nothing
        End Sub

        ''' <summary>
        ''' Stores the chosen item's value in the cell, and so in the table.
        ''' </summary>
        Private Sub CommitDropDown()
            If DropDownCell Is Nothing OrElse DropDown.SelectedItem Is Nothing Then Exit Sub
            Dim cell As DataGridViewCell = DropDownCell
            DropDownCell = Nothing
            DropDown.Visible = False
            cell.Value = CType(DropDown.SelectedItem, GridEXValueListItem).Value
        End Sub
    End Class

End Namespace

Namespace Janus.Windows.GridEX.EditControls

    Public Class EditBox
        Inherits TextBox

        Public Property TextAlignment As Janus.Windows.GridEX.TextAlignment
        Public Property VisualStyle As Janus.Windows.GridEX.VisualStyle
        Public Property VisualStyleManager As VisualStyleManager
    End Class

End Namespace
