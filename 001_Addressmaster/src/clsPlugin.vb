' Acts as a plugin for the host application. OnLoad creates the shared ActManager and reads its
' configuration, and every handler relies on that AM instance, so OnLoad must run first. Each view
' change makes sure an "Addressmaster" button is on the contact detail toolbar, and the button is
' removed before logoff. Clicking the button may clear the licence, then opens the main form
' modally.
Imports Act.UI
Imports Act.UI.ActApplication

Public Class clsPlugin
    Implements IPlugin
    Dim WithEvents _App As Act.UI.ActApplication
    Public AM As ActManager
    ''' <summary>
    ''' Forces one AddButton call on the first view change even if the button already exists.
    ''' </summary>
    Dim FirstTime As Boolean = True
    Public Sub OnLoad(ByVal APP As Act.UI.ActApplication) Implements Act.UI.IPlugin.OnLoad
        _App = APP
        AM = New ActManager(APP)
        AM.Config.ReadConfig()
    End Sub

    Public Sub OnUnLoad() Implements Act.UI.IPlugin.OnUnLoad

    End Sub

    Private Sub mnuMenu_Clicked(ByVal Text As String)

        If AM.ActVersion >= 11 AndAlso AM.gLicenser.Licensed = True Then
            ' And binds tighter than Or, so any one pair invalidates the key. Host 19 with key
            ' major 15 matches the third pair.
            If AM.gLicenser.KeyData.VersionMajor < AM.ActVersion And AM.gLicenser.KeyData.VersionMajor < 11 Or
                AM.ActVersion >= 15 And AM.gLicenser.KeyData.VersionMajor < 15 Or
                AM.ActVersion >= 19 And AM.gLicenser.KeyData.VersionMajor < 19 Or
                AM.ActVersion >= 21 And AM.gLicenser.KeyData.VersionMajor < 20 Then
                AM.gLicenser.Licensed = False
                AM.gLicenser.KeyNotValid = True

            End If
        End If

        Dim MainForm As New formMain With {.ACTAPP = AM.App, .AM = AM}
        MainForm.SetLanguage()
        MainForm.ShowDialog(Form.ActiveForm)
    End Sub

    Private Sub _App_BeforeLogoff(sender As Object, e As EventArgs) Handles _App.BeforeLogoff
        AM.RemoveButton(AM.ActNames(enumNames.ContactDetailToolBar), "Addressmaster")
    End Sub

    Private Sub _App_CurrentViewChanged(sender As Object, e As EventArgs) Handles _App.CurrentViewChanged
        Try
            If AM.ButtonExists(AM.ActNames(enumNames.ContactDetailToolBar), "Addressmaster") = False Or FirstTime = True Then
                AM.AddButton(AM.ActNames(enumNames.ContactDetailToolBar), "Addressmaster", "Addressgenius", "Addressgenius", AM.GetIconFromRessource("Addressmaster.ico"), AddressOf mnuMenu_Clicked)
            End If
            ' Stays True if AddButton throws, so the next view change retries; any exception is
            ' caught and ignored.
            FirstTime = False
        Catch ex As Exception

        End Try

    End Sub

End Class
