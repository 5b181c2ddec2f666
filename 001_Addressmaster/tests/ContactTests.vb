Imports System.IO

''' <summary>
''' "Add new contact" and "Update contact" in the dialog as the plug-in opens it, and the YesNo rules
''' of the INI file.
''' </summary>
<Collection("UI")>
Public Class ContactTests

    ''' <summary>
    ''' Seven CRLF-separated rows: company, person, street, a postal line with the "CH-" country
    ''' prefix, phone, e-mail and web address.
    ''' </summary>
    Private Const Address As String = "Muster AG" & vbCrLf & "Max Mustermann" & vbCrLf & "Musterweg 5" & vbCrLf &
        "CH-8004 Zürich" & vbCrLf & "Tel. +41 44 1234567" & vbCrLf & "max@muster.example" & vbCrLf & "www.muster.example"

    ''' <summary>
    ''' Looks the field up by its TABLE.COLUMN name; in the stub an unknown name throws and a field
    ''' never set gives Nothing.
    ''' </summary>
    Private Shared Function Field(ByVal Contact As Act.Framework.Contacts.Contact, ByVal Name As String) As Object
        Return Contact.Fields.Item(Name, True)
    End Function

    ''' <summary>
    ''' Opens the dialog on Text and clicks one of its buttons; returns the host.
    ''' </summary>
    Private Shared Function ClickWith(ByVal Text As String, ByVal Licensed As Boolean, ByVal ClickNew As Boolean, Optional ByVal Ini As String = Nothing) As Act.UI.ActApplication
        Dim App As Act.UI.ActApplication = Nothing
        Dim Plugin As clsPlugin = LoadPlugin(App)
        ' The licence flag is forced, and the key's major version is set to the host's own, so the
        ' dialog's version check keeps the licence.
        Plugin.AM.gLicenser.Licensed = Licensed
        Plugin.AM.gLicenser.KeyData.VersionMajor = App.Version.Major
        ' The INI text goes to a temporary file and a freshly read Config replaces the plug-in's,
        ' so its rules are in place before the button is clicked.
        If Ini IsNot Nothing Then
            Dim IniFile As String = Path.GetTempFileName()
            File.WriteAllText(IniFile, Ini)
            Plugin.AM.Config = New Config(Plugin.AM, IniFile)
            Plugin.AM.Config.ReadConfig()
        End If
        ' The dialog reads the clipboard as it opens, so the text has to be there before the
        ' click.
        Clipboard.SetText(Text)
        ' cmdNewContact adds a new contact, while cmdAddContact writes into the current one, as
        ' UpdateWritesIntoTheCurrentContact relies on.
        WhileOpen(Sub() PluginButton(App).PerformClick(),
                  Sub(Dialog) If ClickNew Then Dialog.cmdNewContact.PerformClick() Else Dialog.cmdAddContact.PerformClick())
        Return App
    End Function

    <Fact>
    Public Sub NewContactIsSavedWithTheRecognisedValues()
        ' Messages is shared by every test, so it is emptied first.
        Messages.Clear()
        Dim App As Act.UI.ActApplication = ClickWith(Address, True, True)
        Dim Contact As Act.Framework.Contacts.Contact = App.ApplicationState.CurrentContact
        ' No message box at all means there was neither a demo notice nor a duplicate prompt.
        Assert.Empty(Messages)
        Assert.False(Contact.IsNew)
        Assert.Equal("Muster AG", Field(Contact, "TBL_CONTACT.COMPANYNAME"))
        Assert.Equal("Max Mustermann", Contact.FullName)
        Assert.Equal("Mustermann", Field(Contact, "TBL_CONTACT.LASTNAME"))
        Assert.Equal("Musterweg 5", Field(Contact, "TBL_CONTACT.BUSINESS_LINE1"))
        ' The "CH-" prefix is cut from the postal code ("CH-8004" gives "8004") and sets the
        ' country to Schweiz.
        Assert.Equal("8004", Field(Contact, "TBL_CONTACT.BUSINESS_POSTALCODE"))
        Assert.Equal("Zürich", Field(Contact, "TBL_CONTACT.BUSINESS_CITY"))
        Assert.Equal("Schweiz", Field(Contact, "TBL_CONTACT.BUSINESS_COUNTRYNAME"))
        ' The label is dropped and the digits after +41 are joined ("44 1234567" gives
        ' "441234567"); the stub's PhoneNumber writes "+" & 41 & " " & number.
        Assert.Equal("+41 441234567", Field(Contact, "TBL_CONTACT.BUSINESS_PHONE"))
        Assert.Equal("max@muster.example", Field(Contact, "TBL_CONTACT.BUSINESS_EMAIL"))
        Assert.Equal("http://www.muster.example", Field(Contact, "TBL_CONTACT.CONTACTWEBADDRESS"))
    End Sub

    <Fact>
    Public Sub UpdateWritesIntoTheCurrentContact()
        Dim App As Act.UI.ActApplication = Nothing
        LoadPlugin(App)
        Dim Current As Act.Framework.Contacts.Contact = App.ApplicationState.CurrentContact

        ' The text has no country, so the five-digit postal code gives the default country
        ' Deutschland.
        App = ClickWith("Beispiel GmbH" & vbCrLf & "Erika Muster" & vbCrLf & "Hauptstraße 1" & vbCrLf & "10115 Berlin", True, False)
        Dim Updated As Act.Framework.Contacts.Contact = App.ApplicationState.CurrentContact
        Assert.False(Updated.IsNew)
        Assert.Equal("Beispiel GmbH", Field(Updated, "TBL_CONTACT.COMPANYNAME"))
        Assert.Equal("Erika Muster", Updated.FullName)
        Assert.Equal("Berlin", Field(Updated, "TBL_CONTACT.BUSINESS_CITY"))
        Assert.Equal("Deutschland", Field(Updated, "TBL_CONTACT.BUSINESS_COUNTRYNAME"))
    End Sub

    <Fact>
    Public Sub UnlicensedShowsTheDemoMessageAndWritesNothing()
        ' Both the new-contact button and the update button must be blocked without a licence.
        For Each ClickNew As Boolean In {True, False}
            Messages.Clear()
            Dim App As Act.UI.ActApplication = ClickWith(Address, False, ClickNew)
            ' Nothing was written: the company field of the current contact is still unset.
            Assert.Null(Field(App.ApplicationState.CurrentContact, "TBL_CONTACT.COMPANYNAME"))
            Assert.Single(Messages)
            Assert.Contains("demo", Messages(0).ToLower)
        Next
    End Sub

    <Fact>
    Public Sub DeclinedDuplicateIsNotAddedAndTheCurrentContactStays()
        Dim App As Act.UI.ActApplication = Nothing
        Dim Plugin As clsPlugin = LoadPlugin(App)
        ' The contact is licensed and saved under the same full name as the person in Address, so
        ' the stub's duplicate rule (same full name, case ignored) is met.
        Plugin.AM.gLicenser.Licensed = True
        Plugin.AM.gLicenser.KeyData.VersionMajor = App.Version.Major
        Dim Current As Act.Framework.Contacts.Contact = App.ApplicationState.CurrentContact
        Current.FullName = "Max Mustermann"
        Current.Update()
        Messages.Clear()
        Clipboard.SetText(Address)
        ' The duplicate prompt is answered No.
        WhileOpen(Sub() PluginButton(App).PerformClick(), Sub(Dialog) Dialog.cmdNewContact.PerformClick(), DialogResult.No)
        Assert.Equal({"Attention! Record is a duplicate. Add new?"}, Messages)
        ' After the refusal, the current contact is still the same object, and no second contact
        ' with that name was saved.
        Assert.Same(Current, App.ApplicationState.CurrentContact)
        Assert.False(App.ActFramework.Contacts.HasDuplicates(Current, True))
    End Sub

    <Fact>
    Public Sub YesNoRuleSetsItsBooleanField()
        ' The keys are written with a space around "=" and the value in quotes; the rule still has
        ' to apply to the row "Newsletter: ja", which starts with "Newsletter" and contains "ja".
        Dim Ini As String = "[YesNo1]" & vbLf & "ActField = TBL_CONTACT.NEWSLETTER" & vbLf & "StartsWith=Newsletter" & vbLf & "ContainsValue=""ja""" & vbLf
        Dim App As Act.UI.ActApplication = ClickWith(Address & vbCrLf & "Newsletter: ja", True, True, Ini)
        Assert.Equal(True, Field(App.ApplicationState.CurrentContact, "TBL_CONTACT.NEWSLETTER"))
    End Sub

    <Fact>
    Public Sub ReadConfigStopsAtTheFirstGapInTheNumbering()
        Dim IniFile As String = Path.GetTempFileName()
        ' YesNo2 is missing, so reading stops after YesNo1 and the YesNo3 section is never
        ' reached.
        File.WriteAllText(IniFile, "[YesNo1]" & vbLf & "ActField=A" & vbLf & "[YesNo3]" & vbLf & "ActField=C" & vbLf)
        ' ReadConfig is run here with no ActManager at all.
        Dim Config As New Config(Nothing, IniFile)
        Config.ReadConfig()
        Assert.Equal(1, Config.YesNoFields.Count)
        Assert.Equal("A", CType(Config.YesNoFields(0), Field).ActField)
    End Sub

End Class
