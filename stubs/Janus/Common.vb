' Replacement of the commercial Windows Forms control suite's common part (colour schemes and
' the style manager). These members only hold the look that the designer chooses.
Namespace Janus.Windows.Common

    Public Enum VisualStyle
        Office2003
    End Enum

    Public Class JanusColorScheme
        Public Property Name As String
        Public Property HighlightTextColor As Color
        Public Property OfficeCustomColor As Color
        Public Property VisualStyle As VisualStyle
    End Class

    Public Class VisualStyleManager
        Inherits Component

        Public ReadOnly Property ColorSchemes As New List(Of JanusColorScheme)

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub
    End Class

End Namespace
