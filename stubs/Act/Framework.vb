' Stand-in for the contact-manager host's data API (Act.Framework): a fixed list of contact fields
' and contacts kept in memory. A duplicate of a contact is another saved contact with the same full
' name, compared without regard to case.
Imports Act.Framework.Contacts
Imports Act.Framework.Database
Imports Act.Framework.Phones

Namespace Act.Framework

    Public Class ActFramework
        Public ReadOnly Property Contacts As New ContactManager
        Public ReadOnly Property PhoneManager As New PhoneManager(Contacts)
    End Class

End Namespace

Namespace Act.Framework.Database

    Public Enum FieldDataType
        ShortString
        LongString
        VeryLongString
        UppercaseString
        PhoneString
        EMaillString
        UrlString
        AnnualDate
        [Boolean]
        Currency
    End Enum

End Namespace

Namespace Act.Framework.Contacts

    Public Class ContactFieldDescriptor
        Public ReadOnly DisplayName As String
        Public ReadOnly TableName As String
        Public ReadOnly ColumnName As String
        Public ReadOnly ACTFieldType As FieldDataType
        Public ReadOnly IsReadOnly As Boolean

        Friend Sub New(ByVal displayName As String, ByVal columnName As String, ByVal type As FieldDataType, Optional ByVal isReadOnly As Boolean = False)
            Me.DisplayName = displayName
            TableName = "TBL_CONTACT"
            Me.ColumnName = columnName
            ACTFieldType = type
            Me.IsReadOnly = isReadOnly
        End Sub

        Friend ReadOnly Property RealName As String
            Get
                Return TableName & "." & ColumnName
            End Get
        End Property

        Public Function GetValue(ByVal contact As Contact) As Object
            Return contact.Fields.Item(RealName, True)
        End Function
    End Class

    Public Class ContactList
        Inherits List(Of Contact)
    End Class

    Public Class ContactManager
        Private ReadOnly Saved As New List(Of Contact)

        Friend ReadOnly Descriptors As ContactFieldDescriptor() = {
            New ContactFieldDescriptor("Company", "COMPANYNAME", FieldDataType.ShortString),
            New ContactFieldDescriptor("Contact", "FULLNAME", FieldDataType.ShortString),
            New ContactFieldDescriptor("First Name", "FIRSTNAME", FieldDataType.ShortString, True),
            New ContactFieldDescriptor("Last Name", "LASTNAME", FieldDataType.ShortString, True),
            New ContactFieldDescriptor("Salutation", "SALUTATION", FieldDataType.ShortString),
            New ContactFieldDescriptor("Title", "JOBTITLE", FieldDataType.ShortString),
            New ContactFieldDescriptor("Address 1", "BUSINESS_LINE1", FieldDataType.LongString),
            New ContactFieldDescriptor("Address 2", "BUSINESS_LINE2", FieldDataType.LongString),
            New ContactFieldDescriptor("Address 3", "BUSINESS_LINE3", FieldDataType.LongString),
            New ContactFieldDescriptor("ZIP Code", "BUSINESS_POSTALCODE", FieldDataType.ShortString),
            New ContactFieldDescriptor("City", "BUSINESS_CITY", FieldDataType.ShortString),
            New ContactFieldDescriptor("State", "BUSINESS_STATE", FieldDataType.UppercaseString),
            New ContactFieldDescriptor("Country", "BUSINESS_COUNTRYNAME", FieldDataType.ShortString),
            New ContactFieldDescriptor("Phone", "BUSINESS_PHONE", FieldDataType.PhoneString),
            New ContactFieldDescriptor("Fax", "FAX_PHONE", FieldDataType.PhoneString),
            New ContactFieldDescriptor("Mobile Phone", "MOBILE_PHONE", FieldDataType.PhoneString),
            New ContactFieldDescriptor("E-mail", "BUSINESS_EMAIL", FieldDataType.EMaillString),
            New ContactFieldDescriptor("Web Site", "CONTACTWEBADDRESS", FieldDataType.UrlString),
            New ContactFieldDescriptor("Messenger ID", "INSTANTMSGID", FieldDataType.ShortString),
            New ContactFieldDescriptor("Birth Date", "BIRTH_DATE", FieldDataType.AnnualDate),
            New ContactFieldDescriptor("Notes", "NOTES", FieldDataType.VeryLongString),
            New ContactFieldDescriptor("Newsletter", "NEWSLETTER", FieldDataType.Boolean),
            New ContactFieldDescriptor("Revenue", "REVENUE", FieldDataType.Currency)}

        Public Function GetContactFieldDescriptors() As ContactFieldDescriptor()
            Return Descriptors
        End Function

        Public Function GetContactFieldDescriptor(ByVal name As String, ByVal useRealName As Boolean) As ContactFieldDescriptor
            For Each d As ContactFieldDescriptor In Descriptors
                If If(useRealName, d.RealName, d.DisplayName) = name Then Return d
            Next
            Throw New ArgumentException("Unknown contact field: " & name)
        End Function

        Friend Function CreateContact() As Contact
            Return New Contact(Me)
        End Function

        ''' <summary>
        ''' Raised when a contact is saved; the host window shows the current contact again.
        ''' </summary>
        Public Event ContactSaved As EventHandler

        Friend Sub Save(ByVal contact As Contact)
            If Not Saved.Contains(contact) Then Saved.Add(contact)
            RaiseEvent ContactSaved(contact, EventArgs.Empty)
        End Sub

        Public Function GetDuplicateContacts(ByVal contact As Contact, ByVal checkSaved As Boolean) As ContactList
            Dim list As New ContactList
            For Each other As Contact In Saved
                If other IsNot contact AndAlso contact.FullName <> "" AndAlso String.Compare(other.FullName, contact.FullName, True) = 0 Then list.Add(other)
            Next
            Return list
        End Function

        Public Function HasDuplicates(ByVal contact As Contact, ByVal checkSaved As Boolean) As Boolean
            Return GetDuplicateContacts(contact, checkSaved).Count > 0
        End Function

        Public Sub DeleteContact(ByVal contact As Contact)
            Saved.Remove(contact)
        End Sub
    End Class

    Public Class ContactFields
        Private ReadOnly Manager As ContactManager
        Friend Values As New Dictionary(Of String, Object)

        Friend Sub New(ByVal manager As ContactManager)
            Me.Manager = manager
        End Sub

        ''' <summary>
        ''' A field by its TABLE.COLUMN name (useRealName True) or its display name; an unknown field
        ''' throws.
        ''' </summary>
        Default Public Property Item(ByVal name As String, ByVal useRealName As Boolean) As Object
            Get
                Dim value As Object = Nothing
                Values.TryGetValue(Manager.GetContactFieldDescriptor(name, useRealName).RealName, value)
                Return value
            End Get
            Set(ByVal value As Object)
                Values(Manager.GetContactFieldDescriptor(name, useRealName).RealName) = value
            End Set
        End Property
    End Class

    Public Class Contact
        Private ReadOnly Manager As ContactManager
        Private SavedValues As New Dictionary(Of String, Object)

        Public ReadOnly Property ID As Guid = Guid.NewGuid()
        Public ReadOnly Property IsNew As Boolean = True
        Public ReadOnly Property Fields As ContactFields

        Friend Sub New(ByVal manager As ContactManager)
            Me.Manager = manager
            Fields = New ContactFields(manager)
        End Sub

        ''' <summary>
        ''' Setting it also fills FIRSTNAME (all but the last word) and LASTNAME (the last word).
        ''' </summary>
        Public Property FullName As String
            Get
                Return CStr(Fields.Item("TBL_CONTACT.FULLNAME", True))
            End Get
            Set(ByVal value As String)
                Fields.Item("TBL_CONTACT.FULLNAME", True) = value
                Dim name As String = value.Trim
                Dim last As Integer = name.LastIndexOf(" "c)
                Fields.Item("TBL_CONTACT.FIRSTNAME", True) = If(last < 0, "", name.Substring(0, last))
                Fields.Item("TBL_CONTACT.LASTNAME", True) = name.Substring(last + 1)
            End Set
        End Property

        ''' <summary>
        ''' Saves the contact's fields.
        ''' </summary>
        Public Sub Update()
            SavedValues = New Dictionary(Of String, Object)(Fields.Values)
            _IsNew = False
            Manager.Save(Me)
        End Sub

        ''' <summary>
        ''' Drops what was changed since the last Update.
        ''' </summary>
        Public Sub Cancel()
            Fields.Values = New Dictionary(Of String, Object)(SavedValues)
        End Sub
    End Class

