''' <summary>
''' The plug-in as its host calls it: the toolbar button, the dialog and the licence rule.
''' </summary>
<Collection("UI")>
Public Class PluginTests

    <Fact>
    Public Sub ButtonComesWithTheViewGoesAtLogoffAndOpensTheDialog()
        Dim App As Act.UI.ActApplication = Nothing
        Dim Plugin As clsPlugin = LoadPlugin(App)
        Dim Items As ToolStripItemCollection = App.ToolBars(Act.UI.ActApplication.ContactDetailToolBar).Items
        ' LoadPlugin has already raised one view change, which added the button.
        Assert.Equal(1, Items.Count)
        ' A further view change must not add a second button.
        App.OnCurrentViewChanged()
        Assert.Equal(1, Items.Count)

        ' The GUI is forced to English so the captions can be compared with English text.
        Plugin.AM.GUILanguage = enumActVersion.US
        Dim Caption As String = Nothing
        WhileOpen(Sub() PluginButton(App).PerformClick(),
                  Sub(Dialog)
                      Caption = Dialog.Text
                      Assert.Equal("Delimiter", Dialog.UiTabPage2.Text)
                      Assert.Equal("This copy is not registered.", Dialog.LabelRegistered.Text)
                  End Sub)
        ' Without a licence, the caption ends with the demo suffix.
        Assert.Equal("Addressgenius 2.26" & AppStr.GUI.Demo, Caption)

        ' Logging off removes the button from the toolbar.
        App.OnBeforeLogoff()
        Assert.Equal(0, Items.Count)
        Plugin.OnUnLoad()
    End Sub

    <Fact>
    Public Sub KeyBelowTheHostsThresholdIsMadeInvalid()
        Dim App As Act.UI.ActApplication = Nothing
        Dim Plugin As clsPlugin = LoadPlugin(App)
        Dim Licenser As Licensing.Licenser = Plugin.AM.gLicenser

        Licenser.Licensed = True
        ' A key with major version 20 keeps the licence when the dialog opens.
        Licenser.KeyData.VersionMajor = 20
        WhileOpen(Sub() PluginButton(App).PerformClick(), Sub(Dialog) Assert.False(Dialog.Text.EndsWith(AppStr.GUI.Demo)))
        Assert.True(Licenser.Licensed)
        Assert.False(Licenser.KeyNotValid)

        ' With major version 19 the same check clears Licensed and sets KeyNotValid, so the limit
        ' lies between 19 and 20.
        Licenser.KeyData.VersionMajor = 19
        WhileOpen(Sub() PluginButton(App).PerformClick(), Sub(Dialog) Assert.True(Dialog.Text.EndsWith(AppStr.GUI.Demo)))
        Assert.False(Licenser.Licensed)
        Assert.True(Licenser.KeyNotValid)
    End Sub

End Class
