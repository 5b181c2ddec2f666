' Windows Forms front end that turns clipboard text into fields of an ACT contact. Load reads the
' config, builds the ACT field list, and creates the two grid tables held in the shared clsLogic.
' It then loads the default definitions and reads the clipboard at once. GetFromClipBoard finds a
' delimiter, or sends the user to the delimiter tab, and then runs the clsLogic recognition
' pipeline into the main grid. After the user corrects the field assignments there,
' AddClipRowsToContact writes the rows into the current or a new contact, with duplicate checks.
' Definition rows are edited in a second grid and round-trip between file, clsLogic.Definitions
' and DataSet_Defs.
Imports System.Data
Imports Act.Framework
Imports Act.Framework.Contacts
Imports Act.Framework.Phones


Public Class formMain
  Inherits System.Windows.Forms.Form
  ''' <summary>
  ''' Gives the contact field descriptors, the current contact and the UI contact manager. It must
  ''' be set before the form loads, because Load reaches GetActFields, which reads it.
  ''' </summary>
  Public ACTAPP As Act.UI.ActApplication   '... fuer ACT BusinessObjects
  ''' <summary>
  ''' Gives the GUI language and the licenser. It is used from the first lines of Load and is also
  ''' handed to clsLogic.Definitions and SpecialProcessing.
  ''' </summary>
  Public AM As ActManager

  Public Sub New()
    InitializeComponent()
  End Sub

#Region " GUI-Routinen "

  ''' <summary>
  ''' The order of the calls matters. GetActFields must run before InitGridTables, which builds the
  ''' value lists from ActFields. InitGridTables must run before LoadDefaultDef and
  ''' GetFromClipBoard, which both need Tables(0) of the shared datasets.
  ''' </summary>
  Private Sub formMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim Version As Version = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version

    Me.Text = "Addressgenius " & Version.Major.ToString & "." & Format(Version.Minor, "00")
    lblVersion.Text = "(v." & Version.ToString & ")"
    clsLogic.Definitions.AM = AM
    ' clsLogic state is shared, so it is emptied here. Otherwise a second load would add another
    ' table, while all later code works only on Tables(0).
    clsLogic.DataSet_ClipRows.Tables.Clear()
    clsLogic.DataSet_Defs.Tables.Clear()
    clsLogic.ActFields.Clear()
    clsLogic.Definitions.Clear()
    clsLogic.GetAppPath()
    clsLogic.LoadConfig(AppStr.Path.Cfg)
    ConfigToGUI()
    LicenseToGUI(False)
    GetActFields()
    InitGridTables()
    LoadDefaultDef()
    SetLanguage()
    GetFromClipBoard()
    comboDelimiter.Items.Clear()
    comboDelimiter.Items.Add("RETURN", vbCrLf)
    comboDelimiter.Items.Add("TAB", vbTab)
    comboDelimiter.Items.Add(";", ";")
    comboDelimiter.Items.Add(",", ",")
    comboDelimiter.Items.Add("\", "\")
    comboDelimiter.Items.Add("|", "|")
    comboDelimiter.Items.Add("HTMLTAB", vbCrLf & " " & vbCrLf)

  End Sub

  Overloads Sub SetLanguage()
    ' In German mode only the contact label is set, and every other caption keeps its designer
    ' text. Only the English branch replaces the captions.
    If AM.GetGUILanguage = enumActVersion.German Then
      lblKontakt.Text = "Beispiel Software AG" & vbCrLf & _
                        "Max Mustermann" & vbCrLf & _
                        "Musterstraße 1" & vbCrLf & _
                        "12345 Musterstadt (bei Beispielhausen)" & vbCrLf & _
                        "Telefon: +49 (000) 000000-0" & vbCrLf & _
                        "Fax: +49 (000) 000000-99"
    Else
      lblKontakt.Text = "Beispiel Software AG" & vbCrLf & _
                        "Max Mustermann" & vbCrLf & _
                        "Musterstraße 1" & vbCrLf & _
                        "12345 Musterstadt (near Beispielhausen)" & vbCrLf & _
                        "Germany" & vbCrLf & _
                        "Phone: +49 (000) 000000-0" & vbCrLf & _
                        "Fax: +49 (000) 000000-99"
      UiTabPage2.Text = "Delimiter"
      UiTabPage3.Text = "Extra definitions"
      cmdAddContact.Text = "Update contact"
      cmdClearDef.Text = "Clear all"
      cmdDelDefRow.Text = "Delete row"
      cmdDelimiterContinue.Text = "Continue with recognition"
      cmdGetFromClipBoard.Text = "Get out of clipboard"
      cmdLoadDef.Text = "Load definition"
      cmdNewContact.Text = "Add new contact"
      cmdRegister.Text = "Register Addressgenius"
      cmdSaveDefaultDef.Text = "Save"
      cmdUpdate.Text = "Update contact"
      CheckBoxDefs.Text = "Activate userdefined row-validation"
      CheckBoxUseDelimiter.Text = "Activate userdefined delimiter for recognition"
      LabelDefInfo.Text = "If a line starts with a value given in the column 'Search value' the rest will be assigned to an action automatically. An action could be an assignment to an Act field, but also a deletion or an ignoring. It is possible to define more than one defintions."
      LabelDelimiterWarning.Text = "No suitable delimiter found. Please define a delimiter character or string by your own using the mouse or keyboard."
      LabelDelimiter.Text = "Delimiter"
      GroupBoxDefInfo.Text = "Help"
      GroupBoxDelimiterInfo.Text = "Help"
      GroupBoxRegister.Text = "Registration"
      OpenFileDialog.Title = "Open definition file"
      SaveFileDialog.Title = "Save definition file"
      OpenFileDialog.Filter = "Definitionfile|*.def|All files|*.*"
      SaveFileDialog.Filter = "Definitionfile|*.def|All files|*.*"
    End If
  End Sub

  Private Sub formMain_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    ' Persists the delimiter and definition switches that the handlers below copied into clsLogic.
    clsLogic.SaveConfig(AppStr.Path.Cfg)
  End Sub

  ''' <summary>
  ''' Setting these controls fires their change handlers, which write the same values back into
  ''' clsLogic.
  ''' </summary>
  Private Sub ConfigToGUI()
    CheckBoxDefs.Checked = clsLogic.UseDefinitions
    CheckBoxUseDelimiter.Checked = clsLogic.UseUserDelimiter
    comboDelimiter.Text = clsLogic.strUserDelimiter
  End Sub
  Private Sub CheckBoxUseDelimiter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxUseDelimiter.CheckedChanged
    clsLogic.UseUserDelimiter = CheckBoxUseDelimiter.Checked
  End Sub

  Private Sub CheckBoxDefs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxDefs.CheckedChanged
    clsLogic.UseDefinitions = CheckBoxDefs.Checked
  End Sub

  Private Sub comboDelimiter_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboDelimiter.TextChanged
    ' Free text typed into the combo has no SelectedValue and is taken literally, so typing "#"
    ' stores "#".
    If comboDelimiter.SelectedValue Is Nothing Then
      clsLogic.strUserDelimiter = comboDelimiter.Text
    End If
  End Sub

  Private Sub comboDelimiter_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboDelimiter.SelectedValueChanged
    ' A chosen list item stores its value, not its caption. For example, "TAB" stores a tab
    ' character and "HTMLTAB" stores CRLF, space, CRLF.
    If Not comboDelimiter.SelectedValue Is Nothing Then
      clsLogic.strUserDelimiter = CStr(comboDelimiter.SelectedValue)
    End If
  End Sub

  ''' <summary>
  ''' FromGUI hands the registration names and key to the licenser; then the licence state is shown.
  ''' </summary>
  Private Sub LicenseToGUI(ByVal FromGUI As Boolean)
    ' Only the Register button passes True. Load passes False and just shows the stored licence
    ' state.
    If FromGUI Then
      AM.gLicenser.Register(EditBoxName1.Text, EditBoxName2.Text, EditBoxName3.Text, EditBoxRegKey.Text)
    End If
    If AM.gLicenser.Licensed Then
      LabelRegistered.Text = IIf(AM.GetGUILanguage = enumActVersion.German, "Diese Kopie ist registriert.", "This copy is registered.")
    Else
      LabelRegistered.Text = IIf(AM.GetGUILanguage = enumActVersion.German, "Diese Kopie ist nicht registriert.", "This copy is not registered.")
      ' The EndsWith check keeps the demo suffix from being added twice to the form title.
      If Not Text.EndsWith(AppStr.GUI.Demo) Then Text &= AppStr.GUI.Demo
    End If
  End Sub