End Namespace

Namespace Act.Framework.Phones

    Public Class PhoneNumber
        Public ReadOnly Number As String
        Public ReadOnly CountryCode As Integer

        Public Sub New(ByVal number As String, ByVal rawNumber As String, ByVal format As Object, ByVal countryCode As Integer)
            Me.Number = number
            Me.CountryCode = countryCode
        End Sub

        ''' <summary>
        ''' The number with its country code, e.g. "+41 44 123".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return "+" & CountryCode & " " & Number.Trim
        End Function
    End Class

    Public Class PhoneNumberFieldDescriptor
        Private ReadOnly RealName As String

        Friend Sub New(ByVal realName As String)
            Me.RealName = realName
        End Sub

        Public Sub SetValue(ByVal contact As Contact, ByVal number As PhoneNumber)
            contact.Fields.Item(RealName, True) = number.ToString()
        End Sub
    End Class

    Public Class PhoneManager
        Private ReadOnly Contacts As ContactManager

        Friend Sub New(ByVal contacts As ContactManager)
            Me.Contacts = contacts
        End Sub

        Public Function GetPhoneNumberFieldDescriptor(ByVal name As String) As PhoneNumberFieldDescriptor
            Dim d As ContactFieldDescriptor = Contacts.GetContactFieldDescriptor(name, True)
            If d.ACTFieldType <> FieldDataType.PhoneString Then Throw New ArgumentException("Not a phone field: " & name)
            Return New PhoneNumberFieldDescriptor(name)
        End Function
    End Class

End Namespace
