' Replacement of the commercial Windows Forms control suite's edit controls (button, check box,
' combo box, group box), built on the System.Windows.Forms controls of the same kind.
Imports Janus.Windows.Common

Namespace Janus.Windows.EditControls

    Public Enum TextAlignment
        Near
    End Enum

    Public Class UIButton
        Inherits Button

        Private _Icon As Icon

        Public Property ImageSize As Size = New Size(16, 16)
        Public Property TextHorizontalAlignment As TextAlignment
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property VisualStyleManager As VisualStyleManager

        ''' <summary>
        ''' Shown as the button's image, left of the text.
        ''' </summary>
        Public Property Icon As Icon
            Get
                Return _Icon
            End Get
            Set(ByVal value As Icon)
                _Icon = value
                If value Is Nothing Then
                    Image = Nothing
                Else
                    Image = New Bitmap(value.ToBitmap(), ImageSize)
                    ImageAlign = ContentAlignment.MiddleLeft
                    TextImageRelation = TextImageRelation.ImageBeforeText
                End If
            End Set
        End Property
    End Class

    Public Class UICheckBox
        Inherits CheckBox

        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property VisualStyleManager As VisualStyleManager
    End Class

    Public Class UIGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        ''' <summary>
        ''' The base group box shows no image; the value is held.
        ''' </summary>
        Public Property Icon As Icon
        Public Property VisualStyle As Janus.Windows.UI.Dock.PanelVisualStyle
        Public Property VisualStyleManager As VisualStyleManager

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class UIComboBoxItem
        Public ReadOnly Text As String
        Public ReadOnly Value As Object

        Public Sub New(ByVal text As String, ByVal value As Object)
            Me.Text = text
            Me.Value = value
        End Sub

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class UIComboBoxItemCollection
        Private ReadOnly Owner As ComboBox

        Public Sub New(ByVal owner As ComboBox)
            Me.Owner = owner
        End Sub

        Public Function Add(ByVal text As String, ByVal value As Object) As Integer
            Return Owner.Items.Add(New UIComboBoxItem(text, value))
        End Function

        Public Sub Clear()
            Owner.Items.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' An editable combo box; SelectedValue is the value of the item whose text is shown.
    ''' </summary>
    Public Class UIComboBox
        Inherits ComboBox

        Private _LastValue As Object

        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property VisualStyleManager As VisualStyleManager
        Public Shadows ReadOnly Property Items As UIComboBoxItemCollection

        Public Shadows Event SelectedValueChanged As EventHandler

        Public Sub New()
            Items = New UIComboBoxItemCollection(Me)
            DropDownStyle = ComboBoxStyle.DropDown
        End Sub

        Public Shadows ReadOnly Property SelectedValue As Object
            Get
                For Each item As UIComboBoxItem In MyBase.Items
                    If item.Text = Text Then Return item.Value
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            CheckValueChanged()
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            CheckValueChanged()
        End Sub

        Private Sub CheckValueChanged()
            Dim value As Object = SelectedValue
            If Not Object.Equals(value, _LastValue) Then
                _LastValue = value
                RaiseEvent SelectedValueChanged(Me, EventArgs.Empty)
            End If
        End Sub
    End Class

End Namespace
