Imports System.IO

''' <summary>
''' The clipboard job of the dialog, and the recognition rules run through clsLogic's steps in the
''' order the dialog runs them; the settings and definitions files.
''' </summary>
<Collection("UI")>
Public Class RecognitionTests

    ''' <summary>
    ''' One host and manager are shared by the tests of this class; SpecialProcessing and the
    ''' definitions code are given this manager.
    ''' </summary>
    Private Shared ReadOnly AM As New ActManager(New Act.UI.ActApplication)

    ''' <summary>
    ''' Recognises Text as GetFromClipBoard and GetFromClipBoardContinue do; each row as
    ''' "text = field".
    ''' </summary>
    Private Shared Function Recognise(ByVal Text As String) As List(Of String)
        ' The tests build their rows with LF, which is turned into the CRLF the clipboard text
        ' would carry.
        clsLogic.strClipboard = Text.Replace(vbLf, vbCrLf)
        ' Each step works on clsLogic's shared state left by the step before; FindRows, for
        ' example, splits on the strDelimiter that FindDelimiter set.
        clsLogic.FindDelimiter()
        clsLogic.FindRows()
        clsLogic.LandPrefix()
        clsLogic.USPreProcess()
        clsLogic.PreProcessing1()
        clsLogic.PreProcessing2()
        clsLogic.FilterEmptysAndEquals()
        clsLogic.FindFields()
        clsLogic.AddFoundDefs()
        ' SpecialProcessing is the only step here that needs the manager.
        clsLogic.SpecialProcessing(AM)
        clsLogic.PostProcessing()
        ' Here the rows carry TABLE.COLUMN names; the dialog's grid shows display names instead.
        Return clsLogic.FoundClipRows.col.Cast(Of clsClipRow).Select(Function(r) r.Text & " = " & r.ActFieldName).ToList()
    End Function

    ''' <summary>
    ''' Opens the dialog in English as the plug-in does, on Text in the clipboard, and runs OnDialog in it.
    ''' </summary>
    Private Shared Sub OpenOn(ByVal Text As String, ByVal OnDialog As Action(Of formMain))
        Dim App As Act.UI.ActApplication = Nothing
        Dim Plugin As clsPlugin = LoadPlugin(App)
        ' The GUI is set to English, so the grid shows English display names such as "Address 1".
        Plugin.AM.GUILanguage = enumActVersion.US
        Clipboard.SetText(Text)
        WhileOpen(Sub() PluginButton(App).PerformClick(), OnDialog)
    End Sub

    <Fact>
    Public Sub ClipboardIsRecognisedIntoTheGridWithFlaggedRowsOnBeige()
        Dim Rows As New List(Of String)
        OpenOn("Acme Inc." & vbLf & "John Smith" & vbLf & "1 Main Street" & vbLf & "Springfield, IL 62701",
               Sub(Dialog)
                   ' The dialog has turned LF into CRLF: 9 characters of company, 2 of CRLF and 10
                   ' of person make the 21 compared.
                   Assert.Equal("Acme Inc." & vbCrLf & "John Smith", Dialog.EditBoxClipboard.Text.Substring(0, 21))
                   Assert.Equal(Dialog.EditBoxClipboard.Text, Dialog.EditClipDelimiter.Text)
                   For i As Integer = 0 To Dialog.GridMain.RowCount - 1
                       ' Each grid row is traced back to its DataSet_ClipRows row through
                       ' RowIndex, and the cells are read there.
                       Dim Row As DataRow = clsLogic.DataSet_ClipRows.Tables(0).Rows(Dialog.GridMain.GetRow(i).RowIndex)
                       ' Column 2 holds a Color; Color.Empty means the row is not flagged.
                       Dim Flagged As Boolean = Not CType(Row(2), Color).Equals(Color.Empty)
                       Rows.Add(Row(0) & " = " & Row(1) & If(Flagged, " (" & CType(Row(2), Color).Name & ")", ""))
                       ' Every flagged row is painted Beige, whatever its flag colour (Green
                       ' here).
                       Assert.Equal(If(Flagged, Color.Beige, Color.Empty), Dialog.GridMain.GetRow(i).RowStyle.BackColor)
                   Next
               End Sub)
        ' The state and ZIP code are split off the city line, and USA is added as the country.
        Assert.Equal({"Acme Inc. = Contact", "John Smith = Contact (Green)", "1 Main Street = Address 1", "Springfield = City",
                      "IL = State", "62701 = ZIP Code", "USA = Country"}, Rows)
    End Sub

    ''' <summary>
    ''' The dialog's grid rows as "text = field".
    ''' </summary>
    Private Shared Function GridRows(ByVal Dialog As formMain) As List(Of String)
        Return Enumerable.Range(0, Dialog.GridMain.RowCount).Select(Function(i) clsLogic.DataSet_ClipRows.Tables(0).Rows(Dialog.GridMain.GetRow(i).RowIndex)).
            Select(Function(Row) CStr(Row(0)) & " = " & CStr(Row(1))).ToList()
    End Function

    <Fact>
    Public Sub WithoutADelimiterTheDelimiterTabOpensAndTheTypedDelimiterIsUsed()
        Dim Rows As List(Of String) = Nothing
        Try
            OpenOn("Muster GmbH / Hans Meier / Seestrasse 5 / 8002 Zürich",
                   Sub(Dialog)
                       ' The text has no delimiter the dialog recognises, so it opens on the
                       ' delimiter tab.
                       Assert.Same(Dialog.UiTabPage2, Dialog.UiTabMain.SelectedTab)
                       Dialog.comboDelimiter.Text = " / "
                       ' Continuing splits the text on the delimiter typed into the box.
                       Dialog.cmdDelimiterContinue.PerformClick()
                       Rows = GridRows(Dialog)
                   End Sub)
        Finally
            ' The dialog saved the delimiter in its settings file on closing; the other tests run without it.
            clsLogic.UseUserDelimiter = False
            ' The user delimiter is cleared and saved again, so later tests and runs do not split
            ' on " / ".
            clsLogic.strUserDelimiter = ""
            clsLogic.SaveConfig(AppStr.Path.Cfg)
        End Try
        ' Without a country row, the four-digit code 8002 gives the four-digit default Österreich,
        ' although the city is Zürich.
        Assert.Equal({"Muster GmbH = Company", "Hans Meier = Contact", "Seestrasse 5 = Address 1", "8002 = ZIP Code", "Zürich = City", "Österreich = Country"}, Rows)
    End Sub

    <Fact>
    Public Sub EditedClipboardTextIsRecognisedWhenTheBoxIsLeft()
        Dim Rows As List(Of String) = Nothing
        OpenOn("Acme Inc." & vbLf & "John Smith",
               Sub(Dialog)
                   ' Setting Text alone starts nothing; moving the focus away from the box is what
                   ' triggers the new recognition.
                   Dialog.EditBoxClipboard.Focus()
                   Dialog.EditBoxClipboard.Text = "Muster AG" & vbCrLf & "Max Mustermann" & vbCrLf & "10115 Berlin"
                   Dialog.cmdAddContact.Focus()
                   Rows = GridRows(Dialog)
               End Sub)
        ' The grid shows only the rows of the edited text; the clipboard rows are gone.
        Assert.Equal({"Muster AG = Company", "Max Mustermann = Contact", "10115 = ZIP Code", "Berlin = City", "Deutschland = Country"}, Rows)
    End Sub

    <Fact>
    Public Sub LabelledRowsGoToTheirFieldsAndNamePartsAreJoined()
        ' The labels send each row to its field and are dropped; first name and last name are
        ' joined into FULLNAME, and "Land: Germany" becomes Deutschland.
        Assert.Equal({"Muster AG = TBL_CONTACT.COMPANYNAME", "Max Mustermann = TBL_CONTACT.FULLNAME", "Hauptstr. 1 = TBL_CONTACT.BUSINESS_LINE1",
                      "12345 = TBL_CONTACT.BUSINESS_POSTALCODE", "Berlin = TBL_CONTACT.BUSINESS_CITY", "Deutschland = TBL_CONTACT.BUSINESS_COUNTRYNAME"},
                     Recognise("Firma: Muster AG" & vbLf & "Vorname: Max" & vbLf & "Name: Mustermann" & vbLf & "Strasse: Hauptstr. 1" & vbLf &
                               "PLZ: 12345" & vbLf & "Ort: Berlin" & vbLf & "Land: Germany"))
    End Sub

    <Fact>
    Public Sub PhoneFaxAndMobileNumbers()
        Dim Rows As List(Of String) = Recognise("Muster AG" & vbLf & "Max Mustermann" & vbLf & "Tel. +49 30 1234567" & vbLf & "Fax 030 1234568" & vbLf & "Mobil 0171 1234567")
        ' The label, the country code and the spaces are removed: "Tel. +49 30 1234567" gives
        ' "301234567".
        Assert.Contains("301234567 = TBL_CONTACT.BUSINESS_PHONE", Rows)
        Assert.Contains("0301234568 = TBL_CONTACT.FAX_PHONE", Rows)
        Assert.Contains("01711234567 = TBL_CONTACT.MOBILE_PHONE", Rows)
        ' A phone number with a mobile prefix becomes the mobile number.
        Assert.Contains("0160/7654321 = TBL_CONTACT.MOBILE_PHONE", Recognise("Max Mustermann" & vbLf & "Telefon 0160/7654321"))
    End Sub

    <Fact>
    Public Sub PostalCodesCountryPrefixesAndTheDefaultCountry()
        ' With a country prefix, the country row comes before the city row, and "D" gives
        ' Deutschland.
        Assert.Equal({"Muster AG = TBL_CONTACT.COMPANYNAME", "Max Mustermann = TBL_CONTACT.FULLNAME", "Hauptstraße 1 = TBL_CONTACT.BUSINESS_LINE1",
                      "12345 = TBL_CONTACT.BUSINESS_POSTALCODE", "Deutschland = TBL_CONTACT.BUSINESS_COUNTRYNAME", "Berlin = TBL_CONTACT.BUSINESS_CITY"},
                     Recognise("Muster AG" & vbLf & "Max Mustermann" & vbLf & "Hauptstraße 1" & vbLf & "D - 12345 Berlin"))
        Dim Swiss As List(Of String) = Recognise("Muster AG" & vbLf & "Max Mustermann" & vbLf & "Bahnhofstrasse 1" & vbLf & "CH - 8001 Zürich")
        Assert.Contains("8001 = TBL_CONTACT.BUSINESS_POSTALCODE", Swiss)
        Assert.Contains("Schweiz = TBL_CONTACT.BUSINESS_COUNTRYNAME", Swiss)
        ' A country row under the postal code and city stays the country.
        Assert.Contains("Schweiz = TBL_CONTACT.BUSINESS_COUNTRYNAME", Recognise("Muster AG" & vbLf & "Max Mustermann" & vbLf & "Bahnhofstrasse 1" & vbLf & "8001 Zürich" & vbLf & "Schweiz"))
        ' No country: four digits give StdCountry4Digits, five StdCountry5Digits.
        Assert.Contains("Österreich = TBL_CONTACT.BUSINESS_COUNTRYNAME", Recognise("Muster AG" & vbLf & "Max Mustermann" & vbLf & "Ring 1" & vbLf & "1010 Wien"))
        Assert.Contains("Deutschland = TBL_CONTACT.BUSINESS_COUNTRYNAME", Recognise("Muster AG" & vbLf & "Max Mustermann" & vbLf & "Ring 1" & vbLf & "10115 Berlin"))
    End Sub

    <Fact>
    Public Sub UsStateAndZipAreSplitOff()
        Dim Rows As List(Of String) = Recognise("Acme Inc." & vbLf & "John Smith" & vbLf & "1 Main Street" & vbLf & "Springfield, IL 62701")
        ' The first three rows (company, person, street) are skipped.
        Assert.Equal({"Springfield = TBL_CONTACT.BUSINESS_CITY", "IL = TBL_CONTACT.BUSINESS_STATE", "62701 = TBL_CONTACT.BUSINESS_POSTALCODE",
                      "USA = TBL_CONTACT.BUSINESS_COUNTRYNAME"}, Rows.Skip(3))
    End Sub

    <Fact>
    Public Sub RepeatedRowsAreMergedKeepingTheCapitalisedSpelling()
        ' Rows that differ only in case are merged into one, so the five rows become three.
        Dim Rows As List(Of String) = Recognise("Muster AG" & vbLf & "musterweg 1" & vbLf & "Musterweg 1" & vbLf & "Muster AG" & vbLf & "Max Mustermann")
        Assert.Equal(3, Rows.Count)
        Assert.Equal("Muster AG = TBL_CONTACT.COMPANYNAME", Rows(0))
        Assert.Equal("Musterweg 1 = TBL_CONTACT.BUSINESS_LINE1", Rows(1))
    End Sub

    <Fact>
    Public Sub DefinitionsDropARowDropTheirTextOrAssignAField()
        ' Each definition is built from a search text, an ignore-case flag and a target: "." drops
        ' the row, ".." drops only the search text, and a field name assigns the row to that
        ' field.
        clsLogic.UseDefinitions = True
        clsLogic.Definitions.Clear()
        ' With case ignored, "kd-nr" matches "Kd-Nr 4711", so that row disappears.
        clsLogic.Definitions.Add(New clsDefinition("kd-nr", True, "."))
        clsLogic.Definitions.Add(New clsDefinition("Zusatz ", False, ".."))
        clsLogic.Definitions.Add(New clsDefinition("Abteilung:", False, "TBL_CONTACT.JOBTITLE"))
        ' Definitions are shared state; they are switched off and cleared again whatever the
        ' outcome.
        Try
            Dim Rows As List(Of String) = Recognise("Muster AG" & vbLf & "Kd-Nr 4711" & vbLf & "Zusatz Max Mustermann" & vbLf & "Abteilung: Einkauf")
            Assert.DoesNotContain(Rows, Function(r) r.Contains("4711"))
            Assert.Contains("Max Mustermann = TBL_CONTACT.FULLNAME", Rows)
            Assert.Contains("Einkauf = TBL_CONTACT.JOBTITLE", Rows)
            ' IsDef marks a row whose field came from a definition.
            Assert.True(clsLogic.FoundClipRows(clsLogic.FoundClipRows.IndexByText("Einkauf", 0, False)).IsDef)
        Finally
            clsLogic.UseDefinitions = False
            clsLogic.Definitions.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub FindRowsWithoutDelimiterTakesTheTextAsOneRow()
        ' An empty delimiter with text that has no line break.
        clsLogic.strDelimiter = String.Empty
        clsLogic.strClipboard = "Muster AG Musterweg 1"
        ' Running on a task with a five-second limit makes a FindRows that never returns fail the
        ' test instead of hanging it.
        Assert.True(Task.Run(Sub() clsLogic.FindRows()).Wait(5000), "FindRows did not return.")
        Assert.Equal(1, clsLogic.FoundClipRows.Count)
    End Sub

    <Fact>
    Public Sub DefinitionGridCellsAreReadAsRules()
        Dim DS As New DataSet
        DS.Tables.Add(New DataTable)
        ' The grid's columns: search text, case setting, target field.
        For Each Name As String In {"Such-Text", "Gross-/Kleinschr.", "ACT-Feld"}
            DS.Tables(0).Columns.Add(Name, GetType(String))
        Next
        ' The case cell comes as "True", "{case sensitive}" or "{ignore}", and the target as "..",
        ' "{delete}" or a display name.
        DS.Tables(0).Rows.Add("Zusatz", "True", "..")
        DS.Tables(0).Rows.Add("Kd-Nr", "{case sensitive}", "{delete}")
        DS.Tables(0).Rows.Add("Abt.", "{ignore}", "Title")
        Dim Fields As New clsActFields
        Fields.Add(New clsActField("Title", "TBL_CONTACT.JOBTITLE", AppStr.Act.Typ.Character))
        ' The markers are read with the GUI language set to US.
        AM.GUILanguage = enumActVersion.US
        Dim Defs As New clsDefinitions With {.AM = AM}
        Assert.True(Defs.LoadFromDataSet(DS, Fields))
        ' "{case sensitive}" reads as IgnoreCase False and "{ignore}" as True; "{delete}" becomes
        ' "."; the display name "Title" is looked up in Fields and gives TBL_CONTACT.JOBTITLE.
        Assert.Equal({"Zusatz True ..", "Kd-Nr False .", "Abt. True TBL_CONTACT.JOBTITLE"},
                     Defs.col.Cast(Of clsDefinition).Select(Function(d) d.Text & " " & d.IgnoreCase & " " & d.ActFieldName))
    End Sub

    <Fact>
    Public Sub ARowTypedIntoTheDefinitionsGridStartsOnTheIgnoreItem()
        Dim Chosen As List(Of String) = Nothing
        OpenOn("Muster AG" & vbLf & "Max Mustermann",
               Sub(Dialog)
                   Dialog.UiTabMain.SelectedTab = Dialog.UiTabPage3
                   Dim Grid As Janus.Windows.GridEX.GridEX = Dialog.GridZusatzDef
                   ' A cell of the grid's new row is edited and ended, which commits a new row to
                   ' DataSet_Defs.
                   Grid.CurrentCell = Grid.Rows(Grid.NewRowIndex).Cells(0)
                   Grid.BeginEdit(False)
                   Grid.EditingControl.Text = "Kd-Nr"
                   Grid.NotifyCurrentCellDirty(True)
                   Grid.EndEdit()
                   Dim Row As DataRow = clsLogic.DataSet_Defs.Tables(0).Rows.Cast(Of DataRow).Last()
                   ' The texts of the case-column list items whose value equals the new row's case
                   ' cell.
                   Chosen = Grid.Tables(0).Columns(1).ValueList.Where(Function(Item) Item.Value.Equals(Row(1))).Select(Function(Item) Item.Text).ToList()
               End Sub)
        Assert.Equal({"{ignore}"}, Chosen)
    End Sub

    <Fact>
    Public Sub SettingsAndDefinitionsFilesReadBackAsWritten()
        Dim Cfg As String = Path.GetTempFileName()
        ' UseDelimiter is "True" and UseDefinitions "true", so both spellings must be read;
        ' Language "e" must give the English GUI.
        File.WriteAllText(Cfg, "<Config><Delimiter>|</Delimiter><UseDelimiter>True</UseDelimiter><UseDefinitions>true</UseDefinitions>" &
                          "<StdCountry4Digits>Schweiz</StdCountry4Digits><StdCountry5Digits>Deutschland</StdCountry5Digits>" &
                          "<AlternateCompanyFields>TBL_CONTACT.NOTES;TBL_CONTACT.JOBTITLE</AlternateCompanyFields><Language>e</Language></Config>")
        clsLogic.Definitions.AM = AM
        AM.GUILanguage = enumActVersion.German
        Try
            ' Load, then save to the same file; the values are then reset and read back again, so
            ' they must survive the round trip.
            Assert.True(clsLogic.LoadConfig(Cfg))
            Assert.True(clsLogic.SaveConfig(Cfg))
            clsLogic.strUserDelimiter = ""
            clsLogic.UseUserDelimiter = False
            clsLogic.UseDefinitions = False
            clsLogic.StdCountry4Digits = ""
            clsLogic.AlternateCompanyFields = Nothing
            ' The language is set back to German, so US at the end can only have come from the
            ' file.
            AM.GUILanguage = enumActVersion.German
            Assert.True(clsLogic.LoadConfig(Cfg))
            Assert.Equal("|", clsLogic.strUserDelimiter)
            Assert.True(clsLogic.UseUserDelimiter)
            Assert.True(clsLogic.UseDefinitions)
            Assert.Equal("Schweiz", clsLogic.StdCountry4Digits)
            Assert.Equal({"TBL_CONTACT.NOTES", "TBL_CONTACT.JOBTITLE"}, clsLogic.AlternateCompanyFields)
            Assert.Equal(enumActVersion.US, AM.GetGUILanguage)
        Finally
            clsLogic.strUserDelimiter = ""
            clsLogic.UseUserDelimiter = False
            clsLogic.UseDefinitions = False
            ' The four-digit default is restored to Österreich, which the other tests expect for
            ' four-digit postal codes.
            clsLogic.StdCountry4Digits = "Österreich"
        End Try

        Dim Def As String = Path.GetTempFileName()
        Dim Defs As New clsDefinitions
        Defs.Add(New clsDefinition("Kd-Nr", True, "."))
        Defs.Add(New clsDefinition("Abt.", False, "TBL_CONTACT.JOBTITLE"))
        ' The definitions file must give back the texts, the case flags and the targets, in the
        ' same order.
        Assert.True(Defs.SaveToFile(Def))
        Dim Read As New clsDefinitions
        Assert.True(Read.LoadFromFile(Def))
        Assert.Equal({"Kd-Nr True .", "Abt. False TBL_CONTACT.JOBTITLE"},
                     Read.col.Cast(Of clsDefinition).Select(Function(d) d.Text & " " & d.IgnoreCase & " " & d.ActFieldName))
    End Sub

End Class
