''' <summary>
''' Runs the plug-in as its host does, and acts in its modal dialogs while they are open.
''' </summary>
Module Helpers

    ''' <summary>
    ''' The texts of the message boxes that were closed by WhileOpen.
    ''' </summary>
    Public Messages As New List(Of String)

    Public Function LoadPlugin(ByRef App As Act.UI.ActApplication) As clsPlugin
        App = New Act.UI.ActApplication
        Dim Plugin As New clsPlugin
        Plugin.OnLoad(App)
        App.OnCurrentViewChanged()
        Return Plugin
    End Function

    Public Function PluginButton(ByVal App As Act.UI.ActApplication) As ToolStripItem
        Return App.ToolBars(Act.UI.ActApplication.ContactDetailToolBar).Items("Addressmaster")
    End Function

    ''' <summary>
    ''' Starts Action, which opens a modal formMain; OnDialog is run in it, then it is closed. A
    ''' message box that opens meanwhile is answered with Answer and its text kept in Messages.
    ''' </summary>
    Public Sub WhileOpen(ByVal Action As Action, ByVal OnDialog As Action(Of formMain), Optional ByVal Answer As DialogResult = DialogResult.Cancel)
        Dim Done As Boolean = False
        Dim Failure As Exception = Nothing
        ' Two timers: one does not tick again while its own handler waits in a message box.
        Dim BoxTick As New Timer With {.Interval = 100}
        Dim DialogTick As New Timer With {.Interval = 200}
        Dim Closed As New HashSet(Of Form)
        AddHandler BoxTick.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If Not TypeOf f Is formMain AndAlso f.Modal AndAlso Closed.Add(f) Then
                                             Dim field = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                             Messages.Add(If(field Is Nothing, f.Text, CStr(field.GetValue(f))))
                                             f.DialogResult = Answer
                                         End If
                                     Next
                                 End Sub
        AddHandler DialogTick.Tick, Sub()
                                        Dim Dialog As formMain = Application.OpenForms.OfType(Of formMain).FirstOrDefault()
                                        If Dialog Is Nothing OrElse Not Dialog.Visible OrElse Done Then Exit Sub
                                        Done = True
                                        Try
                                            OnDialog(Dialog)
                                        Catch ex As Exception
                                            Failure = ex
                                        End Try
                                        Dialog.Close()
                                    End Sub
        BoxTick.Start()
        DialogTick.Start()
        Try
            Action()
        Finally
            BoxTick.Dispose()
            DialogTick.Dispose()
        End Try
        If Failure IsNot Nothing Then Throw New Exception("In the dialog: " & Failure.Message, Failure)
        Assert.True(Done, "The dialog did not open.")
    End Sub

End Module
