' Stand-in for the contact-manager host's user-interface API (Act.UI): the application object that
' a plug-in is handed, its toolbars, the current contact and the current view. The host program
' itself is stubs/ActHost.
Imports Act.Framework
Imports Act.Framework.Contacts

Namespace Act.UI

    Public Interface IPlugin
        Sub OnLoad(ByVal APP As ActApplication)
        Sub OnUnLoad()
    End Interface

    Public Class ActApplication
        ''' <summary>
        ''' The name under which the contact-detail toolbar is kept in ToolBars.
        ''' </summary>
        Public Const ContactDetailToolBar As String = "ContactDetailToolBar"

        Public ReadOnly Property Version As New Version(21, 0)
        Public ReadOnly Property ActFramework As New ActFramework
        Public ReadOnly Property ApplicationState As New ApplicationState
        Public ReadOnly Property CurrentView As New CurrentView
        Public ReadOnly Property UIContactManager As UIContactManager
        Public ReadOnly Property ToolBars As New Dictionary(Of String, ToolStrip)

        Public Event CurrentViewChanged As EventHandler
        Public Event BeforeLogoff As EventHandler

        ''' <summary>
        ''' Starts with one saved contact, which is current.
        ''' </summary>
        Public Sub New()
            UIContactManager = New UIContactManager(Me)
            ToolBars.Add(ContactDetailToolBar, New ToolStrip With {.Name = ContactDetailToolBar})
            UIContactManager.CreateContact()
            ApplicationState.CurrentContact.Update()
        End Sub

        Public Sub OnCurrentViewChanged()
            RaiseEvent CurrentViewChanged(Me, EventArgs.Empty)
        End Sub

        Public Sub OnBeforeLogoff()
            RaiseEvent BeforeLogoff(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class ApplicationState
        Public Property CurrentContact As Contact
    End Class

    Public Class CurrentView
        ''' <summary>
        ''' Raised by RefreshView; the host window redraws the contact's fields.
        ''' </summary>
        Public Event Refreshed As EventHandler

        Public Sub RefreshView()
            RaiseEvent Refreshed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class UIContactManager
        Private ReadOnly App As ActApplication

        Friend Sub New(ByVal app As ActApplication)
            Me.App = app
        End Sub

        ''' <summary>
        ''' A new, unsaved contact becomes the current one.
        ''' </summary>
        Public Sub CreateContact()
            App.ApplicationState.CurrentContact = App.ActFramework.Contacts.CreateContact()
            App.CurrentView.RefreshView()
        End Sub

        Public Sub ShowContact(ByVal contact As Contact)
            App.ApplicationState.CurrentContact = contact
            App.CurrentView.RefreshView()
        End Sub
    End Class

End Namespace
