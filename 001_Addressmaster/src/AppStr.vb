' Holds the program's shared strings: the current interface language, contact table column names,
' field type tags, placeholder tokens, application paths and German user messages. Every value is
' a Public Shared field rather than a constant, so any code can reassign it at run time.
' ChangeLanguage is the only method, and it sets Language.ID.
Option Strict On
Option Explicit On 

Public Class AppStr

#Region "Language"

    ''' <summary>
    ''' Resolves strID to one of the two supported language names. "-" means auto-detect: a current
    ''' culture whose two-letter code is "de" (compared ignoring case) selects Deutsch, and any
    ''' other culture selects English. After that, an ID that begins with the Deutsch value, such as
    ''' "Deutsch (Schweiz)", becomes Deutsch. Every other value, such as "Français", falls back to
    ''' English.
    ''' </summary>
    Public Shared Sub ChangeLanguage(ByVal strID As String)
        If strID = "-" Then
            If String.Compare(System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName, "de", True) = 0 Then
                strID = Language.Deutsch
            Else
                strID = Language.English
            End If
        End If
        If strID.StartsWith(Language.Deutsch) Then
            Language.ID = Language.Deutsch
        Else
            Language.ID = Language.English
        End If
    End Sub

    ''' <summary>
    ''' ID holds "-" until ChangeLanguage runs, and afterwards holds exactly the Deutsch or the
    ''' English value. ChangeLanguage compares against Deutsch and English, so changing those values
    ''' changes which IDs match.
    ''' </summary>
    Public Class Language
        Public Shared ID As String = "-"

        Public Shared Deutsch As String = "Deutsch"
        Public Shared English As String = "English"
    End Class


#End Region

#Region "Act"

    ''' <summary>
    ''' Qualified "table.column" names, one for each business contact attribute. The same attribute
    ''' names appear as counters in clsRating.
    ''' </summary>
    Public Class Act
        Public Shared Address1 As String = "TBL_CONTACT.BUSINESS_LINE1"
        Public Shared Address2 As String = "TBL_CONTACT.BUSINESS_LINE2"
        Public Shared Address3 As String = "TBL_CONTACT.BUSINESS_LINE3"
        Public Shared City As String = "TBL_CONTACT.BUSINESS_CITY"
        Public Shared Company As String = "TBL_CONTACT.COMPANYNAME"
        Public Shared Country As String = "TBL_CONTACT.BUSINESS_COUNTRYNAME"
        Public Shared EMail As String = "TBL_CONTACT.BUSINESS_EMAIL"
        Public Shared Fax As String = "TBL_CONTACT.FAX_PHONE"
        Public Shared Messenger As String = "TBL_CONTACT.INSTANTMSGID"
        Public Shared Mobile As String = "TBL_CONTACT.MOBILE_PHONE"
        Public Shared Name As String = "TBL_CONTACT.FULLNAME"
        Public Shared Phone As String = "TBL_CONTACT.BUSINESS_PHONE"
        Public Shared PostalCode As String = "TBL_CONTACT.BUSINESS_POSTALCODE"
        Public Shared Salutation As String = "TBL_CONTACT.SALUTATION"
        Public Shared Title As String = "TBL_CONTACT.JOBTITLE"
        Public Shared Website As String = "TBL_CONTACT.CONTACTWEBADDRESS"
        Public Shared State As String = "TBL_CONTACT.BUSINESS_STATE"

        Public Class Typ
            Public Shared Annual As String = "AE"
            Public Shared Character As String = "Str"
            Public Shared Email As String = "Mail"
            Public Shared Phone As String = "Phone"
            Public Shared Upper As String = "Upper"
            Public Shared Url As String = "Url"
            Public Shared YesNo As String = "YesNo"
        End Class

        ''' <summary>
        ''' Placeholder tokens, each wrapped in asterisks.
        ''' </summary>
        Public Class Dummy
            Public Shared Address As String = "*Adr*"
            Public Shared FirstName As String = "*FirstName*"
            Public Shared LastName As String = "*LastName*"
        End Class

    End Class

#End Region

#Region "Path"

    ''' <summary>
    ''' Every path starts as an empty string and holds nothing usable until it is assigned at run
    ''' time.
    ''' </summary>
    Public Class Path
        Public Shared App As String = String.Empty
        Public Shared Cfg As String = String.Empty
        Public Shared Def As String = String.Empty
        Public Shared Lic As String = String.Empty
        Public Shared Log As String = String.Empty
        Public Shared Update As String = String.Empty
    End Class

#End Region

#Region "GUI"

    Public Class GUI
        Public Shared Demo As String = " (Demo)"
    End Class

#End Region

#Region "HintMsg"

    ''' <summary>
    ''' Both hints end with a space so that further text can be appended directly.
    ''' </summary>
    Public Class HintMsg
        Public Shared Break As String = "Operation abgebrochen. "
        Public Shared Done As String = "Fertig. "
    End Class

#End Region

#Region "Request"

    Public Class Request
        Public Shared SaveAsDefault As String = "Als Standard Definition speichern?"
        Public Shared Cancel As String = "Möchten Sie den Vorgang wirklich abbrechen?"
        Public Shared UpdateContinue As String = "Nach dem Start des Online-Update Programms wird ACTlook geschlossen. Trotzdem weiter?"
    End Class

#End Region

#Region "ErrorMsg"

    ''' <summary>
    ''' German error texts. LoadLog spans two lines through vbCrLf, and LoadConfig embeds quotes by
    ''' doubling them inside the literal.
    ''' </summary>
    Public Class ErrorMsg
        Public Shared CantOpenUpdateExe As String = "Konnte Online-Update Programm nicht öffnen."
        Public Shared LoadDefinitions As String = "Beim öffnen der ActLook Link Datei ist ein Fehler aufgetreten."
        Public Shared LoadLicense As String = "Beim auslesen der Outlook Ordner Informationen ist ein Fehler aufgetreten."
        Public Shared LoadConfig As String = "Fehler beim Laden der Konfigurationsdatei ""Addressmaster.cfg"""
        Public Shared LoadLog As String = "Kein Outlook Kontakt Ordner gefunden." & vbCrLf & "Bitte nicht vergessen Outlook auch zu starten."
        Public Shared NoUpdateExe As String = "Update.exe nicht vorhanden."
        Public Shared SaveActLookLinks As String = "Beim Speichern der ActLook Link Datei ist ein Fehler aufgetreten."
    End Class

#End Region

End Class