#End Region

#Region " Registration "

  Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
    ' Only two registration attempts are allowed while LicTryouts is 0 or 1. Later clicks do
    ' nothing.
    If clsLogic.LicTryouts < 2 Then
      clsLogic.LicTryouts += 1
      LicenseToGUI(True)
    End If
  End Sub

#End Region

#Region " The Program "

  Private Sub cmdGetFromClipBoard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetFromClipBoard.Click

    GetFromClipBoard()

  End Sub

  Private Sub GetFromClipBoard()
    Try
      ' Definitions are rebuilt from the definitions grid first, so unsaved edits there apply to
      ' this recognition run.
      clsLogic.Definitions.Clear()
      clsLogic.Definitions.LoadFromDataSet(clsLogic.DataSet_Defs, clsLogic.ActFields)

      Call clsLogic.GetClipboard()

      EditBoxClipboard.Text = clsLogic.strClipboard
      EditClipDelimiter.Text = clsLogic.strClipboard

      ' With an empty clipboard the boxes are cleared, and no delimiter search or grid update
      ' happens.
      If EditBoxClipboard.Text.Length = 0 Then Exit Sub
      Call clsLogic.FindDelimiter()

      ' If no delimiter is found and the user delimiter is off, the form switches into delimiter
      ' mode: it locks the delimiter tab and turns the user delimiter on. If the user delimiter
      ' was already on, only a message is shown.
      If clsLogic.strDelimiter.Length < 1 Then
        If clsLogic.UseUserDelimiter = False Then
          clsLogic.DelimiterMode = True
          UiTabMain.SelectedTab = UiTabPage2
          clsLogic.UseUserDelimiter = True
          CheckBoxUseDelimiter.Checked = True
        Else
          If AM.GetGUILanguage = enumActVersion.German Then
            MsgBox("Es konnte trotz Vorgabe kein geeigneter Trenner gefunden werden!")
          Else
            MsgBox("No suitable Delimiter found!")
          End If
        End If
      Else
        GetFromClipBoardContinue()
      End If

    Catch ex As Exception
      If AM.GetGUILanguage = enumActVersion.German Then
        MsgBox("Bei der Ausführung ist ein Fehler aufgetreten. (" & ex.Message & ")")
      Else
        MsgBox("An error occurred. (" & ex.Message & ")")
      End If
    End Try
  End Sub

  Private Sub UiTabMain_SelectedTabChanged(ByVal sender As System.Object, ByVal e As Janus.Windows.UI.Tab.TabEventArgs) Handles UiTabMain.SelectedTabChanged
    ' While DelimiterMode is set, every tab change snaps back to the delimiter page, so the user
    ' must finish there.
    If clsLogic.DelimiterMode = True Then UiTabMain.SelectedTab = UiTabPage2
  End Sub

  Private Sub cmdDelimiterContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelimiterContinue.Click
    ' The flag must be cleared before switching tabs, or the SelectedTabChanged handler would
    ' force the delimiter page back.
    clsLogic.DelimiterMode = False
    UiTabMain.SelectedTab = UiTabPage1
    ' If the user delimiter is off or empty, the form just returns to the first page and does not
    ' run recognition.
    If clsLogic.UseUserDelimiter = True And clsLogic.strUserDelimiter.Length > 0 Then
      clsLogic.FindDelimiter()
      If clsLogic.strDelimiter.Length > 0 Then
        GetFromClipBoardContinue()
      Else
        If AM.GetGUILanguage = enumActVersion.German Then
          MsgBox("Es konnte trotz Vorgabe kein geeigneter Trenner gefunden werden!")
        Else
          MsgBox("No suitable delimiter found!")
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' The clsLogic steps run in this fixed order over FoundClipRows. Each step works on the result
  ''' of the one before, and the result is then written into the main grid's table.
  ''' </summary>
  Private Sub GetFromClipBoardContinue()
    Dim ii As Integer
    clsLogic.FindRows()
    clsLogic.LandPrefix()
    clsLogic.USPreProcess()
    clsLogic.PreProcessing1()
    clsLogic.PreProcessing2()
    clsLogic.FilterEmptysAndEquals()
    clsLogic.FindFields()
    clsLogic.AddFoundDefs()
    clsLogic.SpecialProcessing(AM)
    clsLogic.PostProcessing()
    ' The old rows are removed before SaveToDataSet, so repeated runs replace the grid content
    ' instead of appending to it.
    clsLogic.DataSet_ClipRows.Tables(0).Clear()
    If clsLogic.FoundClipRows.SaveToDataSet(clsLogic.DataSet_ClipRows, clsLogic.ActFields) = False Then
      If AM.GetGUILanguage = enumActVersion.German Then
        MsgBox("Fehler DataSet ClipRows")
      Else
        MsgBox("Error DataSet ClipRows")
      End If
    End If
    GridMain.Refetch()
    GridMain.Refresh()
    Dim RowNum As Integer
    Dim ColorActualRow As Color
    Dim ActRow As DataRow
    For ii = 0 To GridMain.RowCount - 1
      RowNum = GridMain.GetRow(ii).RowIndex
      ' Grid rows are mapped to DataRows through RowIndex, and only indexes inside the table are
      ' styled.
      If RowNum >= 0 And RowNum < clsLogic.DataSet_ClipRows.Tables(0).Rows.Count Then
        ActRow = clsLogic.DataSet_ClipRows.Tables(0).Rows(RowNum)
        ColorActualRow = CType(ActRow(2), Color)

        ' Rows with a non-empty Color in the hidden third column get a beige background with that
        ' color as text. Rows with Color.Empty keep the default style.
        If Not ColorActualRow.Equals(Color.Empty) Then
          Dim formatStyle As Janus.Windows.GridEX.GridEXFormatStyle = New Janus.Windows.GridEX.GridEXFormatStyle
          formatStyle.BackColor = Color.Beige
          formatStyle.ForeColor = ColorActualRow
          GridMain.GetRow(ii).RowStyle = formatStyle
        End If
      End If
    Next
  End Sub

  ''' <summary>
  ''' Columns are addressed by index everywhere else. In the main table, 0 is the text, 1 the ACT
  ''' field name and 2 the row color.
  ''' </summary>
  Private Sub InitGridTables()
    Dim I As Integer
    Dim myTable As DataTable = New DataTable
    Dim myColumn As DataColumn

    myColumn = New DataColumn("Text", GetType(String))
    myTable.Columns.Add(myColumn)
    ' The header name is only a caption. Code reads this column by index 1.
    myColumn = New DataColumn(IIf(AM.GetGUILanguage = enumActVersion.German, "ACT-Feld", "ACT-Field"), GetType(String))
    myTable.Columns.Add(myColumn)
    myColumn = New DataColumn("Color", GetType(Color))
    myTable.Columns.Add(myColumn)
    clsLogic.DataSet_ClipRows.Tables.Add(myTable)
    GridMain.DataSource = clsLogic.DataSet_ClipRows
    GridMain.DataMember = clsLogic.DataSet_ClipRows.Tables(0).TableName
    GridMain.RetrieveStructure()
    GridMain.Tables(0).Columns(0).Width = 340
    GridMain.Tables(0).Columns(1).Width = 230


    myTable = New DataTable
    myColumn = New DataColumn("Such-Text", GetType(String))
    myTable.Columns.Add(myColumn)
    ' The definitions table always uses German column names. For other languages only the grid
    ' captions are replaced below.
    myColumn = New DataColumn("Gross-/Kleinschr.", GetType(String))
    myTable.Columns.Add(myColumn)
    myColumn = New DataColumn("ACT-Feld", GetType(String))
    myTable.Columns.Add(myColumn)
    clsLogic.DataSet_Defs.Tables.Add(myTable)
    GridZusatzDef.DataSource = clsLogic.DataSet_Defs
    GridZusatzDef.DataMember = clsLogic.DataSet_Defs.Tables(0).TableName

    GridZusatzDef.RetrieveStructure()
    GridZusatzDef.Tables(0).Columns(0).Width = 255
    GridZusatzDef.Tables(0).Columns(1).Width = 130
    GridZusatzDef.Tables(0).Columns(2).Width = 190
    If AM.GetGUILanguage <> enumActVersion.German Then
      GridZusatzDef.Tables(0).Columns(0).Caption = "Search-value"
      GridZusatzDef.Tables(0).Columns(1).Caption = "Case sensitive"
      GridZusatzDef.Tables(0).Columns(2).Caption = "ACT-Field"
    End If
    GridMain.Tables(0).Columns(1).EditType = Janus.Windows.GridEX.EditType.DropDownList
    GridMain.Tables(0).Columns(1).HasValueList = True
    GridMain.Tables(0).Columns(1).LimitToList = True
    ' With LimitToList the default must be a list item. It matches the "{ignore}" entry that
    ' GetActFields puts first into ActFields.
    GridMain.Tables(0).Columns(1).DefaultValue = IIf(AM.GetGUILanguage = enumActVersion.German, "{ignorieren}", "{ignore}")
    ' The color column is hidden but still read as ActRow(2) in GetFromClipBoardContinue.
    GridMain.Tables(0).Columns(2).Visible = False

    GridZusatzDef.Tables(0).Columns(1).EditType = Janus.Windows.GridEX.EditType.DropDownList
    GridZusatzDef.Tables(0).Columns(1).HasValueList = True
    GridZusatzDef.Tables(0).Columns(1).LimitToList = True
    ' New rows store the values of the "{ignore}" and "{delete}" list items.
    GridZusatzDef.Tables(0).Columns(1).DefaultValue = Boolean.TrueString
    GridZusatzDef.Tables(0).Columns(2).EditType = Janus.Windows.GridEX.EditType.DropDownList
    GridZusatzDef.Tables(0).Columns(2).HasValueList = True
    GridZusatzDef.Tables(0).Columns(2).LimitToList = True
    ' New definition rows default to ".", the value of the "{delete}" item added below.
    GridZusatzDef.Tables(0).Columns(2).DefaultValue = "."

    Dim glGridMain As Janus.Windows.GridEX.GridEXValueListItemCollection
    Dim glDefault As Janus.Windows.GridEX.GridEXValueListItemCollection
    Dim myValueListItem As Janus.Windows.GridEX.GridEXValueListItem

    glGridMain = GridMain.Tables(0).Columns(1).ValueList
    glDefault = GridZusatzDef.Tables(0).Columns(2).ValueList

    Dim ActField As clsActField
    ' Each field is added to both lists with its display name as text and value. A field that
    ' throws is skipped without stopping the loop.
    For I = 0 To clsLogic.ActFields.Count - 1
      Try
        ActField = clsLogic.ActFields(I)
        myValueListItem = New Janus.Windows.GridEX.GridEXValueListItem
        myValueListItem.Text = ActField.DisplayName
        myValueListItem.Value = ActField.DisplayName
        glGridMain.Add(myValueListItem)
        myValueListItem = New Janus.Windows.GridEX.GridEXValueListItem
        myValueListItem.Text = ActField.DisplayName
        myValueListItem.Value = ActField.DisplayName
        glDefault.Add(myValueListItem)
      Catch ex As Exception
      End Try
    Next
    myValueListItem = New Janus.Windows.GridEX.GridEXValueListItem
    myValueListItem.Text = IIf(AM.GetGUILanguage = enumActVersion.German, "{löschen}", "{delete}")
    ' In the definitions list, "." stands for deletion and ".." for deleting only the search text.
    ' ACT field entries carry their display name instead.
    myValueListItem.Value = "."
    glDefault.Add(myValueListItem)
    myValueListItem = New Janus.Windows.GridEX.GridEXValueListItem
    myValueListItem.Text = IIf(AM.GetGUILanguage = enumActVersion.German, "{nur Suchzeichen löschen}", "{delete only matchcode}")
    myValueListItem.Value = ".."
    glDefault.Add(myValueListItem)
    ' Both lists are sorted once all items are in, including the two delete entries.
    glGridMain.Sort()
    glDefault.Sort()
    ' The variable is reused for the case column of the definitions grid. These two items are
    ' added after sorting and keep their insertion order.
    glGridMain = GridZusatzDef.Tables(0).Columns(1).ValueList
    myValueListItem = New Janus.Windows.GridEX.GridEXValueListItem
    myValueListItem.Text = IIf(AM.GetGUILanguage = enumActVersion.German, "{unterscheiden}", "{case sensitive}")
    myValueListItem.Value = Boolean.FalseString
    glGridMain.Add(myValueListItem)

    myValueListItem = New Janus.Windows.GridEX.GridEXValueListItem
    myValueListItem.Text = IIf(AM.GetGUILanguage = enumActVersion.German, "{ignorieren}", "{ignore}")
    myValueListItem.Value = Boolean.TrueString
    glGridMain.Add(myValueListItem)
  End Sub

  Private Sub GetActFields()
    ' Builds ActFields: a leading "{ignore}" entry with field name and type "-", then one entry
    ' per usable contact field.
    Dim ff As ContactFieldDescriptor() = ACTAPP.ActFramework.Contacts.GetContactFieldDescriptors()
    Dim strType As String
    ' Its display text is chosen by the same language test as the main grid's DefaultValue, so
    ' both strings agree.
    clsLogic.ActFields.Add(New clsActField(IIf(AM.GetGUILanguage = enumActVersion.German, "{ignorieren}", "{ignore}"), "-", "-"))

    For Each f As ContactFieldDescriptor In ff

      Try
        strType = String.Empty

        ' The ACT data type is mapped to the type string that AddClipRowsToContact uses to decide
        ' how to write a value.
        Select Case f.ACTFieldType
          Case Database.FieldDataType.VeryLongString   ' Char
            strType = AppStr.Act.Typ.Character
          Case Database.FieldDataType.UppercaseString ' Upper
            strType = AppStr.Act.Typ.Upper
          Case Database.FieldDataType.PhoneString   ' Phones
            strType = AppStr.Act.Typ.Phone
          Case Database.FieldDataType.EMaillString     ' Email
            strType = AppStr.Act.Typ.Email
          Case Database.FieldDataType.UrlString     ' URL
            strType = AppStr.Act.Typ.Url
          Case Database.FieldDataType.AnnualDate    ' Date
            strType = AppStr.Act.Typ.Annual
          Case Database.FieldDataType.LongString    ' 255 chars
            strType = AppStr.Act.Typ.Character
          Case Database.FieldDataType.ShortString ' 63 char
            strType = AppStr.Act.Typ.Character
          Case Database.FieldDataType.Boolean
            strType = AppStr.Act.Typ.YesNo
          Case Else
            ' Unmapped data types get the field's own "TABLE.COLUMN" name as their type string.
            strType = f.TableName & "." & f.ColumnName
        End Select
        ' Read-only fields are left out, except first and last name. Those are gathered in
        ' AddClipRowsToContact only to build the full name.
        If Not f.IsReadOnly Or f.ColumnName = "LASTNAME" Or f.ColumnName = "FIRSTNAME" Then
          ' Field names are stored as "TABLE.COLUMN", the form compared against, for example,
          ' "TBL_CONTACT.FIRSTNAME" when writing.
          If strType.Length > 0 Then clsLogic.ActFields.Add(New clsActField(f.DisplayName, f.TableName & "." & f.ColumnName, strType))
        End If
      Catch ex As Exception
      End Try
    Next

  End Sub

