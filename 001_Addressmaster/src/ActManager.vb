''' <summary>
''' The plug-in's link to its host: paths, settings, licence, GUI language and the host's toolbars.
''' </summary>
Public Class ActManager

    ''' <summary>
    ''' Handlers receive the button's text as it reads at the moment of the click, not the caption
    ''' given to AddButton.
    ''' </summary>
    Public Delegate Sub ButtonClickHandler(ByVal Text As String)

    Public App As Act.UI.ActApplication
    Public Config As Config
    Public gLicenser As Licensing.Licenser
    Public GUILanguage As enumActVersion

    Public Sub New(ByVal APP As Act.UI.ActApplication)
        Me.App = APP
        ' GetAppPath runs before AppStr.Path.App is read for the INI path on the next line.
        clsLogic.GetAppPath()
        Config = New Config(Me, AppStr.Path.App & "Addressmaster.ini")
        gLicenser = New Licensing.Licenser
        ' The language is chosen before GUILanguage is derived from AppStr.Language.ID.
        AppStr.ChangeLanguage("-")
        ' Only German maps to German; every other language ID falls back to US.
        GUILanguage = If(AppStr.Language.ID = AppStr.Language.Deutsch, enumActVersion.German, enumActVersion.US)
    End Sub

    Public Function GetGUILanguage() As enumActVersion
        Return GUILanguage
    End Function

    ''' <summary>
    ''' The host's major version.
    ''' </summary>
    Public ReadOnly Property ActVersion As Integer
        Get
            Return App.Version.Major
        End Get
    End Property

    ''' <summary>
    ''' The host's name of one of its parts.
    ''' </summary>
    Public ReadOnly Property ActNames(ByVal Name As enumNames) As String
        Get
            ' Name is not looked at: the contact detail toolbar, the only member of enumNames, is
            ' what it returns.
            Return Act.UI.ActApplication.ContactDetailToolBar
        End Get
    End Property

    Public Sub AddButton(ByVal ToolBar As String, ByVal Key As String, ByVal Caption As String, ByVal ToolTip As String, ByVal Icon As Icon, ByVal Handler As ButtonClickHandler)
        ' Name is set to Key so that ButtonExists and RemoveButton, which look items up by key,
        ' can find this button.
        Dim Button As New ToolStripButton(Caption, Icon.ToBitmap) With {.Name = Key, .ToolTipText = ToolTip}
        ' The lambda reads Button.Text when the click happens, so a caption changed after
        ' AddButton reaches the handler.
        AddHandler Button.Click, Sub() Handler(Button.Text)
        App.ToolBars(ToolBar).Items.Add(Button)
    End Sub

    Public Function ButtonExists(ByVal ToolBar As String, ByVal Key As String) As Boolean
        Return App.ToolBars(ToolBar).Items.ContainsKey(Key)
    End Function

    Public Sub RemoveButton(ByVal ToolBar As String, ByVal Key As String)
        App.ToolBars(ToolBar).Items.RemoveByKey(Key)
    End Sub

    ''' <summary>
    ''' The icon embedded in this assembly under that file name.
    ''' </summary>
    Public Function GetIconFromRessource(ByVal Name As String) As Icon
        Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        For Each Resource As String In Asm.GetManifestResourceNames()
            ' Manifest resource names carry a namespace and folder prefix, so "app.ico" also
            ' matches "Root.Resources.app.ico"; the first match in enumeration order wins.
            If Resource = Name OrElse Resource.EndsWith("." & Name) Then Return New Icon(Asm.GetManifestResourceStream(Resource))
        Next
        ' No resource matched the name.
        Return Nothing
    End Function

End Class

Public Enum enumActVersion
    German
    US
End Enum

Public Enum enumNames
    ContactDetailToolBar
End Enum
