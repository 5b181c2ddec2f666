' Reads program settings from an INI file through the kernel32 profile-string functions. The
' constructor stores the file name. ReadConfig then walks numbered sections and collects each one
' as a Field in YesNoFields. The Ini* helpers read and write any file directly.
Option Strict On
Option Explicit On 

Imports System



Public Class Config

#Region "Declarations"
    Private AM As ActManager
    Private INIFile As String
    Public YesNoFields As New ArrayList
#End Region

#Region "public constructor"

    Public Sub New(ByVal ActManager As ActManager, ByVal IniFileName As String)
        AM = ActManager
        INIFile = IniFileName
    End Sub


#End Region


#Region "public functions"
    ''' <summary>
    ''' Reads sections YesNo1, YesNo2, ... in order and stops at the first one whose ActField key is
    ''' missing or empty, so a gap ends the list: with YesNo1 and YesNo3 present, only YesNo1 is
    ''' loaded. YesNoFields is not cleared first, so a second call appends the same entries again.
    ''' </summary>
    Public Sub ReadConfig()
        Dim i As Integer = 1
        Do While INIRead("YesNo" & i, "ActField", "") <> ""
            Dim oField As New Field
            oField.ActField = INIRead("YesNo" & i, "ActField", "")
            oField.StartsWith = INIRead("YesNo" & i, "StartsWith", "")
            oField.ContainsValue = INIRead("YesNo" & i, "ContainsValue", "")
            YesNoFields.Add(oField)
            i = i + 1
        Loop
    End Sub
    Public Sub WriteConfig()

    End Sub
#End Region

#Region "private functions"

    ''' <summary>
    ''' The API copies at most 1023 characters plus a terminator into the 1024-character buffer and
    ''' returns the count copied. Longer values come back truncated, and a missing key yields
    ''' Standard.
    ''' </summary>
    Private Function INIRead(ByVal Section As String, ByVal Title As String, ByVal Standard As String) As String
        Dim Length As Integer
        Dim Buffer As String

        Buffer = Microsoft.VisualBasic.Space(1024)
        Length = GetPrivateProfileString(Section, Title, Standard, Buffer, 1024, INIFile)
        INIRead = Buffer.Substring(0, Length)
    End Function

    Private Sub INIWrite(ByVal Section As String, ByVal Title As String, ByVal Value As String)
        Dim iniRec As Integer

        iniRec = WritePrivateProfileString(Section, Title, Value, INIFile)
    End Sub


#End Region

#Region "WinApi"
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Public Function IniReadString(ByVal Sektion As String, ByVal Titel As String, ByVal Vorgabe As String, ByVal Laenge As Short, ByVal Datei As String) As String
        Dim Buffer As String
        Dim Length As Integer
        ' The buffer is one character longer than the size passed to the API, so Laenge is the
        ' most the API may write, terminator included.
        Buffer = Microsoft.VisualBasic.Space(Laenge + 1)
        Length = GetPrivateProfileString(Sektion, Titel, Vorgabe, Buffer, Laenge, Datei)
        IniReadString = Buffer.Substring(0, Length)
    End Function

    Public Function IniWriteString(ByVal Sektion As String, ByVal Titel As String, ByVal Inhalt As String, ByVal Datei As String) As Integer
        IniWriteString = WritePrivateProfileString(Sektion, Titel, Inhalt, Datei)
    End Function
#End Region
End Class

''' <summary>
''' Holds one YesNo section. StartsWith and ContainsValue are empty when their key is absent.
''' </summary>
Public Class Field
    Public StartsWith As String
    Public ContainsValue As String
    Public ActField As String
End Class