#End Region

  Private Sub cmdAddContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddContact.Click
    If AM.gLicenser.Licensed = True Then

      ' Shows the current contact, then fills it. A False result means the update was cancelled at
      ' the duplicate prompt, and the view is refreshed.
      ACTAPP.UIContactManager.ShowContact(ACTAPP.ApplicationState.CurrentContact)

      If AddClipRowsToContact(ACTAPP.ApplicationState.CurrentContact) = False Then

        ACTAPP.CurrentView.RefreshView()
      End If
    Else
      If AM.GetGUILanguage = enumActVersion.German Then
        MsgBox("In der Demo-Version können Sie keine Kontakte bearbeiten.", MsgBoxStyle.Information, Text)
      Else
        MsgBox("You cannot update a contact in demo.", MsgBoxStyle.Information, Text)

      End If
    End If

  End Sub

  Private Sub cmdNewContact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNewContact.Click
    If AM.gLicenser.Licensed = True Then
      ' CreateContact makes the new record the current contact. If writing is cancelled, the
      ' previous contact is restored and shown again.
      Dim oldContact As Act.Framework.Contacts.Contact = ACTAPP.ApplicationState.CurrentContact
      ACTAPP.UIContactManager.CreateContact()
      If AddClipRowsToContact(ACTAPP.ApplicationState.CurrentContact) = False Then
        ACTAPP.ApplicationState.CurrentContact = oldContact
        ACTAPP.UIContactManager.ShowContact(oldContact)
        ACTAPP.CurrentView.RefreshView()
      End If
    Else
      If AM.GetGUILanguage = enumActVersion.German Then
        MsgBox("In der Demo-Version können Sie keine Kontakte anlegen.", MsgBoxStyle.Information, Text)
      Else
        MsgBox("You cannot add a contact in demo.", MsgBoxStyle.Information, Text)

      End If

    End If

  End Sub

