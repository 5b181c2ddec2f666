' Stand-in for the contact-manager host program. It does the host's part and no more: it creates the
' ActApplication, loads each plug-in in its Plugins folder, and shows one window with the
' contact-detail toolbar and the current contact's fields.
Imports System.IO
Imports Act.UI

Public Class HostWindow
    Inherits Form

    Private ReadOnly App As New ActApplication
    Private ReadOnly Plugins As New List(Of IPlugin)
    Private ReadOnly FieldList As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}

    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New HostWindow)
    End Sub

    Public Sub New()
        Text = "Contacts"
        ClientSize = New Size(520, 560)
        FieldList.Columns.Add("Field", 180)
        FieldList.Columns.Add("Value", 320)
        Controls.Add(FieldList)
        Controls.Add(App.ToolBars(ActApplication.ContactDetailToolBar))
        AddHandler App.CurrentView.Refreshed, Sub() ShowContact()
        AddHandler App.ActFramework.Contacts.ContactSaved, Sub() ShowContact()
        LoadPlugins()
    End Sub

    Private Sub LoadPlugins()
        Dim folder As String = Path.Combine(Application.StartupPath, "Plugins")
        If Not Directory.Exists(folder) Then Exit Sub
        For Each file As String In Directory.GetFiles(folder, "*.dll")
            Try
                For Each t As Type In Reflection.Assembly.LoadFrom(file).GetTypes()
                    If GetType(IPlugin).IsAssignableFrom(t) AndAlso Not t.IsAbstract Then
                        Dim plugin As IPlugin = CType(Activator.CreateInstance(t), IPlugin)
                        plugin.OnLoad(App)
                        Plugins.Add(plugin)
                    End If
                Next
            Catch ex As Exception
                Console.Error.WriteLine("Plugin " & file & ": " & ex.Message)
            End Try
        Next
    End Sub

    Private Sub ShowContact()
        Dim contact As Act.Framework.Contacts.Contact = App.ApplicationState.CurrentContact
        FieldList.Items.Clear()
        If contact Is Nothing Then Exit Sub
        For Each d As Act.Framework.Contacts.ContactFieldDescriptor In App.ActFramework.Contacts.GetContactFieldDescriptors()
            FieldList.Items.Add(New ListViewItem({d.DisplayName, CStr(d.GetValue(contact))}))
        Next
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        ShowContact()
        App.OnCurrentViewChanged()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        App.OnBeforeLogoff()
        For Each plugin As IPlugin In Plugins
            plugin.OnUnLoad()
        Next
        MyBase.OnFormClosed(e)
    End Sub
End Class
