Namespace hit.CRM

''' <summary>
''' A contact and its company: the sold-to, ship-to and bill-to addresses of a document, a
''' line's vendor, and the customer or vendor read from Sage MAS. Address4 is the city and
''' Address5 the state.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class Contact

    ''' <summary>
    ''' ContactID starts at -1 and only the long constructor sets it, so a contact built from a data
    ''' row or with no arguments keeps -1.
    ''' </summary>
    Public Property ContactID As Integer = -1
    ''' <summary>
    ''' Every string property starts as an empty string, not Nothing, so callers can concatenate or
    ''' compare them without null checks unless they later assign Nothing themselves.
    ''' </summary>
    Public Property FullName As String = ""
    Public Property Salutation As String = ""
    Public Property FirstName As String = ""
    Public Property LastName As String = ""
    Public Property Position As String = ""
    Public Property Department As String = ""
    Public Property CompanyID As String = ""
    Public Property CompanyCode As String = ""
    Public Property CompanyAccount As String = ""
    Public Property CompanyDivision As String = ""
    Public Property CompanyName As String = ""
    Public Property AddressFromSage As Boolean
    Public Property Address1 As String = ""
    Public Property Address2 As String = ""
    Public Property Address3 As String = ""
    Public Property Address4 As String = ""
    Public Property Address5 As String = ""
    Public Property Postcode As String = ""
    Public Property Country As String = ""
    Public Property CountryCode As String = ""
    Public Property Email As String = ""
    Public Property Email2 As String = ""
    Public Property Phone As String = ""
    Public Property PhoneExt As String = ""
    Public Property Phone2 As String = ""
    Public Property Phone2Ext As String = ""
    Public Property Mobile As String = ""
    Public Property Fax As String = ""
    Public Property FaxExt As String = ""
    ''' <summary>
    ''' Neither constructor that takes arguments sets TaxCode or the four credit fields below it, so
    ''' these stay an empty string, False or zero until they are assigned.
    ''' </summary>
    Public Property TaxCode As String = ""
    Public Property CreditHold As Boolean
    Public Property CreditLimit As Decimal
    Public Property CurrentBalance As Decimal
    Public Property OpenOrderAmount As Decimal

    ''' <summary>
    ''' Leaves every property at its declared default, so a caller can fill in only the fields it
    ''' has.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' All arguments are positional and nearly all are strings, so swapping two neighbours still
    ''' compiles and silently fills the wrong field; the parameter named title fills Salutation, and
    ''' contactID comes last.
    ''' </summary>
    Public Sub New(ByVal fullName As String, ByVal title As String, ByVal firstName As String, ByVal lastName As String, _
                   ByVal companyID As String, ByVal companyCode As String, ByVal companyAccount As String, ByVal companyDivision As String, ByVal companyName As String, _
                   ByVal position As String, ByVal department As String, ByVal addressFromSage As Boolean, _
                   ByVal address1 As String, ByVal address2 As String, ByVal address3 As String, ByVal address4 As String, ByVal address5 As String, _
                   ByVal postcode As String, ByVal country As String, ByVal countryCode As String, ByVal email As String, ByVal email2 As String, _
                   ByVal phone As String, ByVal phoneExt As String, ByVal phone2 As String, ByVal phone2Ext As String, _
                   ByVal mobile As String, ByVal fax As String, ByVal faxExt As String, ByVal contactID As Integer)
        Me.FullName = fullName : Me.Salutation = title : Me.FirstName = firstName : Me.LastName = lastName
        Me.CompanyID = companyID : Me.CompanyCode = companyCode : Me.CompanyAccount = companyAccount
        Me.CompanyDivision = companyDivision : Me.CompanyName = companyName
        Me.Position = position : Me.Department = department : Me.AddressFromSage = addressFromSage
        Me.Address1 = address1 : Me.Address2 = address2 : Me.Address3 = address3 : Me.Address4 = address4 : Me.Address5 = address5
        Me.Postcode = postcode : Me.Country = country : Me.CountryCode = countryCode : Me.Email = email : Me.Email2 = email2
        Me.Phone = phone : Me.PhoneExt = phoneExt : Me.Phone2 = phone2 : Me.Phone2Ext = phone2Ext
        Me.Mobile = mobile : Me.Fax = fax : Me.FaxExt = faxExt : Me.ContactID = contactID
    End Sub

    ''' <summary>
    ''' Reads the current row of a vendor query (the columns of QuoteWerks.Database.GetSupplierInfo).
    ''' </summary>
    Public Sub New(ByVal dr As IDataRecord)
        ' The reader must already be positioned on a row, since this constructor never advances
        ' it. AccountRef maps to CompanyID, Name to CompanyName, City to Address4, State to
        ' Address5 and PostalCode to Postcode. CompanyAccount, CompanyDivision, CountryCode and
        ' AddressFromSage are not read and keep their defaults.
        FullName = Field(dr, "FullName") : Salutation = Field(dr, "Salutation")
        FirstName = Field(dr, "FirstName") : LastName = Field(dr, "LastName")
        CompanyCode = Field(dr, "CompanyCode") : CompanyID = Field(dr, "AccountRef") : CompanyName = Field(dr, "Name")
        Position = Field(dr, "Position") : Department = Field(dr, "Department")
        Address1 = Field(dr, "Address1") : Address2 = Field(dr, "Address2") : Address3 = Field(dr, "Address3")
        Address4 = Field(dr, "City") : Address5 = Field(dr, "State") : Postcode = Field(dr, "PostalCode") : Country = Field(dr, "Country")
        Email = Field(dr, "Email") : Email2 = Field(dr, "Email2")
        Phone = Field(dr, "Phone") : PhoneExt = Field(dr, "PhoneExt") : Phone2 = Field(dr, "Phone2") : Phone2Ext = Field(dr, "Phone2Ext")
        Mobile = Field(dr, "Mobile") : Fax = Field(dr, "Fax") : FaxExt = Field(dr, "FaxExt")
    End Sub

    ''' <summary>
    ''' Turns one column into text, mapping Nothing and DBNull to an empty string so that the
    ''' properties never hold Nothing. Other values go through ToString, so a numeric column becomes
    ''' its default string form. If the column name is absent from the record, this method does not
    ''' catch whatever the reader raises.
    ''' </summary>
    Private Shared Function Field(ByVal dr As IDataRecord, ByVal name As String) As String
        Dim o As Object = dr(name)
        Return If(o Is Nothing OrElse IsDBNull(o), "", o.ToString())
    End Function

End Class

End Namespace