#Region " Add data to Contact "

  ''' <summary>
  ''' Writes the grid rows into MyContact and saves it. It returns True when saved, and False when
  ''' the user stopped at a duplicate warning.
  ''' </summary>
  Private Function AddClipRowsToContact(ByVal MyContact As Act.Framework.Contacts.Contact) As Boolean
    Dim ii As Integer
    Dim jj As Integer
    Dim dd As Integer
    Dim countryRow As Integer = -1
    Dim Current_Salutation As String
    Dim Old_Salutation As String
    Dim strLetterSalutation As String = String.Empty
    Dim CurrentClipRow As clsClipRow
    Dim CurrentActField As clsActField
    Dim myFieldDesc As Act.Framework.Phones.PhoneNumberFieldDescriptor
    Dim myNumber As Act.Framework.Phones.PhoneNumber

    Dim vorname As String = ""
    Dim nachname As String = ""
    Dim fullname As String = ""

    Dim myDate As Date


    Dim actFw As Act.Framework.ActFramework = ACTAPP.ActFramework


    ' Commits a pending cell edit, so the reload below sees the user's last field choice.
    GridMain.UpdateData()

    ' Reloading from the grid makes the user's field reassignments win over the automatic
    ' recognition.
    clsLogic.FoundClipRows.LoadFromDataSet(clsLogic.DataSet_ClipRows, clsLogic.ActFields)
    ' The salutation before any change is kept so it can be restored after saving. Nothing is
    ' turned into an empty string for that comparison.
    Old_Salutation = CStr(actFw.Contacts.GetContactFieldDescriptor(AppStr.Act.Salutation, True).GetValue(MyContact))

    If Old_Salutation Is Nothing Then
      Old_Salutation = String.Empty
    End If

    For ii = 0 To clsLogic.FoundClipRows.Count - 1
      Try
        CurrentClipRow = clsLogic.FoundClipRows(ii)
        jj = clsLogic.ActFields.IndexByFieldName(CurrentClipRow.ActFieldName)
        ' Rows whose field name is not in ActFields are skipped.
        If jj >= 0 Then
          CurrentActField = clsLogic.ActFields(jj)

          Select Case CurrentActField.strType
            Case AppStr.Act.Typ.Character, AppStr.Act.Typ.Url, AppStr.Act.Typ.Email
              ' Name parts are held back and combined after the loop instead of being written one
              ' by one.
              If CurrentActField.FieldName = "TBL_CONTACT.FIRSTNAME" Then
                vorname = CurrentClipRow.Text
              ElseIf CurrentActField.FieldName = "TBL_CONTACT.LASTNAME" Then
                nachname = CurrentClipRow.Text
              ElseIf CurrentActField.FieldName = "TBL_CONTACT.FULLNAME" Then
                fullname = CurrentClipRow.Text
              Else
                MyContact.Fields.Item(CurrentActField.FieldName, True) = CurrentClipRow.Text
                If CurrentActField.FieldName = "TBL_CONTACT.COMPANYNAME" And Not clsLogic.AlternateCompanyFields Is Nothing Then
                  If clsLogic.AlternateCompanyFields.GetLength(0) > 0 Then
                    ' The company text is copied into every alternate company field. A field that
                    ' fails is skipped without affecting the others.
                    For dd = 0 To clsLogic.AlternateCompanyFields.GetLength(0) - 1
                      Try
                        MyContact.Fields.Item(clsLogic.AlternateCompanyFields(dd), True) = CurrentClipRow.Text
                      Catch ex As Exception
                      End Try
                    Next
                  End If
                End If
              End If
            Case AppStr.Act.Typ.YesNo
              ' Only "ja" or "yes" in any case, with spaces trimmed, set the field to True. Any
              ' other text leaves it unchanged and never writes False.
              If CurrentClipRow.Text.ToUpper.Trim = "JA" Or CurrentClipRow.Text.ToUpper.Trim = "YES" Then
                MyContact.Fields.Item(CurrentClipRow.ActFieldName, True) = True
              End If
            Case AppStr.Act.Typ.Phone
              myFieldDesc = ACTAPP.ActFramework.PhoneManager.GetPhoneNumberFieldDescriptor(CurrentActField.FieldName)
              Dim number As String = CurrentClipRow.Text
              ' 49 is used when there is neither a known prefix nor a known country row.
              Dim CountryCode As Integer = 49

              Try
                ' Each known prefix, with + or 00, sets the country code and is removed. For
                ' example, "+43 1 2345" gives code 43, number " 1 2345" and raw digits "12345".
                If number.StartsWith("+49") Then
                  CountryCode = 49
                  number = number.Replace("+49", "")
                End If
                If number.StartsWith("0049") Then
                  CountryCode = 49
                  number = number.Replace("0049", "")
                End If
                If number.StartsWith("+41") Then
                  CountryCode = 41
                  number = number.Replace("+41", "")
                End If
                If number.StartsWith("0041") Then
                  CountryCode = 41
                  number = number.Replace("0041", "")
                End If
                If number.StartsWith("+43") Then
                  CountryCode = 43
                  number = number.Replace("+43", "")
                End If
                If number.StartsWith("0043") Then
                  CountryCode = 43
                  number = number.Replace("0043", "")
                End If
                If number.StartsWith("+31") Then
                  CountryCode = 31
                  number = number.Replace("+31", "")
                End If
                If number.StartsWith("0031") Then
                  CountryCode = 31
                  number = number.Replace("0031", "")
                End If

                'find Country in Businesscountry and set country code individually
                Dim pos As Integer
                ' A business country row overrides the prefix. For example, "Schweiz" in any case
                ' gives 41 even for a +49 number. Other country names keep the prefix result.
                For pos = 0 To clsLogic.FoundClipRows.Count - 1
                  If clsLogic.FoundClipRows(pos).ActFieldName = "TBL_CONTACT.BUSINESS_COUNTRYNAME" Then
                    countryRow = pos
                    Exit For
                  End If
                Next

                If countryRow >= 0 Then
                  If clsLogic.FoundClipRows(countryRow).Text.ToUpper = "DEUTSCHLAND" Then
                    CountryCode = 49
                  ElseIf clsLogic.FoundClipRows(countryRow).Text.ToUpper = "ÖSTERREICH" Then
                    CountryCode = 43
                  ElseIf clsLogic.FoundClipRows(countryRow).Text.ToUpper = "SCHWEIZ" Then
                    CountryCode = 41
                  ElseIf clsLogic.FoundClipRows(countryRow).Text.ToUpper = "NIEDERLANDE" Then
                    CountryCode = 31
                  End If
                End If
              Catch ex As Exception
              End Try

              ' The phone number is built from the remaining formatted text, its digits-only form
              ' and the country code.
              myNumber = New Act.Framework.Phones.PhoneNumber(number, GetRawNumber(number), Nothing, CountryCode)
              myFieldDesc.SetValue(MyContact, myNumber)
            Case AppStr.Act.Typ.Upper
              MyContact.Fields.Item(CurrentActField.FieldName, True) = CurrentClipRow.Text.ToUpper
            Case AppStr.Act.Typ.Annual

              Try
                ' The date is parsed with the current culture. Text that cannot be parsed is
                ' skipped and the field is left as it was.
                myDate = Convert.ToDateTime(CurrentClipRow.Text)
                MyContact.Fields.Item(CurrentActField.FieldName, True) = myDate
              Catch ex As Exception
              End Try

          End Select
        End If
      Catch ex As Exception
        ' An error is reported per row, and the loop goes on with the next row.
        MsgBox("## Error -> " & ex.Message)
      End Try
    Next

    'set fullname and lastname and if fullname is used, do not leave it empty
    ' first set fullname from clipboard-input if it is given
    fullname = Trim(vorname & " " & nachname & " " & fullname).Replace("  ", " ")
    ' Example: first name "Ann", last name "Lee" and no full-name row give "Ann Lee". A full-name
    ' row alone is used after trimming. If the result is empty, the full name is left untouched.
    If fullname.Trim <> "" Then
      'first set fullname, so act detects the lifecycle stage
      MyContact.FullName = fullname
    End If

    'Contact duplication checks
    If MyContact.IsNew Then
      ' Answering Yes, or any answer other than No, saves the new record anyway.
      If ACTAPP.ActFramework.Contacts.HasDuplicates(MyContact, True) Then
        If MsgBox(IIf(AM.GetGUILanguage = enumActVersion.German, "Achtung! Der Satz ist ein Duplikat. Wirklich neu anlegen?", "Attention! Record is a duplicate. Add new?"), MsgBoxStyle.YesNo, Text) <> MsgBoxResult.No Then
          GoTo goStandard
        Else
          ' The created record is cancelled and deleted, so no half-filled contact remains. The
          ' False result makes cmdNewContact show the previous contact again.
          MyContact.Cancel()
          ACTAPP.ActFramework.Contacts.DeleteContact(MyContact)
          AddClipRowsToContact = False
          Exit Function
        End If
      End If
    Else
      If ACTAPP.ActFramework.Contacts.HasDuplicates(MyContact, True) Then
        ' check if duplicate does remain duplicate after update
        Dim dups As Contacts.ContactList = ACTAPP.ActFramework.Contacts.GetDuplicateContacts(MyContact, True)
        'updates to contacts without duplicates and duplicate changes may not trigger a warning
        If dups.Count > 1 Or (dups.Count = 1 And Not (DirectCast(dups.Item(0), Contacts.Contact).ID.Equals(MyContact.ID))) Then
          ' Answering No discards the pending edits, and nothing is saved.
          If Not (MsgBox(IIf(AM.GetGUILanguage = enumActVersion.German, "Achtung! Der Satz wird zu einem Duplikat. Wirklich bearbeiten?", "Attention! This record will be a duplicate. Still update?"), MsgBoxStyle.YesNo, Text) <> MsgBoxResult.No) Then
            MyContact.Cancel()
            AddClipRowsToContact = False
            Exit Function
          End If
        End If
      End If
    End If

