' Keeps the list of matching definitions, each made of a search text, a case flag and a target
' field name. The list is stored both as an XML file and in a DataSet table that the user edits.
' LoadFromFile and SaveToFile read and write the same Definitions/Definition layout.
' LoadFromDataSet and SaveToDataSet translate the flag and field into language-dependent labels
' chosen through AM.GetGUILanguage, so AM must be assigned before either runs on any rows. Option
' Strict is off here, which lets the Object results of IIf be compared with strings.
Option Explicit On 

Imports System
Imports System.Collections
Imports System.Data
Imports System.Xml
Imports System.Text

Public Class clsDefinitions

#Region "Declarations"

    Public AM As ActManager
    Public col As ArrayList = New ArrayList
    ''' <summary>
    ''' The indexer returns this definition for out-of-range indexes. It is a single shared
    ''' instance.
    ''' </summary>
    Public EmptyDef As clsDefinition = New clsDefinition(String.Empty, False, String.Empty)

#End Region

#Region "Properties"

    Default Public ReadOnly Property Item(ByVal i As Integer) As clsDefinition
        Get
            If i < 0 Or col.Count <= i Then
                Return EmptyDef
            Else
                Return CType(col(i), clsDefinition)
            End If
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return col.Count
        End Get
    End Property

#End Region

