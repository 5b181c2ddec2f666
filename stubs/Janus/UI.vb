' Replacement of the commercial Windows Forms control suite's tab control (Janus.Windows.UI.Tab)
' and its shared enums, built on System.Windows.Forms.TabControl.
Namespace Janus.Windows.UI

    Public Enum VisualStyle
        Office2003
    End Enum

    Public Enum TriState
        [True]
    End Enum

End Namespace

Namespace Janus.Windows.UI.Dock

    Public Enum PanelVisualStyle
        Office2003
    End Enum

End Namespace

Namespace Janus.Windows.UI.Tab

    Public Enum TabVisualStyle
        Office2003
    End Enum

    Public Class TabEventArgs
        Inherits EventArgs
        Public ReadOnly Page As UITabPage
        Public Sub New(ByVal page As UITabPage)
            Me.Page = page
        End Sub
    End Class

    Public Class TabFormatStyle
        Public Property FontBold As TriState
    End Class

    Public Class TabStateStyles
        Public ReadOnly Property SelectedFormatStyle As New TabFormatStyle
    End Class

    Public Class UITab
        Inherits TabControl
        Implements ISupportInitialize

        ''' <summary>
        ''' These styling properties, like SelectedFormatStyle.FontBold, are only stored in this
        ''' stub and nothing reads them, so the tabs keep the standard TabControl look, whereas in
        ''' the Janus control they set how the tabs are drawn.
        ''' </summary>
        Public Property FirstTabOffset As Integer
        Public Property VisualStyle As TabVisualStyle
        Public Property VisualStyleManager As Janus.Windows.Common.VisualStyleManager
        Public ReadOnly Property TabsStateStyles As New TabStateStyles

        Public Event SelectedTabChanged(ByVal sender As Object, ByVal e As TabEventArgs)

        Public Shadows Property SelectedTab As UITabPage
            Get
                Return TryCast(MyBase.SelectedTab, UITabPage)
            End Get
            Set(ByVal value As UITabPage)
                MyBase.SelectedTab = value
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            RaiseEvent SelectedTabChanged(Me, New TabEventArgs(SelectedTab))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        ''' <summary>
        ''' The pages' icons are shown beside their texts.
        ''' </summary>
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ImageList = New ImageList
            For Each page As UITabPage In TabPages.OfType(Of UITabPage)()
                If page.Icon IsNot Nothing Then
                    ImageList.Images.Add(page.Icon)
                    page.ImageIndex = ImageList.Images.Count - 1
                End If
            Next
        End Sub
    End Class

    Public Class UITabPage
        Inherits TabPage

        Private _TabVisible As Boolean = True

        Public Property AllowClose As Boolean = True

        Public Property Icon As Icon

        ''' <summary>
        ''' False takes the page out of its tab control.
        ''' </summary>
        Public Property TabVisible As Boolean
            Get
                Return _TabVisible
            End Get
            Set(ByVal value As Boolean)
                _TabVisible = value
                If Not value AndAlso TypeOf Parent Is TabControl Then CType(Parent, TabControl).TabPages.Remove(Me)
            End Set
        End Property
    End Class

End Namespace