goStandard:
    ' Speichere ALS ERSTES
    ' Anrede explizit setzen
    MyContact.Update()
    If strLetterSalutation.Length > 0 Then
      MyContact.Fields.Item(AppStr.Act.Salutation, True) = strLetterSalutation
      MyContact.Update()
    Else
      ' After saving, any salutation different from the one read before the rows were applied is
      ' set back and saved again, whatever changed it.
      Current_Salutation = CStr(actFw.Contacts.GetContactFieldDescriptor(AppStr.Act.Salutation, True).GetValue(MyContact))
      If Not Current_Salutation Is Nothing Then
        If String.Compare(Old_Salutation, Current_Salutation) <> 0 Then
          MyContact.Fields.Item(AppStr.Act.Salutation, True) = Old_Salutation
          MyContact.Update()
        End If
      End If
    End If

    Return True
  End Function


  ''' <summary>
  ''' Keeps only the characters for which IsNumeric is true, one at a time. For example, "(030)
  ''' 1234" becomes "0301234", and an empty input gives an empty result.
  ''' </summary>
  Function GetRawNumber(ByVal FormattedNumber As String) As String
    Dim Raw_Number As String = ""

    Try
      Dim ii As Integer
      For ii = 0 To FormattedNumber.Length - 1
        If IsNumeric(FormattedNumber.Substring(ii, 1)) Then
          Raw_Number += FormattedNumber.Substring(ii, 1)
        End If
      Next
    Catch ex As Exception

    End Try
    Return Raw_Number
  End Function

  ''' <summary>
  ''' This needs ActFields and the definitions table to exist already, so Load calls it after
  ''' InitGridTables.
  ''' </summary>
  Private Sub LoadDefaultDef()
    clsLogic.Definitions.LoadFromFile(AppStr.Path.Def)
    clsLogic.Definitions.SaveToDataSet(clsLogic.DataSet_Defs, clsLogic.ActFields)
  End Sub

  Private Sub cmdLoadDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoadDef.Click
    Dim answ As DialogResult
    answ = OpenFileDialog.ShowDialog()
    If answ = DialogResult.OK Or answ = DialogResult.Yes Then
      clsLogic.Definitions.Clear()
      ' The grid is refilled even after a failed load. It then shows whatever Definitions holds.
      If clsLogic.Definitions.LoadFromFile(OpenFileDialog.FileName) = False Then
        If AM.GetGUILanguage = enumActVersion.German Then
          MsgBox("Beim Öffnen der Definition ist ein Fehler aufgetreten")
        Else
          MsgBox("Error while opening definitions")
        End If
      End If
      clsLogic.DataSet_Defs.Tables(0).Clear()
      clsLogic.Definitions.SaveToDataSet(clsLogic.DataSet_Defs, clsLogic.ActFields)
    End If
  End Sub

  Private Sub cmdSaveDefaultDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDefaultDef.Click


    ' Yes writes the default definition file. No asks for a file name instead, and cancelling that
    ' dialog saves nothing.
    If MsgBox(IIf(AM.GetGUILanguage = enumActVersion.German, "Als Standard Definition speichern?", "Save as default definition?"), MsgBoxStyle.YesNo, "Addressgenius") = MsgBoxResult.Yes Then
      SaveDefinitions(AppStr.Path.Def)
      Exit Sub
    Else
      Dim answ As DialogResult
      answ = SaveFileDialog.ShowDialog()
      If answ = DialogResult.OK Or answ = DialogResult.Yes Then
        SaveDefinitions(SaveFileDialog.FileName)
      End If
    End If
  End Sub


  Private Sub SaveDefinitions(ByVal strFilename As String)
    GridZusatzDef.UpdateData()    ' übermittelt geänderte Werte in DataSet (bei ently bound commit edit issue)
    ' Definitions are rebuilt from the grid and written to the file. The grid is then refilled
    ' from Definitions, so it shows exactly what was saved.
    clsLogic.Definitions.Clear()
    If clsLogic.Definitions.LoadFromDataSet(clsLogic.DataSet_Defs, clsLogic.ActFields) = False Then
      If AM.GetGUILanguage = enumActVersion.German Then
        MsgBox("Fehler beim laden aus dem DataSet")
      Else
        MsgBox("Error while loading dataset")
      End If
    End If
    If clsLogic.Definitions.SaveToFile(strFilename) = False Then
      If AM.GetGUILanguage = enumActVersion.German Then
        MsgBox("Beim Speichern der Definition ist ein Fehler aufgetreten")
      Else
        MsgBox("Error while saving definitions")
      End If
    End If
    clsLogic.DataSet_Defs.Tables(0).Clear()
    If clsLogic.Definitions.SaveToDataSet(clsLogic.DataSet_Defs, clsLogic.ActFields) = False Then
      If AM.GetGUILanguage = enumActVersion.German Then
        MsgBox("Fehler beim Schreiben ins DataSet")
      Else
        MsgBox("Error while writing dataset")
      End If
    End If
  End Sub

  Private Sub cmdClearDef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClearDef.Click
    ' Only the grid table is emptied. clsLogic.Definitions follows on the next LoadFromDataSet, in
    ' GetFromClipBoard or SaveDefinitions.
    clsLogic.DataSet_Defs.Tables(0).Clear()
  End Sub

  Private Sub cmdDelDefRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelDefRow.Click
    ' Deletes the current row of the definitions grid.
    GridZusatzDef.Delete()
  End Sub