#Region "public functions"
    Public Function Add(ByVal objDefinition As clsDefinition) As Integer
        Return col.Add(objDefinition)
    End Function
    Public Sub Clear()
        col.Clear()
    End Sub
    Public Function IndexOf(ByVal objDefinition As clsDefinition) As Integer
        Return col.IndexOf(objDefinition)
    End Function
    Public Function IndexOf(ByVal objDefinition As clsDefinition, ByVal startIndex As Integer) As Integer
        Return col.IndexOf(objDefinition, startIndex)
    End Function
    Public Sub Insert(ByVal index As Integer, ByVal objDefinition As clsDefinition)
        col.Insert(index, objDefinition)
    End Sub
    Public Sub RemoveAt(ByVal index As Integer)
        col.RemoveAt(index)
    End Sub
    Public Function LoadFromFile(ByVal strFileName As String) As Boolean
        Dim XMLDoc As New XmlDocument
        Dim ParentNode As XmlNode
        Dim ChildNode As XmlNode
        Dim GrandChildNode As XmlNode
        Dim bOK As Boolean = True

        Try
            ' With no resolver, external resources such as a DTD are not fetched during Load.
            XMLDoc.XmlResolver = Nothing
            XMLDoc.Load(strFileName)
            ' Only a root element named Definitions is read, and element names match
            ' case-sensitively. Definitions are appended without clearing the list. If parsing
            ' fails partway, those already added remain and the method returns False.
            For Each ParentNode In XMLDoc.ChildNodes
                If ParentNode.NodeType = XmlNodeType.Element AndAlso ParentNode.Name.Equals("Definitions") Then
                    For Each ChildNode In ParentNode.ChildNodes
                        If ChildNode.NodeType = XmlNodeType.Element AndAlso ChildNode.Name.Equals("Definition") Then
                            ' Child elements missing from a Definition leave these defaults. For
                            ' example, <Definition><Text>Tel</Text></Definition> loads as Text
                            ' "Tel", IgnoreCase False and an empty field name.
                            Dim objDefinition As New clsDefinition(String.Empty, False, String.Empty)
                            For Each GrandChildNode In ChildNode.ChildNodes
                                If GrandChildNode.NodeType = XmlNodeType.Element Then
                                    If GrandChildNode.Name.Equals("Text") Then
                                        objDefinition.Text = GrandChildNode.InnerText
                                    ElseIf GrandChildNode.Name.Equals("IgnoreCase") Then
                                        ' Only the text "True", in any casing, sets the flag,
                                        ' which matches what SaveToFile writes through
                                        ' Boolean.ToString.
                                        objDefinition.IgnoreCase = (String.Compare(GrandChildNode.InnerText, Boolean.TrueString, True) = 0)
                                    ElseIf GrandChildNode.Name.Equals("ActFieldName") Then
                                        objDefinition.ActFieldName = GrandChildNode.InnerText
                                    End If
                                End If
                            Next
                            Add(objDefinition)
                        End If
                    Next
                End If
            Next
        Catch Err As Exception
            bOK = False
        End Try
        Return bOK
    End Function
    Public Function SaveToFile(ByVal strFileName As String) As Boolean
        Dim XMLDef As XmlTextWriter
        Dim ui As Integer
        Dim bOK As Boolean = True

        Try
            ' The default UTF8Encoding writes no byte order mark.
            XMLDef = New XmlTextWriter(strFileName, New UTF8Encoding)
        Catch Err As Exception
            XMLDef = Nothing
            bOK = False
        End Try

        If bOK Then
            Try
                XMLDef.Formatting = Formatting.Indented
                XMLDef.Indentation = 4
                XMLDef.WriteStartDocument()
                XMLDef.WriteStartElement("Definitions")
                For ui = 0 To col.Count - 1
                    Dim objDefinition As clsDefinition = CType(col(ui), clsDefinition)
                    XMLDef.WriteStartElement("Definition")
                    XMLDef.WriteElementString("Text", objDefinition.Text)
                    XMLDef.WriteElementString("IgnoreCase", objDefinition.IgnoreCase.ToString)
                    XMLDef.WriteElementString("ActFieldName", objDefinition.ActFieldName)
                    XMLDef.WriteEndElement()
                Next
                XMLDef.WriteEndElement()
                XMLDef.WriteEndDocument()
                XMLDef.Flush()
            Catch Err As Exception
                bOK = False
            End Try
        End If

        ' Close runs even after a failed write so that the file is released. A failure here also
        ' makes the result False.
        If Not XMLDef Is Nothing Then
            Try
                XMLDef.Close()
            Catch Err As Exception
                bOK = False
            End Try
        End If
        Return bOK
    End Function
    Public Function LoadFromDataSet(ByVal DS As DataSet, ByVal ActFields As clsActFields) As Boolean
        Dim ui As Integer
        Dim strText As String
        Dim strFieldName As String
        Dim DR As DataRow
        Dim bIgnoreCase As Boolean

        Dim bOK As Boolean = True

        Try
            ' Rows are appended without clearing the list, and rows with empty text are skipped.
            For ui = 0 To DS.Tables(0).Rows.Count - 1
                DR = DS.Tables(0).Rows(ui)
                strText = String.Empty
                If DR.Item(0) IsNot Nothing Then strText = CType(DR.Item(0), String)
                strFieldName = String.Empty
                If DR.Item(1) IsNot Nothing Then strFieldName = CType(DR.Item(1), String)
                ' The case flag is set by the localized ignore label, "ja", "yes" or "True", each
                ' compared ignoring case. Anything else, including the case-sensitive label that
                ' SaveToDataSet writes, gives False. For example, the row ("Fax:", "yes", "{delete
                ' only matchcode}") becomes Definition("Fax:", True, "..").
                bIgnoreCase = (String.Compare(strFieldName, IIf(AM.GetGUILanguage = enumActVersion.German, "{ignorieren}", "{ignore}"), True) = 0) OrElse _
                            (String.Compare(strFieldName, "ja", True) = 0) OrElse _
                            (String.Compare(strFieldName, "yes", True) = 0) OrElse _
                            (String.Compare(strFieldName, Boolean.TrueString, True) = 0)
                strFieldName = String.Empty
                If DR.Item(2) IsNot Nothing Then strFieldName = CType(DR.Item(2), String)
                ' The "delete only matchcode" label, or the ".." that its list item stores, is read
                ' as "..". Display names with no matching field are stored as ".", which
                ' SaveToDataSet shows as the delete label.
                If strFieldName = IIf(AM.GetGUILanguage = enumActVersion.German, "{nur Suchzeichen löschen}", "{delete only matchcode}") OrElse strFieldName = ".." Then
                    strFieldName = ".."
                Else
                    strFieldName = ActFields.FieldFromDisplayName(strFieldName)
                    If strFieldName.Length = 0 Then strFieldName = "."
                End If

                If strText.Length > 0 Then Add(New clsDefinition(strText, bIgnoreCase, strFieldName))
            Next
        Catch Err As Exception
            bOK = False
        End Try
        Return bOK
    End Function
    Public Function SaveToDataSet(ByVal DS As DataSet, ByVal ActFields As clsActFields) As Boolean
        Dim ui As Integer
        Dim strFieldName As String
        Dim objDefinition As clsDefinition
        Dim DR As DataRow

        Dim bOK As Boolean = True

        Try
            For ui = 0 To col.Count - 1
                objDefinition = CType(col.Item(ui), clsDefinition)
                DR = DS.Tables(0).NewRow
                DR.Item(0) = objDefinition.Text
                ' LoadFromDataSet reads the two labels written here back as True and False.
                If objDefinition.IgnoreCase Then
                    DR.Item(1) = IIf(AM.GetGUILanguage = enumActVersion.German, "{ignorieren}", "{ignore}")
                Else
                    DR.Item(1) = IIf(AM.GetGUILanguage = enumActVersion.German, "{unterscheiden}", "{case sensitive}")
                End If
                strFieldName = ActFields.DisplayFromFieldName(objDefinition.ActFieldName)
                ' ".." takes precedence over the lookup result. Any other field name that
                ' ActFields cannot resolve shows the delete label, the same as ".".
                If objDefinition.ActFieldName = ".." Then
                    DR.Item(2) = IIf(AM.GetGUILanguage = enumActVersion.German, "{nur Suchzeichen löschen}", "{delete only matchcode}")
                ElseIf strFieldName.Length = 0 Or objDefinition.ActFieldName = "." Then
                    DR.Item(2) = IIf(AM.GetGUILanguage = enumActVersion.German, "{löschen}", "{delete}")
                Else
                    DR.Item(2) = strFieldName
                End If
                DS.Tables(0).Rows.Add(DR)
            Next
        Catch Err As Exception
            bOK = False
        End Try
        Return bOK
    End Function
#End Region

End Class
