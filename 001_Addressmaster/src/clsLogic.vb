' Turns free-form contact text into rows and gives each row a contact field by scoring it.
' GetClipboard or SetClipBoardText fills strClipboard. FindDelimiter picks a separator, and
' FindRows splits the text into FoundClipRows, setting rows matched by definitions aside in
' FoundDefRows. LandPrefix, PreProcessing1, PreProcessing2 and USPreProcess add points to each
' row's Rating or split rows, and FilterEmptysAndEquals merges repeated rows. FindFields gives
' each row the field with the highest total, and PostProcessing then works on those field names.
' All working state lives in shared fields, and LoadConfig and SaveConfig keep the settings in an
' XML file.
#Region "Imports"
Imports System.Text
Imports System.Xml
#End Region

Public Class clsLogic
#Region "Public Shared Members"
    Public Shared DataSet_ClipRows As New DataSet
    Public Shared DataSet_Defs As New DataSet
    Public Shared SelectedText As String = String.Empty
    ''' <summary>
    ''' Shared working copy of the input text. GetClipboard and SetClipBoardText fill it, and
    ''' FindDelimiter and FindRows read it, so every later step sees only the text stored here last.
    ''' </summary>
    Public Shared strClipboard As String = String.Empty
    ''' <summary>
    ''' Separator chosen by FindDelimiter and used by FindRows to cut rows. When it is empty the
    ''' whole text becomes one row, and the 15-space runs in FindRows are removed rather than turned
    ''' into breaks.
    ''' </summary>
    Public Shared strDelimiter As String = String.Empty
    ''' <summary>
    ''' Filled from the Delimiter config element. FindDelimiter uses it only when UseUserDelimiter
    ''' is True and the string is not empty.
    ''' </summary>
    Public Shared strUserDelimiter As String = String.Empty
    Public Shared UseUserDelimiter As Boolean = False
    ''' <summary>
    ''' When True, FindRows tests every row against Definitions; set from the UseDefinitions config
    ''' element.
    ''' </summary>
    Public Shared UseDefinitions As Boolean = False

    ''' <summary>
    ''' Country text added by FindFields when no row became a country and the last postal code had
    ''' four digits; the next field is used for five digits. LoadConfig overwrites both and
    ''' SaveConfig writes them back.
    ''' </summary>
    Public Shared StdCountry4Digits As String = "Österreich"
    Public Shared StdCountry5Digits As String = "Deutschland"
    ''' <summary>
    ''' Made by splitting the config text on ';'. The unsplit text is kept in
    ''' CompleteAlternateCompanyFields so SaveConfig can write it back unchanged.
    ''' </summary>
    Public Shared AlternateCompanyFields() As String
    ''' <summary>
    ''' Config value, upper-cased and trimmed; in LoadConfig only "E" changes the GUI language.
    ''' </summary>
    Public Shared Language As String = ""

    Public Shared ActFields As New clsActFields

    ''' <summary>
    ''' Rows being classified. LandPrefix, PreProcessing1, USPreProcess and SpecialProcessing append
    ''' to it inside loops whose end index is fixed when the loop starts, so rows added during such
    ''' a pass are not looked at by that pass.
    ''' </summary>
    Public Shared FoundClipRows As New clsClipRows
    ''' <summary>
    ''' Rows matched by a definition that has a real field name. They stay out of FoundClipRows
    ''' until AddFoundDefs appends them.
    ''' </summary>
    Public Shared FoundDefRows As New clsClipRows

    ''' <summary>
    ''' Definition list consulted by FindRows. Its AM member also holds the GUI language that
    ''' LoadConfig sets and SaveConfig reads.
    ''' </summary>
    Public Shared Definitions As New clsDefinitions

    Public Shared DelimiterMode As Boolean = False
    Public Shared LicTryouts As Integer = 0

    Public Shared ProductID As Integer = 20

    ''' <summary>
    ''' Job titles that PreProcessing1 compares with a whole row, ignoring case and surrounding
    ''' spaces. Only an exact match adds 9 to Title, so a title buried inside a longer row does not
    ''' count.
    ''' </summary>
    Public Shared Title() As String = {"Abteilungsleiter", "Geschäftsführer", "Einkäufer", "Analytiker", "Assistent", "Berater", "Bereichsleiter", "Buchhalter", "CEO", "Direktor", "Hauptvertriebsleiter", "Ingenieur/Entwickler", "Ingenieur", "Entwickler", "Inhaber", "Kundendienstbeauftragter", "Leiter-Einkauf", "Manager", "Marketing-Manager", "Mitarbeiter-Einkauf", "Netzwerkadministrator", "Administrator", "Partner", "Personalreferent", "Produktmanager", "Projektmanager", "Rechtsanwalt", "Regionalleiter", "Rezeption", "Supervisor", "Techniker", "Vertriebsbeauftragter", "Vertriebsleiter", "Verwalter", "Verwaltungsassistent", "Vorsitzender", "Vorstandsvorsitzender", "Webmaster", "Systemadministrator"}
#End Region

#Region "Shared Fields and Variables"
    ''' <summary>
    ''' Unsplit AlternateCompanyFields text as read from the config, kept so SaveConfig can write it
    ''' back.
    ''' </summary>
    Private Shared CompleteAlternateCompanyFields As String
#End Region

    ''' <summary>
    ''' Instance method that replaces the shared text buffer without reading the system clipboard.
    ''' Unlike GetClipboard, it neither trims the text nor normalizes line breaks.
    ''' </summary>
    Public Sub SetClipBoardText(ByVal Text As String)
        strClipboard = Text
    End Sub

#Region "Public Shared Methods"
    ''' <summary>
    ''' Works out the plugin folder from the startup path and builds the config, definition,
    ''' license, log and updater paths from it. The folder always ends with a backslash before a
    ''' file name is added.
    ''' </summary>
    Public Shared Sub GetAppPath()
        ''''''''''''''''''''''''''''''''''''''''''''
        'Get path to application with all substructures
        ''''''''''''''''''''''''''''''''''''''''''''
        AppStr.Path.App = Application.StartupPath

        ' The test runs on a lower-case copy, so \plugins in any casing is recognized, while the
        ' stored path keeps its own casing.
        Dim strLower As String = AppStr.Path.App.ToLower
        Select Case True
            ' A path shorter than two characters cannot be used, so the relative current directory
            ' is taken instead.
            Case strLower.Length < 2
                ''''''''''''''''''''''''''''''''''''''''''''
                'use current directory
                ''''''''''''''''''''''''''''''''''''''''''''
                AppStr.Path.App = ".\"
            ' The length above 8 makes sure something comes before the 8-character \plugins
            ' ending. The program already runs from the plugin folder, so only the separator is
            ' added.
            Case strLower.Length > 8 AndAlso strLower.EndsWith("\plugins")
                ''''''''''''''''''''''''''''''''''''''''''''
                'do nothing
                ''''''''''''''''''''''''''''''''''''''''''''
                AppStr.Path.App &= "\"
            ' Example: C:\Tools becomes C:\Tools\Plugins\, and C:\Tools\ gives the same result
            ' because the separator is added only when it is missing.
            Case Else
                ''''''''''''''''''''''''''''''''''''''''''''
                'add Plugins as subdir
                ''''''''''''''''''''''''''''''''''''''''''''
                If Not strLower.EndsWith("\") Then
                    AppStr.Path.App &= "\"
                End If
                AppStr.Path.App &= "Plugins\"
        End Select
        AppStr.Path.Cfg = AppStr.Path.App & "Addressmaster.cfg"
        AppStr.Path.Def = AppStr.Path.App & "Addressmaster.def"
        AppStr.Path.Lic = AppStr.Path.App & "Addressmaster.lic"
        AppStr.Path.Log = AppStr.Path.App & "Addressmaster.log"
        AppStr.Path.Update = AppStr.Path.App & "Update.exe"
    End Sub

    ''' <summary>
    ''' Only Unicode text is read. With any other clipboard format, strClipboard stays empty after
    ''' the reset below.
    ''' </summary>
    Public Shared Sub GetClipboard()
        ''''''''''''''''''''''''''''''''''''''''''''
        'copy clipboard data to public shared variable
        'delimited by carriage returns and line feed
        'leading and trailing spaces an tabs removed
        ''''''''''''''''''''''''''''''''''''''''''''
        Dim objClip As IDataObject = Clipboard.GetDataObject()

        strClipboard = ""

        ''''''''''''''''''''''''''''''''''''''''''''
        'nur UNICODE über die Zwischenablage verarbeiten
        ''''''''''''''''''''''''''''''''''''''''''''
        If objClip.GetDataPresent(DataFormats.UnicodeText) Then
            strClipboard = CStr(objClip.GetData(DataFormats.UnicodeText))

            ''''''''''''''''''''''''''''''''''''''''''''
            'linefeed und returns normieren
            ''''''''''''''''''''''''''''''''''''''''''''
            strClipboard = strClipboard.Replace(vbCrLf, vbLf)
            ' CRLF is first collapsed to LF so that Trim can strip blank lines, spaces and tabs at
            ' both ends. Every LF is then expanded back to CRLF, including bare LFs that were
            ' there from the start, so later steps see only one kind of line break.
            strClipboard = strClipboard.Trim
            strClipboard = strClipboard.Replace(vbLf, vbCrLf)
        End If
    End Sub

    ''' <summary>
    ''' Sets strDelimiter to the configured user delimiter when that is enabled. Otherwise it takes
    ''' the first of line feed, tab, semicolon and hash that really separates text. If none does,
    ''' strDelimiter stays empty and FindRows makes a single row.
    ''' </summary>
    Public Shared Sub FindDelimiter()
        ''''''''''''''''''''''''''''''''''''''''''''
        'Search for a delimiter
        ''''''''''''''''''''''''''''''''''''''''''''
        Dim intCurr As Integer
        ' The array order is the priority: line breaks win over tabs and tabs over semicolons, so
        ' a text with several lines and tabs inside them is cut at the lines.
        Dim strSpecialChars() As Char = {vbLf, vbTab, ";", "#"}

        strDelimiter = String.Empty

        ''''''''''''''''''''''''''''''''''''''''''''
        'linken leerraum entfernen, evtl. trennzeichen markieren
        ''''''''''''''''''''''''''''''''''''''''''''
        If UseUserDelimiter AndAlso strUserDelimiter.Length > 0 Then
            strDelimiter = strUserDelimiter
            Exit Sub
        End If

        For intCurr = 0 To UBound(strSpecialChars)
            ''''''''''''''''''''''''''''''''''''''''''''
            'linken leerraum entfernen, irgendein trennzeichen markieren
            ''''''''''''''''''''''''''''''''''''''''''''
            If strClipboard.Replace(vbCrLf, vbLf).Trim(strSpecialChars(intCurr)).IndexOf(strSpecialChars(intCurr)) > 0 Then
                strDelimiter = strSpecialChars(intCurr)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Cuts strClipboard at strDelimiter into trimmed, non-empty rows, filling FoundClipRows and,
    ''' when definitions are on, FoundDefRows. Both lists are cleared first, so each call replaces
    ''' the previous result.
    ''' </summary>
    Public Shared Sub FindRows()
        ''''''''''''''''''''''''''''''''''''''''''''
        'Find the rows and add them to the public shared clsClipRows object
        ''''''''''''''''''''''''''''''''''''''''''''
        Dim intEnd As Integer
        Dim intStart As Integer
        Dim intCurr As Integer
        Dim objRow As clsClipRow
        Dim strRow As String
        Dim strBuffer As String
        Dim intLenDelimiter As Integer
        Dim blnNoText As Boolean

        FoundClipRows.Clear()
        FoundDefRows.Clear()

        ' The replacements below work on a copy, so strClipboard itself is not altered.
        strBuffer = strClipboard

        ''''''''''''''''''''''''''''''''''''''''''''
        'Inkonsistenz in Outlook Adressverwaltung:
        ''''''''''''''''''''''''''''''''''''''''''''
        If strBuffer.IndexOf("Mobile" & Space(12)) <> -1 Then
            ' A label followed by twelve spaces is shortened to a single space before the 15-space
            ' rule below runs, so the label stays in the same row as its value.
            strBuffer = strBuffer.Replace("Mobile" & Space(12), "Mobile ")
        End If

        ''''''''''''''''''''''''''''''''''''''''''''
        'Manchmal markiert der Browser auch auf diese Weise mehrere
        'Zeilen, obwohl sie hier OHNE Trennzeichen dargestellt wird:
        'Briefkopf, Nutzungsbedingungen, Impressum, Kontaktdaten
        'Manchmal wird sie aber auch (beim Kopieren) mit Tabs gefüllt,
        'daher mit Space-Zeichen füllen und zum Ignorieren wieder trimmen
        ''''''''''''''''''''''''''''''''''''''''''''
        If strBuffer.IndexOf("Fax" & Space(12)) <> -1 Then
            ' Same idea for Fax: "Fax" followed by 15 spaces becomes "Fax" plus 4 spaces, which is
            ' too short for the split below.
            strBuffer = strBuffer.Replace("Fax" & Space(12), "Fax ")
        End If

        ''''''''''''''''''''''''''''''''''''''''''''
        'Inkonsistenz in Outlook Adressverwaltung:
        ''''''''''''''''''''''''''''''''''''''''''''
        If strBuffer.IndexOf(Space(15)) <> -1 Then
            ' Any remaining run of 15 spaces is taken as a column gap and becomes the delimiter.
            ' With no delimiter chosen, the run is simply removed.
            strBuffer = strBuffer.Replace(Space(15), strDelimiter)
        End If

        ''''''''''''''''''''''''''''''''''''''''''''
        'linken leerraum entfernen, irgendein trennzeichen markieren
        ''''''''''''''''''''''''''''''''''''''''''''
        intLenDelimiter = strDelimiter.Length
        intStart = -1 * intLenDelimiter
        Do
            ' With no delimiter the whole text is one row.
            intEnd = If(intLenDelimiter = 0, -1, strBuffer.IndexOf(strDelimiter, intStart + intLenDelimiter))
            If intEnd = intStart + intLenDelimiter Then
                intStart = intEnd
            Else
                If intEnd < 0 Then
                    strRow = strBuffer.Substring(intStart + intLenDelimiter)
                Else
                    strRow = strBuffer.Substring(intStart + intLenDelimiter, intEnd - intStart - intLenDelimiter)
                    intStart = intEnd
                End If

                ''''''''''''''''''''''''''''''''''''''''''''
                'verweigern Text mit Leerzeichen zu beginnen oder zu enden
                ''''''''''''''''''''''''''''''''''''''''''''
                strRow = strRow.Trim

                ''''''''''''''''''''''''''''''''''''''''''''
                'row von definitionen und von noise säubern
                ''''''''''''''''''''''''''''''''''''''''''''
                If strRow.Length > 0 Then
                    objRow = New clsClipRow(strRow)
                    blnNoText = False

                    ' Definitions are tried in list order and the first one whose text starts the
                    ' row wins. The comparison covers only the definition's length and follows its
                    ' IgnoreCase flag.
                    If UseDefinitions Then
                        With Definitions
                            Dim def As clsDefinition
                            For intCurr = 0 To .Count - 1
                                def = .Item(intCurr)
                                If objRow.Text.Length >= def.Text.Length AndAlso String.Compare(objRow.Text, 0, def.Text, 0, def.Text.Length, def.IgnoreCase) = 0 Then
                                    ' A ".." definition only cleans the row: every occurrence of
                                    ' its text is removed, and this Replace is case-sensitive even
                                    ' when the prefix test ignored case. The row then carries on
                                    ' as ordinary text.
                                    If def.ActFieldName = ".." Then
                                        objRow.Text = objRow.Text.Replace(def.Text, "")
                                        objRow.IsDef = False
                                        objRow.ActFieldName = ""
                                        blnNoText = False
                                        Exit For
                                    End If

                                    ' Any field name other than "." cuts the prefix off and maps
                                    ' the rest of the row to that field. The row goes to
                                    ' FoundDefRows only when both the field name and the remaining
                                    ' text are non-empty. A "." definition skips all this and just
                                    ' drops the row.
                                    If String.Compare(def.ActFieldName, ".") <> 0 Then
                                        objRow.Text = objRow.Text.Remove(0, def.Text.Length)
                                        objRow.Text = objRow.Text.Trim
                                        objRow.ActFieldName = def.ActFieldName
                                        objRow.IsDef = True
                                        If objRow.ActFieldName.Length > 0 And objRow.Text.Length > 0 Then
                                            FoundDefRows.Add(objRow)
                                        End If
                                    End If
                                    ' Every matched definition except ".." keeps the row out of
                                    ' FoundClipRows, whether it became a definition row or was
                                    ' thrown away.
                                    blnNoText = True
                                    Exit For
                                End If
                            Next
                        End With
                    End If

                    ' Rows that hold nothing but one of these four labels, ignoring case and
                    ' spaces, are dropped as noise.
                    If strRow.ToUpper.Replace(Space(1), "") = "ADRES:" Then blnNoText = True
                    If strRow.ToUpper.Replace(Space(1), "") = "TELEFON:" Then blnNoText = True
                    If strRow.ToUpper.Replace(Space(1), "") = "FAKS:" Then blnNoText = True
                    If strRow.ToUpper.Replace(Space(1), "") = "E-POSTA:" Then blnNoText = True

                    If Not blnNoText Then
                        FoundClipRows.Add(objRow)
                    End If
                End If

            End If
        Loop While intEnd >= 0
    End Sub

    ''' <summary>
    ''' Finds a D, A or CH country code in front of a postal code, with or without " - ". It strips
    ''' the code from the row and appends a separate country row with Country 10. The end index is
    ''' fixed when the loop starts, so the country rows it appends are not examined.
    ''' </summary>
    Public Shared Sub LandPrefix()
        Dim intCurr As Integer
        Dim digit As Integer
        Dim row As clsClipRow
        Dim strOrg As String
        Dim strSmall As String
        Dim strCountry As String
        Dim strNumeric() As Char = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}

        For intCurr = 0 To FoundClipRows.Count - 1
            row = FoundClipRows.Item(intCurr)
            strOrg = row.Text
            strSmall = strOrg.ToLower
            strCountry = String.Empty

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Sprachen D, A und CH sehen im Feld LAND üblich so aus:
            'D - DEUTSCHLAND
            'A - ÖSTERREICH
            'CH - SCHWEIZ
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If strSmall.StartsWith("d -") OrElse strSmall.StartsWith("a -") Then
                strOrg = strOrg.Remove(1, 1)
                If strOrg.Length > 2 AndAlso strOrg(2) = " "c Then strOrg = strOrg.Remove(2, 1)
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Und auch schon mal im Feld PLZ/ ORT ... siehe:
            'CH'-8004 ZÜRICH
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If strSmall.StartsWith("ch -") Then
                strOrg = strOrg.Remove(2, 1)
                If strOrg.Length > 3 AndAlso strOrg(3) = " "c Then strOrg = strOrg.Remove(3, 1)
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Hierzulande individuell bekannte Länderkennzeichen erkennen
            'Die Pos. im Text und die Gesamtlänge muss passen...
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            digit = strOrg.IndexOfAny(strNumeric)
            If (strSmall.StartsWith("d") AndAlso ((digit = 1 And strOrg.Length > 5) Or (digit = 2 And strOrg.Length > 6))) AndAlso IsNumeric(strOrg.Substring(digit, 5)) Then strCountry = "Deutschland"
            If (strSmall.StartsWith("a") AndAlso ((digit = 1 And strOrg.Length > 4) Or (digit = 2 And strOrg.Length > 5))) AndAlso IsNumeric(strOrg.Substring(digit, 4)) Then strCountry = "Österreich"
            If (strSmall.StartsWith("ch") AndAlso ((digit = 2 And strOrg.Length > 5) Or (digit = 3 And strOrg.Length > 6))) AndAlso IsNumeric(strOrg.Substring(digit, 4)) Then strCountry = "Schweiz"

            If strCountry.Length > 0 Then
                ''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Kürzel aus Text entfernen
                ''''''''''''''''''''''''''''''''''''''''''''''''''''
                row.Text = strOrg.Substring(digit)

                ''''''''''''''''''''''''''''''''''''''''''''''''''''
                '... und  Land zuordnen
                'Geht man von dieser Info aus, dass dann der restliche
                'Text als PLZ + Ort zu interpretieren ist, wird dieser
                'via Rating... gewichtet
                ''''''''''''''''''''''''''''''''''''''''''''''''''''
                row = New clsClipRow(strCountry)
                row.Rating.Country = 10
                FoundClipRows.Add(row)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Scores every row for each contact field by adding to its Rating counters; no field is
    ''' assigned here. Labels such as "vorname:" are stripped and give large bonuses, while
    ''' position, spaces, capitals, digits and keywords give small ones. The phone, fax and mobile
    ''' flags carry over from row to row, so earlier rows affect the scores of later ones.
    ''' </summary>
    Public Shared Sub PreProcessing1()
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'this is preprocessing, not neccesarily assigning
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim blnPhoneExists As Boolean = False
        Dim blnFaxExists As Boolean = False
        Dim blnMobileExists As Boolean = False
        Dim digit As Integer
        Dim pos As Integer
        Dim intPhoneMobileFax As Integer
        Dim blnPrevSplit As Boolean = False
        Dim orig As String
        Dim small As String
        Dim padded As String
        Dim prev As clsClipRow
        Dim curRow As clsClipRow = Nothing
        Dim next_Row As clsClipRow
        Dim strNumeric() As Char = {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"}

        ' Fixed before the loop, so rows that the postal-code split at the end appends are not
        ' scored here. Each such row starts with City 11 only.
        Dim maxindex As Integer = FoundClipRows.Count - 1
        intPhoneMobileFax = 0

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Do some preprocessing for phone numbers maybe also for name
        'address and company information. It's primary goal now is
        'to find some contact fields to improve the rating of the
        'company name, zip and city.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        For pos = 0 To maxindex
            ' prev and next_Row let a row's score depend on its neighbours; prev is Nothing for
            ' the first row and next_Row for the last.
            prev = curRow
            curRow = FoundClipRows.Item(pos)
            If pos < maxindex Then
                next_Row = FoundClipRows.Item(pos + 1)
            Else
                next_Row = Nothing
            End If
            orig = curRow.Text
            small = orig.ToLower

            With curRow.Rating
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle company
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.StartsWith("firma:") OrElse small.StartsWith("company:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .Company += 15
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle name
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.StartsWith("name:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .LastName += 10
                    .Name += 5
                End If

                If small.StartsWith("nachname:") OrElse small.StartsWith("surname:") OrElse small.StartsWith("lastname:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .LastName += 10
                End If

                ' Labels that end in a space are cut by length: "nachname " has 9 characters,
                ' "vorname " 8, "strasse / nr. " 14, "plz / ort " 10 and "land " 5.
                If small.StartsWith("nachname ") Then
                    orig = orig.Substring(9)
                    .LastName += 10
                End If

                If small.StartsWith("kontakt:") OrElse small.StartsWith("contact:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .Name += 15
                End If

                If small.StartsWith("vorname:") OrElse small.StartsWith("firstname:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .FirstName += 15
                End If

                If small.StartsWith("vorname ") Then
                    orig = orig.Substring(8)
                    .FirstName += 15
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle address
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.StartsWith("strasse:") OrElse small.StartsWith("straße:") _
                  OrElse small.StartsWith("adresse:") OrElse small.StartsWith("address:") _
                  OrElse small.StartsWith("street:") OrElse small.StartsWith("way:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .Address += 15
                End If

                If small.StartsWith("strasse / nr. ") Then
                    orig = orig.Substring(14)
                    .Address += 15
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle postalcode and city
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.StartsWith("plz:") OrElse small.StartsWith("postleitzahl:") _
                OrElse small.StartsWith("zip:") OrElse small.StartsWith("zip-code:") _
                OrElse small.StartsWith("zipcode:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .PostalCode += 15
                End If

                ' A combined label cannot tell postal code from city, so each gets only 5.
                If small.StartsWith("plz/ort:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .PostalCode += 5
                    .City += 5
                End If

                If small.StartsWith("plz / ort ") Then
                    orig = orig.Substring(10)
                    .PostalCode += 5
                    .City += 5
                End If

                If small.StartsWith("stadt:") OrElse small.StartsWith("ort:") OrElse small.StartsWith("city:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .City += 15
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle state and country
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.StartsWith("land:") OrElse small.StartsWith("country:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .Country += 15
                End If

                If small.StartsWith("land ") Then
                    orig = orig.Substring(5)
                    .Country += 15
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle fax
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.StartsWith("fax ") Then
                    ' Substring(3) keeps the space after "Fax"; that space goes when the changed
                    ' text is trimmed below.
                    orig = orig.Substring(3)
                    .Fax += 15
                End If

                ' A bare "Fax" row is emptied, and its Fax score is set to 10 rather than added.
                ' Empty rows are removed by FilterEmptysAndEquals.
                If small = "fax" Then
                    orig = ""
                    .Fax = 10
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle title and salutation
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.StartsWith("titel:") OrElse small.StartsWith("title:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .Title += 15
                End If

                If small.StartsWith("anrede:") OrElse small.StartsWith("salutation:") Then
                    orig = orig.Substring(orig.IndexOf(":"c) + 1)
                    .Salutation += 15
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Assign the corrected text
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If String.Compare(curRow.Text, orig) <> 0 Then
                    ' Only changed text is trimmed and written back. small is refreshed so that
                    ' every keyword test below sees the text without its label.
                    orig = orig.Trim
                    curRow.Text = orig
                    small = orig.ToLower
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Kleiner Blick auf prominent hervorstechende rezepte:
                'Eine der ersten Zeilen liegt als company aufzufassen
                'die andere als NAME.
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                Select Case pos
                    ' Position bonuses: the first two rows lean towards company and name, rows 2
                    ' to 4 towards address, and rows 3 and 4 also towards city and postal code.
                    Case 0
                        .Company += 3
                        .Name += 3
                    Case 1
                        .Company += 3
                        .Name += 4
                End Select

                If pos > 1 And pos < 5 Then
                    .Address += 3
                    If pos > 2 Then
                        .City += 2
                        .PostalCode += 1
                    End If
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Leerzeichen in "ernste" Rückschlüsse einbeziehen
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                digit = curRow.Text.IndexOf(" "c)
                If digit >= 0 Then
                    If digit = curRow.Text.LastIndexOf(" "c) Then
                        .Name += 2
                    Else
                        .Name += 1
                        .Company += 2
                    End If
                End If

                ' Two capitals in a row, as in an abbreviation, add 3 to Company, and only once
                ' per row.
                For digit = 1 To curRow.Text.Length - 1
                    If Char.IsUpper(curRow.Text.Chars(digit - 1)) AndAlso Char.IsUpper(curRow.Text.Chars(digit)) Then
                        .Company += 3
                        Exit For
                    End If
                Next

                If curRow.Text.IndexOfAny(strNumeric) >= 0 Then .Company += 1
                If curRow.Text.IndexOf("-"c) >= 0 Then .Company += 1

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Zahlen in "ernste" Rückschlüsse einbeziehen
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                ' A postal code split off its city in the previous row does not count: that city was
                ' already appended as its own row.
                If pos > 2 And Not prev Is Nothing Then
                    digit = Nums(prev.Text)
                    If digit > 3 And digit < 6 And prev.Text.Length = digit And Not blnPrevSplit Then
                        If Nums(curRow.Text) <= 5 Then .City += 10
                    End If

                    If Not next_Row Is Nothing Then
                        digit = Nums(next_Row.Text)
                        If digit > 3 And digit < 6 And next_Row.Text.Length = digit Then
                            If Nums(curRow.Text) <= 5 Then .City += 10
                        End If
                    End If
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'auch organisationen bereits im namen an diesem exemplarsicher "bekannten"
                'keywords erkennen
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                padded = " " & small & " "
                If curRow.Text.IndexOf("*"c) >= 0 _
                OrElse curRow.Text.IndexOf("!"c) >= 0 _
                OrElse curRow.Text.IndexOf("+"c) >= 0 _
                OrElse curRow.Text.IndexOf("?"c) >= 0 _
                OrElse curRow.Text.IndexOf("&"c) >= 0 _
                OrElse padded.IndexOf(" gmbh ") >= 0 _
                OrElse padded.IndexOf(" ohg ") >= 0 _
                OrElse padded.IndexOf(" ag ") >= 0 _
                OrElse padded.IndexOf(" firma ") >= 0 _
                OrElse padded.IndexOf("solution") >= 0 _
                OrElse padded.IndexOf("enterprise") >= 0 _
                OrElse padded.IndexOf("beratung") >= 0 _
                OrElse padded.IndexOf("management") >= 0 _
                OrElse padded.IndexOf("verwaltung") >= 0 _
                OrElse padded.IndexOf("vertrieb") >= 0 _
                OrElse padded.ToUpper.IndexOf("A.S.") >= 0 _
                OrElse padded.IndexOf("ltd.") >= 0 _
                Then
                    .Company += 3
                    If pos = 1 And Not prev Is Nothing Then prev.Rating.Name += 1
                    If pos = 0 And Not next_Row Is Nothing Then next_Row.Rating.Name += 1
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'weitere sicher erkannt Keywords auch hier...
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If padded.IndexOf(" deutschland ") >= 0 _
                OrElse padded.IndexOf(" germany ") >= 0 _
                OrElse padded.IndexOf(" österreich ") >= 0 _
                OrElse padded.IndexOf(" oesterreich ") >= 0 _
                OrElse padded.IndexOf(" austria ") >= 0 _
                OrElse padded.IndexOf(" swiss ") >= 0 _
                OrElse padded.IndexOf(" switzerland ") >= 0 _
                OrElse padded.IndexOf(" schweiz ") >= 0 _
                OrElse padded.IndexOf(" usa ") >= 0 _
                OrElse padded.IndexOf(" türkiye ") >= 0 _
                Then
                    .Country += 6
                End If

                If pos > 2 And padded.IndexOf("land ") >= 0 Then
                    .Country += 3
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Kontakt und Titel feststellen nebst Herr und Frau und Dr/ Prof
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If padded.IndexOf(" herr ") >= 0 OrElse padded.IndexOf(" frau ") >= 0 Then
                    .Salutation += 10
                    ' With Herr or Frau plus more text, the row is taken as the name itself. When
                    ' the row is just the salutation or ends in an academic title, the name is
                    ' expected in the next row, so that row gets Name +10 instead.
                    If curRow.Text.Length > 4 AndAlso _
                      Not small.EndsWith("dr.") AndAlso _
                      Not small.EndsWith("prof.") AndAlso _
                      Not small.EndsWith("dipl.ing.") AndAlso _
                      Not small.EndsWith("dipl. ing.") AndAlso _
                      Not small.EndsWith("doktor") AndAlso _
                      Not small.EndsWith("professor") _
                    Then
                        .Name += 11
                    Else
                        If Not next_Row Is Nothing Then next_Row.Rating.Name += 10
                        .Salutation += 3
                    End If
                End If

                If small.IndexOf("doktor") >= 0 OrElse small.IndexOf("professor") >= 0 _
                OrElse small.IndexOf("dipl.ing.") >= 0 OrElse small.IndexOf("dipl. ing.") >= 0 _
                OrElse small.IndexOf("dr.") >= 0 OrElse small.IndexOf("prof.") >= 0 _
                Then
                    .Name += 4
                    .Title += 3
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Alleinstehende siglen erkennen:
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Handle address
                If small.IndexOf("strasse") >= 0 OrElse small.IndexOf("straße") >= 0 _
                OrElse small.IndexOf("weg") >= 0 OrElse small.IndexOf("allee") >= 0 _
                OrElse small.IndexOf("platz") >= 0 OrElse small.IndexOf("gasse") >= 0 _
                OrElse small.IndexOf("str.") >= 0 OrElse small.IndexOf("way") >= 0 _
                OrElse small.IndexOf("road") >= 0 OrElse small.IndexOf("street") >= 0 Then
                    .Address += 10
                End If

                If (small.StartsWith("in ") Or small.StartsWith("im ") Or small.StartsWith("am ") Or small.StartsWith("an ")) _
                And (small.IndexOf("garten") >= 0 Or small.IndexOf("park") >= 0 Or small.IndexOf("platz") >= 0 Or small.IndexOf("bogen") >= 0) Then
                    .Address += 5
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'Handle titles
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                For Each strTitle As String In Title
                    If strTitle.ToUpper.Trim = small.ToUpper.Trim Then
                        .Title += 9
                        Exit For
                    End If
                Next

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle postbox
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.IndexOf("postfach") >= 0 OrElse small.IndexOf("postbox") >= 0 Then
                    .PostBox += 10
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle phone numbers
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.StartsWith("telefon") _
                OrElse small.StartsWith("phone") _
                OrElse small.StartsWith("tel.") _
                OrElse small.StartsWith("tel ") Then
                    .Phone += 10
                    ' A later "tel" row seen before any fax row, whose text has no "on" (as in
                    ' "telefon" or "phone"), is treated as a likely fax: its Fax +11 outweighs its
                    ' Phone +10. The flag is set after this test, so the first phone row never
                    ' gets the fax bonus.
                    If blnPhoneExists And Not blnFaxExists And small.IndexOf("on") = -1 Then
                        .Fax += 11
                    End If
                    blnPhoneExists = True
                End If

                If small.StartsWith("fax") OrElse small.StartsWith("telefax") OrElse small.StartsWith("faks") Then
                    .Fax += 10
                    blnFaxExists = True
                End If

                If small.StartsWith("mobil") OrElse small.StartsWith("handy") Then
                    .Mobile += 10
                    blnMobileExists = True
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle web and e-mail
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If small.IndexOf("www") >= 0 Then
                    .Website += 10
                    .EMail += 2
                    .Company += 1
                End If

                If small.IndexOf("@") >= 0 Then
                    .EMail += 10
                    .Company += 2
                End If

                ' A domain followed by a slash points to a web page. A row that merely ends in a
                ' domain could be either, so e-mail and website both get points.
                If small.IndexOf(".biz/") >= 0 _
                OrElse small.IndexOf(".com/") >= 0 _
                OrElse small.IndexOf(".org/") >= 0 _
                OrElse small.IndexOf(".net/") >= 0 _
                OrElse small.IndexOf(".de/") >= 0 _
                OrElse small.IndexOf(".at/") >= 0 _
                OrElse small.IndexOf(".ch/") >= 0 _
                Then
                    .Website += 10

                ElseIf small.EndsWith(".biz") _
                OrElse small.EndsWith(".com") _
                OrElse small.EndsWith(".org") _
                OrElse small.EndsWith(".net") _
                OrElse small.EndsWith(".de") _
                OrElse small.EndsWith(".at") _
                OrElse small.EndsWith(".ch") _
                Then
                    .EMail += 6
                    .Website += 7

                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'if more than 5 numbers use them as phone, fax or mobile
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                digit = Nums(curRow.Text)

                ' digit now holds the row's total digit count and is reused by the address test
                ' and the split guard below. Rows with more than five digits count as numbers to
                ' dial. Phone, fax and mobile each get +5 when no labelled row of that kind has
                ' been seen yet, otherwise +3. Then a rank bonus applies in order of such rows:
                ' the first gets Phone +2, the second Fax +2, the third Mobile +3 and any later
                ' one Phone +1. Example: a first unlabelled number ends with Phone 12, Fax 10 and
                ' Mobile 10.
                If digit > 5 Then
                    intPhoneMobileFax += 1

                    If blnPhoneExists Then
                        .Phone += 3
                    Else
                        .Phone += 5
                    End If

                    If blnFaxExists Then
                        .Fax += 3
                    Else
                        .Fax += 5
                    End If

                    If blnMobileExists Then
                        .Mobile += 3
                    Else
                        .Mobile += 5
                    End If

                    Select Case intPhoneMobileFax
                        Case 1
                            .Phone += 2
                        Case 2
                            .Fax += 2
                        Case 3
                            .Mobile += 3
                        Case Else
                            .Phone += 1
                    End Select

                    .Phone += 5
                    .Fax += 5
                    .Mobile += 5
                    .PostBox += 3
                End If

                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'handle address numbers
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If digit > 0 And digit < 6 Then
                    ' One to five digits look like a house number, postal code or postbox. With 2
                    ' digits the row gets Address +4, PostBox +3 and PostalCode +3; with 4 digits
                    ' it gets Address +3 and PostalCode +5.
                    If digit < 4 Then .Address += 1
                    .Address += 3

                    .PostBox += 3

                    If digit = 4 Then .PostalCode += 2
                    .PostalCode += 3
                    .Company += 2
                    .EMail += 1
                End If

            End With

            ' Asterisks are removed from e-mail and web rows. At this point orig is the text with
            ' its label already removed.
            If curRow.Rating.EMail >= 10 Or curRow.Rating.Website >= 10 Then
                curRow.Text = orig.Replace("*", "")
            End If


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'brake up strange zip-city combinations e.g. 4600Wels
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            blnPrevSplit = False
            ' Splits a postal code that is glued to a city. digit still holds the row's digit
            ' count, so rows with 7 or more digits, such as phone numbers, are left alone.
            ' Example: "4600Wels" has 4 digits; its first five characters hold only 4 digits but
            ' its first four hold 4. The row keeps "4600" with PostalCode +8, and a new row "Wels"
            ' with City 11 is appended. A bare "80331" gets PostalCode +8 and no split.
            If orig.Length > 3 AndAlso digit < 7 Then
                digit = 0
                If orig.Length > 4 AndAlso Nums(orig.Substring(0, 5)) = 5 Then
                    digit = 5
                ElseIf orig.Length > 3 AndAlso Nums(orig.Substring(0, 4)) = 4 Then
                    digit = 4
                End If

                If digit > 0 Then
                    curRow.Rating.PostalCode += 8
                    If orig.Length > digit Then
                        next_Row = New clsClipRow(orig.Substring(digit))
                        next_Row.Rating.City = 11
                        FoundClipRows.Add(next_Row)
                        curRow.Text = orig.Substring(0, digit)
                        blnPrevSplit = True
                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Breaks a Company/Name tie in each of the first two rows by looking at the other row.
    ''' Example: both rows tied, the first at 6/6 and the second at 7/7. The second does not lean to
    ''' company, so the first gets Company 7. The second then sees the first leaning to company and
    ''' gets Name 8. The first row is changed before the second is checked, which is what separates
    ''' the pair.
    ''' </summary>
    Public Shared Sub PreProcessing2()
        Dim row1 As clsClipRow
        Dim row2 As clsClipRow

        If FoundClipRows.Count > 1 Then
            row1 = FoundClipRows.Item(0)
            row2 = FoundClipRows.Item(1)

            If row1.Rating.Company = row1.Rating.Name Then
                If row2.Rating.Company > row2.Rating.Name Then
                    row1.Rating.Name += 1
                Else
                    row1.Rating.Company += 1
                End If
            End If

            If row2.Rating.Company = row2.Rating.Name Then
                If row1.Rating.Company > row1.Rating.Name Then
                    row2.Rating.Name += 1
                Else
                    row2.Rating.Company += 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Changes English or transliterated country names into their German form, then removes empty
    ''' rows. It also merges rows whose text is equal ignoring case, adding every rating into the
    ''' earlier row, so a repeated line ends up with a stronger vote in FindFields.
    ''' </summary>
    Public Shared Sub FilterEmptysAndEquals()
        Dim intChar As Integer
        Dim pos1 As clsClipRow
        Dim pos2 As clsClipRow
        Dim small As String
        Dim intPos1 As Integer
        Dim intPos2 As Integer
        Dim intCntUpper1 As Integer
        Dim intCntUpper2 As Integer
        Dim intCntLower2 As Integer


        For intPos1 = 0 To FoundClipRows.Count - 1
            pos1 = FoundClipRows.Item(intPos1)
            small = pos1.Text.Trim

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Demeiner in EN = US Definitionen auf D umwandeln
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If String.Compare(small, "Germany", True) = 0 Then
                ' Only whole-row matches count, ignoring case, and the row also gets Country +20.
                pos1.Text = "Deutschland"
                pos1.Rating.Country += 20
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Demeiner in EN = US Definitionen auf D umwandeln
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If String.Compare(small, "Austria", True) = 0 OrElse String.Compare(small, "Oesterreich", True) = 0 Then
                pos1.Text = "Österreich"
                pos1.Rating.Country += 20
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'Demeiner in EN = US Definitionen auf D umwandeln
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If String.Compare(small, "Swiss", True) = 0 OrElse String.Compare(small, "Switzerland", True) = 0 Then
                pos1.Text = "Schweiz"
                pos1.Rating.Country += 20
            End If
        Next

        intPos1 = 0
        ' A While loop that reads Count again each time, because rows are removed in place. After
        ' a removal the same index is looked at again.
        While intPos1 < FoundClipRows.Count
            pos1 = FoundClipRows.Item(intPos1)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'leerzeilen entfernen
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If pos1.Text.Length = 0 Then
                FoundClipRows.RemoveAt(intPos1)
            Else
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                'doppelte Zeilen erkennen
                ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                intPos2 = intPos1 + 1
                While intPos2 < FoundClipRows.Count
                    pos2 = FoundClipRows.Item(intPos2)
                    If String.Compare(pos1.Text, pos2.Text, True) = 0 Then
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'falls das erste wort kein grossbuchstabe ist... nimm das
                        'text vom nächsten nachrangigen
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        intCntUpper1 = 0
                        intCntUpper2 = 0
                        intCntLower2 = 0

                        ' The later text replaces the earlier one when it has more capitals and at
                        ' least one lower-case letter. Example: "berlin" is replaced by "Berlin"
                        ' but not by "BERLIN".
                        For intChar = 0 To pos1.Text.Length - 1
                            If Char.IsUpper(pos1.Text.Chars(intChar)) Then
                                intCntUpper1 += 1
                            End If

                            If Char.IsUpper(pos2.Text.Chars(intChar)) Then
                                intCntUpper2 += 1
                            End If

                            If Char.IsLower(pos2.Text.Chars(intChar)) Then
                                intCntLower2 += 1
                            End If
                        Next

                        If intCntUpper2 > intCntUpper1 And intCntLower2 > 0 Then
                            pos1.Text = pos2.Text
                        End If

                        ' Ratings are added rather than compared, so merged duplicates strengthen
                        ' whatever field both of them leaned towards.
                        pos1.Rating.Company += pos2.Rating.Company
                        pos1.Rating.Name += pos2.Rating.Name
                        pos1.Rating.Salutation += pos2.Rating.Salutation
                        pos1.Rating.Title += pos2.Rating.Title

                        pos1.Rating.LastName += pos2.Rating.LastName
                        pos1.Rating.FirstName += pos2.Rating.FirstName

                        pos1.Rating.PostBox += pos2.Rating.PostBox
                        pos1.Rating.Address += pos2.Rating.Address
                        pos1.Rating.PostalCode += pos2.Rating.PostalCode
                        pos1.Rating.City += pos2.Rating.City
                        pos1.Rating.Country += pos2.Rating.Country

                        pos1.Rating.Phone += pos2.Rating.Phone
                        pos1.Rating.Fax += pos2.Rating.Fax
                        pos1.Rating.Mobile += pos2.Rating.Mobile

                        pos1.Rating.EMail += pos2.Rating.EMail
                        pos1.Rating.Website += pos2.Rating.Website
                        pos1.Rating.Messenger += pos2.Rating.Messenger
                        pos1.Rating.State += pos2.Rating.State

                        FoundClipRows.RemoveAt(intPos2)
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        'kann nicht einfach abgebrochen werden, falls dreimal gleich
                        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    Else
                        intPos2 += 1
                    End If
                End While
                intPos1 += 1
            End If
        End While
    End Sub

    ''' <summary>
    ''' Gives each row the field with the highest rating, then treats rows by field. It numbers
    ''' address lines, replaces "germany", cleans phone, e-mail and web text, moves some phone rows
    ''' to Mobile and adds a default country.
    ''' </summary>
    Public Shared Sub FindFields()
        Dim intPos As Integer
        Dim intMax As Integer
        Dim strSmall As String
        Dim ClipRow As clsClipRow
        Dim blnNeedsDefaultCountry As Boolean = True
        Dim blnDetectedAddressFields() As Boolean = {False, False, False}
        Dim intPostalCodeNumbers As Integer

        For intPos = 0 To FoundClipRows.Count - 1
            ClipRow = FoundClipRows.Item(intPos)

            With ClipRow.Rating
                ' Company is the first candidate, and a later field must be strictly greater to
                ' win, so ties go to the field tested earlier in this order. A row whose best
                ' score is 0 gets the field "-" and is flagged for modification.
                intMax = .Company
                ClipRow.ActFieldName = AppStr.Act.Company

                If .Salutation > intMax Then
                    intMax = .Salutation
                    ClipRow.ActFieldName = AppStr.Act.Salutation
                End If

                If .Name > intMax Then
                    intMax = .Name
                    ClipRow.ActFieldName = AppStr.Act.Name
                End If

                ' Postbox rows get the address placeholder, so they take one of the three address
                ' slots below.
                If .PostBox > intMax Then
                    intMax = .PostBox
                    ClipRow.ActFieldName = AppStr.Act.Dummy.Address
                End If

                If .Address > intMax Then
                    intMax = .Address
                    ClipRow.ActFieldName = AppStr.Act.Dummy.Address
                End If

                If .PostalCode > intMax Then
                    intMax = .PostalCode
                    ClipRow.ActFieldName = AppStr.Act.PostalCode
                End If

                If .City > intMax Then
                    intMax = .City
                    ClipRow.ActFieldName = AppStr.Act.City
                End If

                If .Country > intMax Then
                    intMax = .Country
                    ClipRow.ActFieldName = AppStr.Act.Country
                End If

                If .Phone > intMax Then
                    intMax = .Phone
                    ClipRow.ActFieldName = AppStr.Act.Phone
                End If

                If .Fax > intMax Then
                    intMax = .Fax
                    ClipRow.ActFieldName = AppStr.Act.Fax
                End If

                If .Mobile > intMax Then
                    intMax = .Mobile
                    ClipRow.ActFieldName = AppStr.Act.Mobile
                End If

                If .EMail > intMax Then
                    intMax = .EMail
                    ClipRow.ActFieldName = AppStr.Act.EMail
                End If

                If .Website > intMax Then
                    intMax = .Website
                    ClipRow.ActFieldName = AppStr.Act.Website
                End If

                If .LastName > intMax Then
                    intMax = .LastName
                    ClipRow.ActFieldName = AppStr.Act.Dummy.LastName
                End If

                If .FirstName > intMax Then
                    intMax = .FirstName
                    ClipRow.ActFieldName = AppStr.Act.Dummy.FirstName
                End If

                If .Title > intMax Then
                    intMax = .Title
                    ClipRow.ActFieldName = AppStr.Act.Title
                End If

                If .Messenger > intMax Then
                    intMax = .Messenger
                    ClipRow.ActFieldName = AppStr.Act.Messenger
                End If

                If .State > intMax Then
                    intMax = .State
                    ClipRow.ActFieldName = AppStr.Act.State
                End If

                If intMax = 0 Then
                    ClipRow.ActFieldName = "-"
                    ClipRow.NeedsModification = True
                End If
            End With

            ' Address rows fill Address1, Address2 and Address3 in row order; a fourth address row
            ' keeps the placeholder field name.
            If String.Compare(ClipRow.ActFieldName, AppStr.Act.Dummy.Address) = 0 Then
                If blnDetectedAddressFields(0) Then
                    If blnDetectedAddressFields(1) Then
                        If Not blnDetectedAddressFields(2) Then
                            ClipRow.ActFieldName = AppStr.Act.Address3
                            blnDetectedAddressFields(2) = True
                        End If
                    Else
                        ClipRow.ActFieldName = AppStr.Act.Address2
                        blnDetectedAddressFields(1) = True
                    End If
                Else
                    ClipRow.ActFieldName = AppStr.Act.Address1
                    blnDetectedAddressFields(0) = True
                End If
            End If

            ' Only the digit count of the last postal-code row survives the loop, and it decides
            ' the default country below.
            If String.Compare(ClipRow.ActFieldName, AppStr.Act.PostalCode) = 0 Then
                intPostalCodeNumbers = Nums(ClipRow.Text)
            End If

            If String.Compare(ClipRow.ActFieldName, AppStr.Act.Country) = 0 Then
                blnNeedsDefaultCountry = False
                strSmall = ClipRow.Text.ToLower
                ' The search runs on a lower-case copy and the change on the original text, and
                ' only the first "germany" is replaced. A country row that is blank becomes
                ' Deutschland.
                intMax = strSmall.IndexOf("germany")

                If intMax >= 0 Then
                    If intMax = 0 And ClipRow.Text.Length = 7 Then
                        ClipRow.Text = "Deutschland"
                    Else
                        strSmall = ClipRow.Text.Remove(intMax, 7)
                        ClipRow.Text = strSmall.Insert(intMax, "Deutschland")
                    End If
                End If

                If ClipRow.Text.Trim = "" Then ClipRow.Text = "Deutschland"
            End If

            ' Every field name ending in _PHONE is cleaned by ConvertPhone before the prefix test
            ' below, so that test sees the cleaned text.
            If ClipRow.ActFieldName.EndsWith("_PHONE") Then
                ClipRow.Text = ConvertPhone(ClipRow.Text)
            End If

            ' A Phone row that starts with one of these prefixes is moved to Mobile.
            If String.Compare(ClipRow.ActFieldName, AppStr.Act.Phone) = 0 Then
                If ClipRow.Text.StartsWith("0160") _
                OrElse ClipRow.Text.StartsWith("0170") _
                OrElse ClipRow.Text.StartsWith("0171") _
                OrElse ClipRow.Text.StartsWith("0175") _
                OrElse ClipRow.Text.StartsWith("0162") _
                OrElse ClipRow.Text.StartsWith("0172") _
                OrElse ClipRow.Text.StartsWith("0173") _
                OrElse ClipRow.Text.StartsWith("0174") _
                OrElse ClipRow.Text.StartsWith("0177") _
                OrElse ClipRow.Text.StartsWith("0178") _
                OrElse ClipRow.Text.StartsWith("0179") _
                Then ClipRow.ActFieldName = AppStr.Act.Mobile

            End If

            If String.Compare(ClipRow.ActFieldName, AppStr.Act.EMail) = 0 Then
                ClipRow.Text = ConvertEmail(ClipRow.Text)
            End If

            If String.Compare(ClipRow.ActFieldName, AppStr.Act.Website) = 0 Then
                ClipRow.Text = ConvertWeb(ClipRow.Text)
            End If
        Next

        ' Adds a country only when no row became a country and the last postal code had 4 or 5
        ' digits. Example: "1010" adds StdCountry4Digits and "80331" adds StdCountry5Digits. The
        ' new row comes with its field name already set and Country 100.
        If blnNeedsDefaultCountry And intPostalCodeNumbers > 3 And intPostalCodeNumbers < 6 Then
            If intPostalCodeNumbers = 4 Then
                ClipRow = New clsClipRow(StdCountry4Digits)
            Else
                ClipRow = New clsClipRow(StdCountry5Digits)
            End If

            ClipRow.ActFieldName = AppStr.Act.Country
            ClipRow.Rating.Country = 100
            FoundClipRows.Add(ClipRow)
        End If
    End Sub

    ''' <summary>
    ''' Moves the rows collected from definitions to the end of FoundClipRows and marks them as
    ''' definitions. It then empties FoundDefRows, so a second call adds nothing.
    ''' </summary>
    Public Shared Sub AddFoundDefs()
        Dim intCurr As Integer
        Dim defrow As clsClipRow

        For intCurr = 0 To FoundDefRows.Count - 1
            defrow = FoundDefRows.Item(intCurr)
            defrow.IsDef = True
            FoundClipRows.Add(defrow)
        Next

        FoundDefRows.Clear()
    End Sub

    ''' <summary>
    ''' Runs once per configured yes/no field. A row that starts with the field's StartsWith text
    ''' and contains its ContainsValue, both ignoring case, gets the field "-". A new definition row
    ''' holding Ja or Yes, depending on the GUI language, is then appended for the field. A row that
    ''' matches several fields yields one new row per field.
    ''' </summary>
    Public Shared Sub SpecialProcessing(ByVal AM As ActManager)
        Dim fld As Field
        Dim intCurr As Integer
        Dim objClipRow As clsClipRow
        Dim objNew As clsClipRow

        For Each fld In AM.Config.YesNoFields
            With fld

                ' The end index is fixed for each field, so rows appended for this field are not
                ' tested again, while later fields do see them.
                For intCurr = 0 To FoundClipRows.Count - 1
                    objClipRow = FoundClipRows.Item(intCurr)

                    If objClipRow.Text.ToUpper.StartsWith(.StartsWith.ToUpper) And objClipRow.Text.ToUpper.IndexOf(.ContainsValue.ToUpper) > -1 Then
                        objClipRow.ActFieldName = "-"
                        objNew = New clsClipRow
                        objNew.ActFieldName = .ActField
                        objNew.NeedsModification = False
                        objNew.FieldAlreadyUsed = False
                        objNew.IsDef = True
                        objNew.Text = CStr(IIf(AM.GetGUILanguage = enumActVersion.German, "Ja", "Yes"))
                        FoundClipRows.Add(objNew)
                    End If
                Next
            End With
        Next

    End Sub

    ''' <summary>
    ''' Makes three passes over the classified rows. The first removes or flags repeated texts, the
    ''' second folds separate first- and last-name rows into the name, and the third flags every row
    ''' that repeats a field already used.
    ''' </summary>
    Public Shared Sub PostProcessing()
        Dim intCurr As Integer
        Dim strNewText As String
        Dim intFirstName As Integer
        Dim intLastName As Integer
        Dim intRow As Integer
        Dim pos1 As clsClipRow
        Dim pos2 As clsClipRow

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'duplette treffer säubern wenn mehr als eine gleiche werte
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        intCurr = 0
        While intCurr < FoundClipRows.Count
            pos1 = FoundClipRows.Item(intCurr)
            intCurr += 1
            ' Only the first later row with the same text is handled for each row. If it has the
            ' same field, the later row is dropped and its IsDef flag moves to the kept row. If
            ' its field differs, the later row is flagged for modification.
            intRow = FoundClipRows.IndexByText(pos1.Text, intCurr, True)
            If intRow > 0 Then
                pos2 = FoundClipRows.Item(intRow)

                If String.Compare(pos1.ActFieldName, pos2.ActFieldName) = 0 Then
                    pos1.IsDef = pos2.IsDef
                    FoundClipRows.RemoveAt(intRow)
                Else
                    pos2.NeedsModification = True
                End If
            End If
        End While

        ' Repeats until no first-name or last-name placeholder row is left. Each pass removes or
        ' renames at least one such row, so the loop ends.
        While True
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'errechne vorname und nachname nach erkennung in einem wort name
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            intFirstName = FoundClipRows.IndexByFieldname(AppStr.Act.Dummy.FirstName, 0)
            intLastName = FoundClipRows.IndexByFieldname(AppStr.Act.Dummy.LastName, 0)

            If intFirstName >= 0 Or intLastName >= 0 Then
                intCurr = 0
                While intCurr >= 0
                    ' Walks through every Name row; a negative index ends the walk and leads to
                    ' the fallback below.
                    intCurr = FoundClipRows.IndexByFieldname(AppStr.Act.Name, intCurr)

                    If intCurr >= 0 Then
                        pos2 = FoundClipRows.Item(intCurr)

                        If intFirstName >= 0 Then
                            pos1 = FoundClipRows.Item(intFirstName)
                            ' The first name is cut out of the Name row wherever it occurs
                            ' (case-sensitive) and put in front. Example: Name "B A" with a
                            ' first-name row "A" becomes "A B", and the first-name row is removed.
                            intRow = pos2.Text.IndexOf(pos1.Text)

                            If intRow >= 0 Then
                                strNewText = pos2.Text.Remove(intRow, pos1.Text.Length)
                                strNewText = pos1.Text & Space(1) & strNewText
                                strNewText = strNewText.Replace(Space(2), Space(1))
                                pos2.Text = strNewText.Trim
                                FoundClipRows.RemoveAt(intFirstName)
                                Exit While
                            End If
                        End If

                        If intLastName >= 0 Then
                            pos1 = FoundClipRows.Item(intLastName)
                            ' A last name is moved to the end of the Name row instead, and its own
                            ' row is removed.
                            intRow = pos2.Text.IndexOf(pos1.Text)

                            If intRow >= 0 Then
                                strNewText = pos2.Text.Remove(intRow, pos1.Text.Length)
                                strNewText = strNewText & Space(1) & pos1.Text
                                strNewText = strNewText.Replace(Space(2), Space(1))
                                pos2.Text = strNewText.Trim
                                FoundClipRows.RemoveAt(intLastName)
                                Exit While
                            End If
                        End If

                        intCurr += 1
                    End If
                End While

                ' No Name row contained the parts. A single part becomes the Name itself. With
                ' both parts, they are joined as first name then last name in whichever row comes
                ' first, and the other row is removed.
                If intCurr < 0 Then
                    If intFirstName < 0 Then
                        pos1 = FoundClipRows.Item(intLastName)
                        pos1.ActFieldName = AppStr.Act.Name

                    ElseIf intLastName < 0 Then
                        pos1 = FoundClipRows.Item(intFirstName)
                        pos1.ActFieldName = AppStr.Act.Name

                    Else
                        pos1 = FoundClipRows.Item(intFirstName)
                        pos2 = FoundClipRows.Item(intLastName)
                        strNewText = pos1.Text & Space(1) & pos2.Text

                        If intFirstName < intLastName Then
                            pos1.ActFieldName = AppStr.Act.Name
                            pos1.Text = strNewText
                            FoundClipRows.RemoveAt(intLastName)
                        Else
                            pos2.ActFieldName = AppStr.Act.Name
                            pos2.Text = strNewText
                            FoundClipRows.RemoveAt(intFirstName)
                        End If

                    End If
                End If

            Else
                Exit While
            End If

        End While

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'doppelte treffer löschen und flag setzen
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        intCurr = 0
        ' Chained search: each row flags only the next row with the same field, but that row then
        ' flags the next in turn. In the end every row of a field except the first is marked
        ' FieldAlreadyUsed.
        While intCurr < FoundClipRows.Count
            pos1 = FoundClipRows.Item(intCurr)
            intCurr += 1
            intRow = FoundClipRows.IndexByFieldname(pos1.ActFieldName, intCurr)
            If intRow > 0 Then FoundClipRows.Item(intRow).FieldAlreadyUsed = True
        End While
    End Sub

#End Region

    ''' <summary>
    ''' Counts every character that Char.IsDigit accepts, wherever it stands; "12a-3" gives 3.
    ''' </summary>
    Public Shared Function Nums(ByVal str As String) As Integer
        Dim intCurr As Integer
        Dim intCount As Integer

        For intCurr = 0 To str.Length - 1
            If Char.IsDigit(str.Chars(intCurr)) Then intCount += 1
        Next

        Return intCount
    End Function

    ''' <summary>
    ''' Keeps only digits and the characters ()/-+[] and then removes every "+49". If nothing is
    ''' left, the input comes back unchanged. Example: "Tel: +49 (0)89 / 123-45" becomes
    ''' "+49(0)89/123-45" and then "(0)89/123-45".
    ''' </summary>
    Public Shared Function ConvertPhone(ByVal strNr As String) As String
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'if only zur Kontrolle (def-dateien)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Dim intCurr As Integer
        Dim strAllowedInPhone As String = "0123456789()/-+[]"
        Dim strTmp As String = ""

        For intCurr = 0 To strNr.Length - 1
            If strAllowedInPhone.IndexOf(strNr.Chars(intCurr)) >= 0 Then
                strTmp &= strNr.Chars(intCurr)
            End If
        Next

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'country will be converted
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        strTmp = strTmp.Replace("+49", "")

        If strTmp.Length = 0 Then
            strTmp = strNr
        End If

        Return strTmp
    End Function

    ''' <summary>
    ''' Cuts out the mailbox around the first @. The end is the first delimiter character at or
    ''' after the @, and the start is the character after the last delimiter before it, so a label,
    ''' quotes or angle brackets around it fall away. Text without @ is returned as it is, and so is
    ''' the input when an exception occurs.
    ''' </summary>
    Public Shared Function ConvertEmail(ByVal strEmail As String) As String
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim strAllowedDelimiter() As Char = {" "c, ":"c, "/"c, """"c, "<"c, ">"c, "("c, ")"c, "["c, "]"c}

        Try
            intStart = strEmail.ToLower.IndexOf("@"c)

            If intStart = -1 Then
                Return strEmail
            End If

            intEnd = strEmail.Length

            If intStart >= 0 Then
                intEnd = strEmail.IndexOfAny(strAllowedDelimiter, intStart)
            End If

            If intStart > 0 Then
                ' LastIndexOfAny searches backwards from the @ over the whole prefix. With no
                ' delimiter it returns -1, so the start becomes 0. An @ at index 0 skips this step
                ' and keeps the start at 0.
                intStart = strEmail.LastIndexOfAny(strAllowedDelimiter, intStart, intStart + 1) + 1
            End If

            If intEnd < 0 Then intEnd = strEmail.Length

            Return strEmail.Substring(intStart, intEnd - intStart)
        Catch e As Exception

        End Try

        Return strEmail
    End Function

    Public Shared Function ConvertWeb(ByVal strWeb As String) As String
        Dim intStart As Integer
        Dim intEnd As Integer
        Dim intCurr As Integer
        Dim strHttp As String = "http://"
        Dim strAllowedInWeb As String = "./?=&-_^!%$"
        Dim strTemp As String

        Try
            strTemp = strWeb.ToLower
            ' If both schemes occur, https wins. The scheme is searched in the lower-case copy
            ' while the result is cut from the original, and the scheme put in front is always the
            ' lower-case literal.
            If strTemp.IndexOf("https://") >= 0 Then strHttp = "https://"
            intStart = strTemp.IndexOf(strHttp)
            If intStart < 0 Then
                intStart = strTemp.IndexOf("."c, 1)
                If intStart < 0 Then Return strWeb
                intEnd = intStart + 1

                For intCurr = intStart - 1 To 0 Step -1
                    If Not Char.IsLetterOrDigit(strTemp.Chars(intCurr)) Then
                        Exit For
                    Else
                        intStart = intCurr
                    End If
                Next
            Else
                intStart += strHttp.Length
                intEnd = intStart
            End If

            For intCurr = intEnd To strTemp.Length - 1
                If Not Char.IsLetterOrDigit(strTemp.Chars(intCurr)) AndAlso strAllowedInWeb.IndexOf(strTemp.Chars(intCurr)) < 0 Then
                    Exit For
                Else
                    intEnd = intCurr + 1
                End If
            Next

            If (intEnd - intStart) > 6 Then
                Return strHttp & strWeb.Substring(intStart, intEnd - intStart)
            Else
                Return strWeb
            End If
        Catch e As Exception

        End Try

        Return strWeb
    End Function

    ''' <summary>
    ''' Reads settings from the top-level Config element and ignores unknown elements. Returns False
    ''' on any load or parse error, but settings already read before the error stay in effect. A
    ''' boolean counts as True only when its text equals "True", ignoring case.
    ''' </summary>
    Public Shared Function LoadConfig(ByVal strFileName As String) As Boolean
        Dim blnCorrect As Boolean = True
        Dim xConfig As New XmlDocument
        Dim xNode1 As XmlNode
        Dim xNode2 As XmlNode

        Try
            ' With no resolver, external DTDs and entities are not fetched while the file loads.
            xConfig.XmlResolver = Nothing
            xConfig.Load(strFileName)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
            'process nodes: first looking for node: <Config>
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
            For Each xNode1 In xConfig.ChildNodes
                ' Element names are compared case-sensitively, so only an element named exactly
                ' Config is read.
                If xNode1.NodeType = XmlNodeType.Element AndAlso xNode1.Name.Equals("Config") Then

                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    'process node: <Config> inside processing all nodes
                    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    For Each xNode2 In xNode1.ChildNodes
                        If xNode2.NodeType = XmlNodeType.Element Then

                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''
                            'looking for the known values
                            ''''''''''''''''''''''''''''''''''''''''''''''''''''''

                            If xNode2.Name.Equals("Delimiter") Then
                                strUserDelimiter = xNode2.InnerText

                            ElseIf xNode2.Name.Equals("UseDelimiter") Then
                                UseUserDelimiter = (String.Compare(xNode2.InnerText, Boolean.TrueString, True) = 0)

                            ElseIf xNode2.Name.Equals("UseDefinitions") Then
                                UseDefinitions = (String.Compare(xNode2.InnerText, Boolean.TrueString, True) = 0)

                            ElseIf xNode2.Name.Equals("StdCountry4Digits") Then
                                StdCountry4Digits = xNode2.InnerText

                            ElseIf xNode2.Name.Equals("StdCountry5Digits") Then
                                StdCountry5Digits = xNode2.InnerText

                            ElseIf xNode2.Name.Equals("AlternateCompanyFields") Then
                                CompleteAlternateCompanyFields = xNode2.InnerText
                                ' Text without ';' gives a one-element array, and empty text gives
                                ' a single empty element.
                                AlternateCompanyFields = Split(CompleteAlternateCompanyFields, ";")

                            ElseIf xNode2.Name.Equals("Language") Then
                                Language = Trim(xNode2.InnerText.ToUpper)

                                ' Only "E" switches the language; any other value, including "D",
                                ' leaves the current GUI language as it is.
                                If Language = "E" Then
                                    Definitions.AM.GUILanguage = enumActVersion.US
                                End If
                            End If
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            blnCorrect = False
        End Try

        Return blnCorrect
    End Function

    ''' <summary>
    ''' Writes the settings in the layout that LoadConfig reads, so saving and then loading restores
    ''' them; booleans are written as True or False. Returns False if the file cannot be opened,
    ''' written or closed.
    ''' </summary>
    Public Shared Function SaveConfig(ByVal strFileName As String) As Boolean
        Dim blnCorrect As Boolean = True
        Dim xOut As XmlTextWriter

        Try
            ' An encoding created this way writes no byte order mark.
            xOut = New XmlTextWriter(strFileName, New System.Text.UTF8Encoding)
        Catch ex As Exception
            xOut = Nothing
            blnCorrect = False
        End Try

        If blnCorrect Then
            Try
                xOut.Formatting = Xml.Formatting.Indented
                xOut.Indentation = 4
                xOut.WriteStartDocument()

                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                xOut.WriteStartElement("Config")
                xOut.WriteElementString("Delimiter", strUserDelimiter)
                xOut.WriteElementString("UseDelimiter", UseUserDelimiter.ToString)
                xOut.WriteElementString("UseDefinitions", UseDefinitions.ToString)

                xOut.WriteElementString("StdCountry4Digits", StdCountry4Digits)
                xOut.WriteElementString("StdCountry5Digits", StdCountry5Digits)
                xOut.WriteElementString("AlternateCompanyFields", CompleteAlternateCompanyFields)
                ' Any language other than German is saved as "E".
                If Definitions.AM.GetGUILanguage = enumActVersion.German Then
                    xOut.WriteElementString("Language", "D")
                Else
                    xOut.WriteElementString("Language", "E")
                End If
                xOut.WriteEndElement()
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

                xOut.WriteEndDocument()
                xOut.Flush()
            Catch ex As Exception
                blnCorrect = False
            End Try
        End If

        ' Close is tried even after a write error so the file is released, and a failing Close
        ' also makes the result False.
        If Not xOut Is Nothing Then
            Try
                xOut.Close()
            Catch ex As Exception
                blnCorrect = False
            End Try
        End If

        Return blnCorrect
    End Function

    ''' <summary>
    ''' Looks for rows of the form "City, ST number" for the listed US state codes. Such a row
    ''' becomes a city row with City 15, plus a state-code row with State 15 and a postal-code row
    ''' with PostalCode 15. A USA row with Country 11 is appended when at least one split happened
    ''' and no row already names the US.
    ''' </summary>
    Public Shared Sub USPreProcess()
        Dim state As New Dictionary(Of String, String)

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'States (de)abbreviations with New York City and District of Columbia
        'Puerto Rica is populized as multiple forms a well e.g Pto Rico etc
        'The alias must be defined programmically
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        state.Add("AL", "Alabama")
        state.Add("KY", "Kentucky")
        state.Add("OH", "Ohio")
        state.Add("AK", "Alaska")
        state.Add("LA", "Louisiana")
        state.Add("OK", "Oklahoma")
        state.Add("AZ", "Arizona")
        state.Add("ME", "Maine")
        state.Add("OR", "Oregon")
        state.Add("AR", "Arkansas")
        state.Add("MD", "Maryland")
        state.Add("PA", "Pennsylvania")
        state.Add("AS", "American Samoa")
        state.Add("MA", "Massachusetts")
        state.Add("PR", "Puerto Rico")
        state.Add("CA", "California")
        state.Add("MI", "Michigan")
        state.Add("RI", "Rhode Island")
        state.Add("CO", "Colorado")
        state.Add("MN", "Minnesota")
        state.Add("SC", "South Carolina")
        state.Add("CT", "Connecticut")
        state.Add("MS", "Mississippi")
        state.Add("SD", "South Dakota")
        state.Add("DE", "Delaware")
        state.Add("MO", "Missouri")
        state.Add("TN", "Tennessee")
        state.Add("DC", "District of Columbia")
        state.Add("MT", "Montana")
        state.Add("TX", "Texas")
        state.Add("FL", "Florida")
        state.Add("NE", "Nebraska")
        state.Add("TT", "Trust Territories")
        state.Add("GA", "Georgia")
        state.Add("NV", "Nevada")
        state.Add("UT", "Utah")
        state.Add("GU", "Guam")
        state.Add("NH", "New Hampshire")
        state.Add("VT", "Vermont")
        state.Add("HI", "Hawaii")
        state.Add("NJ", "New Jersey")
        state.Add("VA", "Virginia")
        state.Add("ID", "Idaho")
        state.Add("NM", "New Mexico")
        state.Add("VI", "Virgin Islands")
        state.Add("IL", "Illinois")
        state.Add("NY", "New York")
        state.Add("WA", "Washington")
        state.Add("IN", "Indiana")
        state.Add("NC", "North Carolina")
        state.Add("WV", "West Virginia")
        state.Add("IA", "Iowa")
        state.Add("ND", "North Dakota")
        state.Add("WI", "Wisconsin")
        state.Add("KS", "Kansas")
        state.Add("MP", "Northern Mariana Islands")
        state.Add("WY", "Wyoming")

        Dim intCnt As Integer
        Dim objRow As clsClipRow
        Dim strOrg As String
        Dim isUS As Boolean = False
        Dim hasZIP As Boolean = False
        Dim maxIdx As Integer
        Dim tempTxt As String

        maxIdx = FoundClipRows.Count - 1
        ' The end index is fixed, so the rows appended below are not scanned.
        For intCnt = 0 To maxIdx
            objRow = FoundClipRows.Item(intCnt)
            strOrg = objRow.Text
            ' Commas become spaces so " ST " can be matched with a space on each side. Example:
            ' "Springfield, IL 12345" becomes "Springfield  IL 12345". " IL " is found at position
            ' 12, and the text from position 16 begins with 12345. The row becomes "Springfield",
            ' and rows "IL" and "12345" are appended.
            tempTxt = strOrg.Replace(",", " ")

            For Each state_short As String In state.Keys
                If tempTxt.Contains(" " & state_short & " ") Then
                    Dim pos As Integer = tempTxt.IndexOf(" " & state_short & " ")
                    ' Val reads the leading number of the rest, so the split happens only when a
                    ' positive number follows the state code. Adding 4 skips the space, the
                    ' two-letter code and the space after it.
                    If Val(tempTxt.Substring(pos + 4)) > 0 Then
                        Dim CityName As String = tempTxt.Substring(0, pos).Trim
                        Dim state_long As String = state(state_short)
                        Dim Number As String = tempTxt.Substring(pos + 4).Trim

                        objRow.Text = CityName
                        objRow.Rating.City = 15

                        objRow = New clsClipRow(state_short)
                        objRow.Rating.State = 15
                        FoundClipRows.Add(objRow)
                        objRow = New clsClipRow(Number)
                        objRow.Rating.PostalCode = 15
                        FoundClipRows.Add(objRow)
                        hasZIP = True
                    End If
                End If
            Next

            ' A whole row "usa" or "us", or one starting with "united states", ignoring case,
            ' counts as an existing country row.
            If strOrg.ToLower = "usa" OrElse strOrg.ToLower = "us" OrElse strOrg.ToLower.StartsWith("united states") Then isUS = True
        Next

        If hasZIP And Not isUS Then
            objRow = New clsClipRow("USA")
            objRow.Rating.Country = 11
            FoundClipRows.Add(objRow)
        End If
    End Sub

End Class