#End Region

  Private Sub EditClipDelimiter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EditClipDelimiter.KeyDown, EditClipDelimiter.KeyUp
    ' Text selected in the clipboard copy becomes the combo text, and through
    ' comboDelimiter_TextChanged the user delimiter, unless it equals clsLogic.SelectedText.
    If String.Compare(clsLogic.SelectedText, EditClipDelimiter.SelectedText) <> 0 Then
      comboDelimiter.Text = EditClipDelimiter.SelectedText
    End If
  End Sub

  Private Sub EditClipDelimiter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditClipDelimiter.Click
    If String.Compare(clsLogic.SelectedText, EditClipDelimiter.SelectedText) <> 0 Then
      comboDelimiter.Text = EditClipDelimiter.SelectedText
    End If

  End Sub

  ''' <summary>
  ''' Process.Start hands the address to the shell, which opens the registered browser or mail
  ''' program.
  ''' </summary>
  Private Sub linkWebsite_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkWebsite.LinkClicked
    System.Diagnostics.Process.Start("http://www.beispiel-software.example")
  End Sub

  Private Sub linkeMail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkeMail.LinkClicked
    System.Diagnostics.Process.Start("Mailto:info@beispiel-software.example")
  End Sub

  Private Sub cmdHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHomePage.Click
    System.Diagnostics.Process.Start("http://www.beispiel-software.example")
  End Sub

  Private Sub cmdMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMail.Click
    System.Diagnostics.Process.Start("Mailto:info@beispiel-software.example")

  End Sub

  Private Sub EditBoxClipboard_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles EditBoxClipboard.Validating
    ' Leaving the edited clipboard box reruns the pipeline on the edited text. It uses the
    ' delimiter found earlier, since FindDelimiter is not called here.
    clsLogic.strClipboard = EditBoxClipboard.Text
    GetFromClipBoardContinue()

  End Sub

End Class
