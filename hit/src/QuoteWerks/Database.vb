Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Data.OleDb
Imports hit.CRM
Namespace QuoteWerks
<System.Runtime.InteropServices.ComVisible(False)>
Public Class Database
    ''' <summary>
    ''' Also the starting value of m_dbTimeout. The constructor keeps it whenever it is given a
    ''' negative timeout, including its own default of -1.
    ''' </summary>
    Const c_dbDefaultTimeout = 30       'SQL connection timeout after 30 seconds

    'DOCUMENT TABLE FIELDS
    Public ReadOnly Property DataSourceField_ID() As String
        Get
            Return My.Settings.QWDSField_ID
        End Get
    End Property
    Public ReadOnly Property DataSourceField_Alias() As String
        Get
            Return My.Settings.QWDSField_Alias
        End Get
    End Property
    Public ReadOnly Property DataSourceField_TableName() As String
        Get
            Return My.Settings.QWDSField_TableName
        End Get
    End Property

    'PRODUCT TABLE FIELDS
    Public ReadOnly Property ProductField_ID() As String
        Get
            Return My.Settings.QWProdField_ID
        End Get
    End Property
    Public ReadOnly Property ProductField_ProductID() As String
        Get
            Return My.Settings.QWProdField_ProductID
        End Get
    End Property
    ''' <summary>
    ''' Reads the same setting as ProductField_ManufacturerPartNumber, so both always resolve to one
    ''' column name. GetProductDetail likewise matches its strCode argument against the manufacturer
    ''' part number column.
    ''' </summary>
    Public ReadOnly Property ProductField_ProductCode() As String
        Get
            Return My.Settings.QWProdField_ManufacturerPartNumber
        End Get
    End Property
    Public ReadOnly Property ProductField_ManufacturerPartNumber() As String
        Get
            Return My.Settings.QWProdField_ManufacturerPartNumber
        End Get
    End Property
    Public ReadOnly Property ProductField_VendorPartNumber() As String
        Get
            Return My.Settings.QWProdField_VendorPartNumber
        End Get
    End Property
    Public ReadOnly Property ProductField_InternalPartNumber() As String
        Get
            Return My.Settings.QWProdField_InternalPartNumber
        End Get
    End Property
    Public ReadOnly Property ProductField_Description() As String
        Get
            Return My.Settings.QWProdField_Description
        End Get
    End Property
    Public ReadOnly Property ProductField_Notes() As String
        Get
            Return My.Settings.QWProdField_Notes
        End Get
    End Property
    Public ReadOnly Property ProductField_ItemType() As String
        Get
            Return My.Settings.QWProdField_ItemType
        End Get
    End Property
    Public ReadOnly Property ProductField_Manufacturer() As String
        Get
            Return My.Settings.QWProdField_Manufacturer
        End Get
    End Property
    Public ReadOnly Property ProductField_Vendor() As String
        Get
            Return My.Settings.QWProdField_Vendor
        End Get
    End Property
    Public ReadOnly Property ProductField_Category() As String
        Get
            Return My.Settings.QWProdField_Category
        End Get
    End Property
    Public ReadOnly Property ProductField_AlternateCurrency() As String
        Get
            Return My.Settings.QWProdField_AlternateCurrency
        End Get
    End Property
    ''' <summary>
    ''' The setting holds a character code, and Chr turns it into a one-character separator.
    ''' SetProduct places this first separator between the currency code and the rate when it builds
    ''' the alternate-currency text.
    ''' </summary>
    Public ReadOnly Property ProductField_AlternateCurrencySep1() As String
        Get
            Return Chr(My.Settings.QWProdField_AlternateCurrencySep1)
        End Get
    End Property
    ''' <summary>
    ''' SetProduct puts this second separator in place of the decimal point in the rate text.
    ''' </summary>
    Public ReadOnly Property ProductField_AlternateCurrencySep2() As String
        Get
            Return Chr(My.Settings.QWProdField_AlternateCurrencySep2)
        End Get
    End Property
    ''' <summary>
    ''' SetProduct places this third separator between the rate and the yyyy-MM-dd date.
    ''' </summary>
    Public ReadOnly Property ProductField_AlternateCurrencySep3() As String
        Get
            Return Chr(My.Settings.QWProdField_AlternateCurrencySep3)
        End Get
    End Property
    Public ReadOnly Property ProductField_AlternateCost() As String
        Get
            Return My.Settings.QWProdField_AlternateCost
        End Get
    End Property
    Public ReadOnly Property ProductField_AlternatePrice() As String
        Get
            Return My.Settings.QWProdField_AlternatePrice
        End Get
    End Property
    Public ReadOnly Property ProductField_AlternateList() As String
        Get
            Return My.Settings.QWProdField_AlternateList
        End Get
    End Property
    Public ReadOnly Property ProductField_Cost() As String
        Get
            Return My.Settings.QWProdField_UnitCost
        End Get
    End Property
    Public ReadOnly Property ProductField_Price() As String
        Get
            Return My.Settings.QWProdField_UnitPrice
        End Get
    End Property
    Public ReadOnly Property ProductField_PriceModifier() As String
        Get
            Return My.Settings.QWProdField_PriceModifier
        End Get
    End Property
    Public ReadOnly Property ProductField_List() As String
        Get
            Return My.Settings.QWProdField_UnitList
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomNumber01() As String
        Get
            Return My.Settings.QWProdField_CustomNumber01
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomNumber02() As String
        Get
            Return My.Settings.QWProdField_CustomNumber02
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomNumber03() As String
        Get
            Return My.Settings.QWProdField_CustomNumber03
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomNumber04() As String
        Get
            Return My.Settings.QWProdField_CustomNumber04
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomNumber05() As String
        Get
            Return My.Settings.QWProdField_CustomNumber05
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText01() As String
        Get
            Return My.Settings.QWProdField_CustomText01
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText02() As String
        Get
            Return My.Settings.QWProdField_CustomText02
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText03() As String
        Get
            Return My.Settings.QWProdField_CustomText03
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText04() As String
        Get
            Return My.Settings.QWProdField_CustomText04
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText05() As String
        Get
            Return My.Settings.QWProdField_CustomText05
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText06() As String
        Get
            Return My.Settings.QWProdField_CustomText06
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText07() As String
        Get
            Return My.Settings.QWProdField_CustomText07
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText08() As String
        Get
            Return My.Settings.QWProdField_CustomText08
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText09() As String
        Get
            Return My.Settings.QWProdField_CustomText09
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomText10() As String
        Get
            Return My.Settings.QWProdField_CustomText10
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomDate01() As String
        Get
            Return My.Settings.QWProdField_CustomDate01
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomDate02() As String
        Get
            Return My.Settings.QWProdField_CustomDate02
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomMemo01() As String
        Get
            Return My.Settings.QWProdField_CustomMemo01
        End Get
    End Property
    Public ReadOnly Property ProductField_CustomMemo02() As String
        Get
            Return My.Settings.QWProdField_CustomMemo02
        End Get
    End Property

    'DOCUMENT ITEM FIELDS
    Public ReadOnly Property DocumentItemsField_ID() As String
        Get
            ' Document item columns follow the same pattern as the product columns: each logical
            ' item field maps to its configured column name.
            Return My.Settings.QWDIField_ID
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_Code() As String
        Get
            Return My.Settings.QWDIField_ProductCode
        End Get
    End Property
    ''' <summary>
    ''' Returns the product-code setting, so for document items Code and ManufacturerPartNumber name
    ''' the same column.
    ''' </summary>
    Public ReadOnly Property DocumentItemsField_ManufacturerPartNumber() As String
        Get
            Return My.Settings.QWDIField_ProductCode
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_VendorPartNumber() As String
        Get
            Return My.Settings.QWDIField_VendorPartNumber
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_InternalPartNumber() As String
        Get
            Return My.Settings.QWDIField_InternalPartNumber
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_Quantity() As String
        Get
            Return My.Settings.QWDIField_Quantity
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_Cost() As String
        Get
            Return My.Settings.QWDIField_UnitCost
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_Price() As String
        Get
            Return My.Settings.QWDIField_UnitPrice
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_PriceModifier() As String
        Get
            Return My.Settings.QWDIField_PriceModifier
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_List() As String
        Get
            Return My.Settings.QWDIField_UnitList
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_AlternateCost() As String
        Get
            Return My.Settings.QWDIField_AlternateUnitCost
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_AlternatePrice() As String
        Get
            Return My.Settings.QWDIField_AlternateUnitPrice
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_AlternateList() As String
        Get
            Return My.Settings.QWDIField_AlternateUnitList
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_ExtendedCost() As String
        Get
            Return My.Settings.QWDIField_ExtendedCost
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_ExtendedPrice() As String
        Get
            Return My.Settings.QWDIField_ExtendedPrice
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_ExtendedList() As String
        Get
            Return My.Settings.QWDIField_ExtendedList
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_AlternateExtendedCost() As String
        Get
            Return My.Settings.QWDIField_AlternateExtendedCost
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_AlternateExtendedPrice() As String
        Get
            Return My.Settings.QWDIField_AlternateExtendedPrice
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_AlternateExtendedList() As String
        Get
            Return My.Settings.QWDIField_AlternateExtendedList
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_ItemType() As String
        Get
            Return My.Settings.QWDIField_ItemType
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_Manufacturer() As String
        Get
            Return My.Settings.QWDIField_Manufacturer
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_Vendor() As String
        Get
            Return My.Settings.QWDIField_Vendor
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_Category() As String
        Get
            Return My.Settings.QWDIField_Category
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomNumber01() As String
        Get
            Return My.Settings.QWDIField_CustomNumber01
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomNumber02() As String
        Get
            Return My.Settings.QWDIField_CustomNumber02
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomNumber03() As String
        Get
            Return My.Settings.QWDIField_CustomNumber03
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomNumber04() As String
        Get
            Return My.Settings.QWDIField_CustomNumber04
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomNumber05() As String
        Get
            Return My.Settings.QWDIField_CustomNumber05
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText01() As String
        Get
            Return My.Settings.QWDIField_CustomText01
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText02() As String
        Get
            Return My.Settings.QWDIField_CustomText02
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText03() As String
        Get
            Return My.Settings.QWDIField_CustomText03
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText04() As String
        Get
            Return My.Settings.QWDIField_CustomText04
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText05() As String
        Get
            Return My.Settings.QWDIField_CustomText05
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText06() As String
        Get
            Return My.Settings.QWDIField_CustomText06
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText07() As String
        Get
            Return My.Settings.QWDIField_CustomText07
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText08() As String
        Get
            Return My.Settings.QWDIField_CustomText08
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText09() As String
        Get
            Return My.Settings.QWDIField_CustomText09
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText10() As String
        Get
            Return My.Settings.QWDIField_CustomText10
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText11() As String
        Get
            Return My.Settings.QWDIField_CustomText11
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText12() As String
        Get
            Return My.Settings.QWDIField_CustomText12
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText13() As String
        Get
            Return My.Settings.QWDIField_CustomText13
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText14() As String
        Get
            Return My.Settings.QWDIField_CustomText14
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText15() As String
        Get
            Return My.Settings.QWDIField_CustomText15
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText16() As String
        Get
            Return My.Settings.QWDIField_CustomText16
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText17() As String
        Get
            Return My.Settings.QWDIField_CustomText17
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText18() As String
        Get
            Return My.Settings.QWDIField_CustomText18
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText19() As String
        Get
            Return My.Settings.QWDIField_CustomText19
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomText20() As String
        Get
            Return My.Settings.QWDIField_CustomText20
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomDate01() As String
        Get
            Return My.Settings.QWDIField_CustomDate01
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomDate02() As String
        Get
            Return My.Settings.QWDIField_CustomDate02
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomMemo01() As String
        Get
            Return My.Settings.QWDIField_CustomMemo01
        End Get
    End Property
    Public ReadOnly Property DocumentItemsField_CustomMemo02() As String
        Get
            Return My.Settings.QWDIField_CustomMemo02
        End Get
    End Property

    'EXCHANGE RATES FIELDS
    Public ReadOnly Property ExchangeRatesField_CurrencyCode() As String
        Get
            ' SetExchangeRate reads these exchange-rate settings directly rather than through
            ' these properties. Each Len setting serves there as the maximum length passed to Left
            ' for an inserted value.
            Return My.Settings.QWXRField_CurrencyCode
        End Get
    End Property
    Public ReadOnly Property ExchangeRatesField_CurrencyCodeLen() As String
        Get
            Return My.Settings.QWXRField_CurrencyCodeLen
        End Get
    End Property
    Public ReadOnly Property ExchangeRatesField_ConvertFromRate() As String
        Get
            Return My.Settings.QWXRField_ConvertFromRate
        End Get
    End Property
    Public ReadOnly Property ExchangeRatesField_ConvertToRate() As String
        Get
            Return My.Settings.QWXRField_ConvertToRate
        End Get
    End Property
    Public ReadOnly Property ExchangeRatesField_CurrencySymbol() As String
        Get
            Return My.Settings.QWXRField_CurrencySymbol
        End Get
    End Property
    Public ReadOnly Property ExchangeRatesField_CurrencySymbolLen() As String
        Get
            Return My.Settings.QWXRField_CurrencySymbolLen
        End Get
    End Property
    Public ReadOnly Property ExchangeRatesField_Description() As String
        Get
            Return My.Settings.QWXRField_Description
        End Get
    End Property
    Public ReadOnly Property ExchangeRatesField_DescriptionLen() As String
        Get
            Return My.Settings.QWXRField_DescriptionLen
        End Get
    End Property
    Public ReadOnly Property ExchangeRatesField_LastUpdated() As String
        Get
            Return My.Settings.QWXRField_LastUpdated
        End Get
    End Property

    'BUNDLE HEADER FIELDS
    Public ReadOnly Property BundleHeadersField_ID() As String
        Get
            ' Bundle header column names. GetBundleHeaderDetail uses the ID setting to select a
            ' header row.
            Return My.Settings.QWBHField_ID
        End Get
    End Property
    Public ReadOnly Property BundleHeadersField_Code() As String
        Get
            Return My.Settings.QWBHField_Code
        End Get
    End Property
    Public ReadOnly Property BundleHeadersField_Notes() As String
        Get
            Return My.Settings.QWBHField_Notes
        End Get
    End Property
    Public ReadOnly Property BundleHeadersField_Description() As String
        Get
            Return My.Settings.QWBHField_Description
        End Get
    End Property

    'Instantiate general global class...
    Private pobjGeneral As New hit.Shared.General.Functions

#Region "Startup Code"
    ''' <summary>
    ''' Only stores connection settings; no connection is opened until Connect runs. Server, login,
    ''' password, database name and owner matter only when bIsOnSQL is True. The ByRef parameters
    ''' are only read here, so the caller's variables are left unchanged.
    ''' </summary>
    Public Sub New(ByRef sEdition As String,
                    Optional ByVal bIsOnSQL As Boolean = False,
                    Optional ByRef sServer As String = "",
                    Optional ByRef sLogin As String = "",
                    Optional ByRef sPassword As String = "",
                    Optional ByRef sDBName As String = "",
                    Optional ByRef sDBOwner As String = "",
                    Optional ByRef iDBTimeout As Integer = -1)
        m_edition = sEdition
        m_isOnSQL = bIsOnSQL
        m_server = sServer
        m_login = sLogin
        m_password = sPassword
        m_dbName = sDBName
        m_dbOwner = sDBOwner
        ' Zero passes this test and goes into the connection string as given, so only negative
        ' values keep the 30-second default.
        If iDBTimeout >= 0 Then
            m_dbTimeout = iDBTimeout
        End If
    End Sub
#End Region

#Region "Connection Code"
    Private m_version As Integer = 4                '- version of QuoteWerks this database is for
    Private m_build As Integer = 15                 '- release of QuoteWerks this database is for
    Private m_edition As String                     '- Express, Single User or Multi-user edition of QuoteWerks
    Protected m_isOnSQL As Boolean                  '- Is this database on SQL server (otherwise use Access)
    Private m_server As String                      '- if on SQL server, what is the server name
    Private m_login As String                       '- if on SQL server, what is the login name (not needed if integrated)
    Private m_password As String                    '- if on SQL server, what is the password (not needed if integrated)
    Private m_dbName As String                      '- if on SQL server, what is the database name to connect to
    ''' <summary>
    ''' Queries prefix table names with this owner and a dot only when m_isOnSQL is True, so dbo
    ''' gives dbo.TableName. Queries against a Jet file use bare table names.
    ''' </summary>
    Protected m_dbOwner As String                   '- if on SQL server, what is the owner of the QuoteWerks tables [dbo]
    Private m_dbTimeout As Integer = c_dbDefaultTimeout     '- if on SQL server, what is the connection timeout on the connection
    ''' <summary>
    ''' Connect replaces this and Disconnect disposes it. GetDataset and SetProduct use it without
    ''' opening it themselves.
    ''' </summary>
    Protected m_con As OleDbConnection              '- connection to use
    Private m_conString As String = ""              '- connection string
    ''' <summary>
    ''' Lets Connect tear down an earlier connection first, and lets Disconnect do nothing when no
    ''' connection was opened.
    ''' </summary>
    Private m_connected As Boolean = False          '- are we connected

    ''' <summary>
    ''' Opens a new connection for one unit of work. It closes any current connection, rebuilds the
    ''' connection string from the stored settings and opens the new connection. It returns True
    ''' whenever it returns at all, because a failed Open raises an exception instead of yielding
    ''' False. The If Connect checks in the other methods therefore only ever see True. sDatabase is
    ''' a file name used only by the Jet branch.
    ''' </summary>
    Public Function Connect(Optional ByRef sDatabase As String = "") As Boolean
        Dim bol As Boolean = False

        ' Keeps at most one open connection per instance. Every lookup method calls Connect, so
        ' without this step the previous connection would stay open after m_con is replaced.
        If m_connected Then
            Disconnect()
        End If

        ' On SQL Server the database comes from m_dbName and the sDatabase file name is ignored.
        ' Every lookup therefore lands in the same database, whatever file name it passes.
        If m_isOnSQL Then
            m_conString = "Provider=SQLOLEDB;" &
            "Server=" & m_server & "; " &
            "Database=" & m_dbName & "; " &
            "uid=" & m_login & "; " &
            "pwd=" & m_password & "; " &
            "Connect Timeout=" & m_dbTimeout.ToString
        Else
            ' Outside SQL Server the database is a file inside the installation folder recorded in
            ' the current user's registry. The third argument supplies an empty string when the
            ' value is missing under an existing key.
            Dim sPath As String = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\QuoteWerks\Version 4", "LastInstallationPath", "")
            ' Makes sure the folder ends in a backslash before the file name is appended. For
            ' example, C:\Data and X.mdb give the Data Source C:\Data\X.mdb.
            If Right(sPath, 1) <> "\" Then
                sPath &= "\"
            End If
            ' The full path is wrapped in single quotes, so a folder containing spaces or
            ' semicolons stays a single Data Source value.
            m_conString = "Provider=Microsoft.Jet.OLEDB.4.0;" &
            "Data Source='" & sPath & sDatabase & "';" &
            "User ID=;" &
            "Persist Security Info=True"
        End If
        m_con = New System.Data.OleDb.OleDbConnection(m_conString)
        ' If Open throws, m_connected stays False and m_con holds the connection that never
        ' opened.
        m_con.Open()
        m_connected = True
        bol = True
        Connect = bol
    End Function

    ''' <summary>
    ''' Closes and disposes the connection and clears the string only after a successful Connect;
    ''' otherwise it does nothing. It returns True in both cases, so its result carries no
    ''' information.
    ''' </summary>
    Public Function Disconnect() As Boolean
        Dim bol As Boolean = False
        If m_connected Then
            m_con.Close()
            m_con.Dispose()
            m_conString = ""
            m_connected = False
        End If
        bol = True
        Return bol
    End Function

    ''' <summary>
    ''' Checks that the vendor database opens and contains the configured vendor table, then
    ''' disconnects. COUNT(*) yields exactly one row even for an empty table, so HasRows is True
    ''' whenever the query runs. In practice the result is True, or an exception when the open or
    ''' the table lookup fails.
    ''' </summary>
    Public Function TestConnection() As Boolean
        Dim bol As Boolean = False
        Dim sDBName As String = My.Settings.QWVEDatabase_Name
        If Connect(sDBName) Then
            'look for table that is standard to all QuoteWerks installations
            Dim strSQL As String

            If m_isOnSQL Then
                strSQL = "SELECT COUNT(*) FROM " & m_dbOwner & "." & My.Settings.QWVETable_Name
            Else
                strSQL = "SELECT COUNT(*) FROM " & My.Settings.QWVETable_Name
            End If

            Dim cmd As New OleDbCommand(strSQL, m_con)
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                bol = True
            End If
            ' Closing through the command's connection also ends the open reader. Disconnect then
            ' disposes m_con and resets the state, and closing an OleDbConnection that is already
            ' closed has no effect.
            cmd.Connection.Close()
            Disconnect()
        End If
        Return bol
    End Function

#End Region

#Region "Vendor Table Functions"
    ''' <summary>
    ''' Returns one column of the vendor row whose Name equals sName exactly, or an empty string
    ''' when no row matches. sField goes into the SELECT text as given, so it can be a column name
    ''' or an expression; only the name is passed as a parameter. When several vendors share the
    ''' name, the first row the reader returns is used.
    ''' </summary>
    Public Function GetSupplierDetail(ByRef sName As String, ByRef sField As String) As String
        Dim str As String = ""
        Dim sDBName As String = My.Settings.QWVEDatabase_Name
        If Connect(sDBName) Then
            Dim strSQL As String = "SELECT " & sField &
                " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString &
                My.Settings.QWVETable_Name &
                " WHERE [Name] = ?"
            Dim cmd As New OleDbCommand(strSQL, m_con)
            ' OLE DB binds parameters by position to the ? marker, so the @name label is only
            ' descriptive. A Nothing name is sent as an empty string.
            cmd.Parameters.AddWithValue("@name", If(sName, ""))
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' The first column goes straight into a String, so a numeric column such as the
                ' vendor ID comes back as its text. ParseMacroStringSupplier relies on this when
                ' it tests the ID with IsNumeric.
                str = dr.GetValue(0)
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        Return str
    End Function

    ''' <summary>
    ''' Prefix version: matches vendors whose Name starts with the first iChars characters of sName.
    ''' For example, sName Alpha Tools with iChars 3 gives the pattern Alp%, which also matches
    ''' Alpine. There is no ORDER BY, so whichever matching row the database returns first supplies
    ''' the value.
    ''' </summary>
    Public Function GetSupplierDetail(ByRef sName As String, ByRef sField As String, ByRef iChars As Integer) As String
        Dim str As String = ""
        Dim sDBName As String = My.Settings.QWVEDatabase_Name
        If Connect(sDBName) Then
            Dim bFound As Boolean = False
            Dim strSQL As String = "SELECT [Name], " & sField &
                " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString &
                My.Settings.QWVETable_Name &
                " WHERE [Name] LIKE ?"
            Dim cmd As New OleDbCommand(strSQL, m_con)
            ' Left returns the whole string when iChars exceeds its length, which makes a large
            ' iChars a starts-with match on the full name. A % already in the name also acts as a
            ' wildcard.
            cmd.Parameters.AddWithValue("@name", Left(sName, iChars) & "%")
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                ' The loop body runs at most once. It reads the first matching row and exits with
                ' the reader still on that row for GetValue(1), since column 0 is the Name.
                Do While dr.Read
                    bFound = True
                    Exit Do
                Loop
                If bFound Then
                    str = dr.GetValue(1)
                End If
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        Return str
    End Function

    ''' <summary>
    ''' When a vendor row's Name equals sName, fills c with a Contact built from it and returns
    ''' True. When no row matches, c keeps whatever the caller passed and the result is False. The
    ''' SELECT renames vendor columns into the column set handed to the Contact constructor. It uses
    ''' empty literals for fields vendors lack and SalesRep as the full name. sAccRef picks which
    ''' vendor column becomes AccountRef.
    ''' </summary>
    Public Function GetSupplierInfo(ByRef c As hit.CRM.Contact, ByRef sName As String, Optional ByRef sAccRef As String = "AccountNumber") As Boolean
        Dim bol As Boolean = False
        Dim sDBName As String = My.Settings.QWVEDatabase_Name
        If Connect(sDBName) Then
            ' sAccRef is placed inside square brackets, so it must be a single column name rather
            ' than an expression. This overload reads the table named Vendors directly instead of
            ' the configured vendor table name.
            Dim strSQL As String =
                "SELECT '' AS FirstName, '' AS LastName, SalesRep As FullName, '' AS Salutation, '' AS CompanyCode, [" & sAccRef & "] AS AccountRef, [Name], '' AS [Position], Department, " &
                "Address1, Address2, Address3, City, State, PostalCode, Country, " &
                "Email, '' AS Email2, " &
                "Phone, PhoneExt, '' AS Phone2, '' AS Phone2Ext, Mobile, " &
                "Fax, FaxExt " &
                "FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & "Vendors " &
                "WHERE [Name] = ?"
            Dim cmd As New OleDbCommand(strSQL, m_con)
            cmd.Parameters.AddWithValue("@name", If(sName, ""))
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' If several vendors share the name, only the first row read is used.
                c = New Contact(dr)
                bol = True
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        Return bol
    End Function


    ''' <summary>
    ''' Prefix-matching counterpart of the overload above: the first vendor whose Name starts with
    ''' the first iChars characters of sName becomes the Contact. This overload reads the configured
    ''' vendor table name.
    ''' </summary>
    Public Function GetSupplierInfo(ByRef c As hit.CRM.Contact, ByRef sName As String, ByRef iChars As Integer, Optional ByRef sAccRef As String = "AccountNumber") As Boolean
        Dim bol As Boolean = False
        Dim sDBName As String = My.Settings.QWVEDatabase_Name
        If Connect(sDBName) Then
            Dim bFound As Boolean = False
            Dim strSQL As String =
                "SELECT '' AS FirstName, '' AS LastName, SalesRep As FullName, '' AS Salutation, '' AS CompanyCode, " &
                "[" & sAccRef & "] AS AccountRef, [Name], '' AS [Position], Department, " &
                "Address1, Address2, Address3, City, State, PostalCode, Country, " &
                "Email, '' AS Email2, " &
                "Phone, PhoneExt, '' AS Phone2, '' AS Phone2Ext, Mobile, " &
                "Fax, FaxExt " &
                "FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & My.Settings.QWVETable_Name & " " &
                "WHERE [Name] LIKE ?"
            Dim cmd As New OleDbCommand(strSQL, m_con)
            cmd.Parameters.AddWithValue("@name", Left(sName, iChars) & "%")
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                ' Uses the same single-read loop as the prefix version of GetSupplierDetail:
                ' bFound is set on the first row and the loop exits with the reader still on it.
                Do While dr.Read
                    bFound = True
                    Exit Do
                Loop
                If bFound Then
                    c = New Contact(dr)
                    bol = True
                End If
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        Return bol
    End Function


#End Region


#Region "Generic Table Functions"
    ''' <summary>
    ''' Builds a SELECT entirely from caller text and fills dsDataset through a data adapter on
    ''' m_con. Unlike the lookup methods it never calls Connect, so m_con must already hold a usable
    ''' connection from an earlier Connect. The adapter opens and closes that connection itself if
    ''' it is closed. For example, strFields ID, Description with strWhere ID &gt; 10 on SQL Server
    ''' with owner dbo gives SELECT ID, Description FROM dbo.Products WHERE ID &gt; 10.
    ''' </summary>
    Public Function GetDataset(ByRef dsDataset As System.Data.DataSet, _
                                     Optional ByRef strFields As String = "*", _
                                     Optional ByRef strTable As String = "Products", _
                                     Optional ByRef strWhere As String = "", _
                                     Optional ByRef strOrderBy As String = "") As Boolean
        Dim bol As Boolean = False
        Dim strSQL As String

        strSQL = "SELECT " & strFields & " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & strTable
        ' The WHERE and ORDER BY keywords are added here, so callers pass only the condition and
        ' the sort list, and empty strings leave the clauses out.
        If Not String.IsNullOrEmpty(strWhere) Then strSQL &= " WHERE " & strWhere
        If Not String.IsNullOrEmpty(strOrderBy) Then strSQL &= " ORDER BY " & strOrderBy

        Dim daTemp As New System.Data.OleDb.OleDbDataAdapter(strSQL, m_con)
        ' Fill adds rows to the caller's DataSet rather than clearing it first, so reusing one
        ' DataSet across calls accumulates results.
        daTemp.Fill(dsDataset)
        daTemp.Dispose()

        ' True means only that no exception occurred; an empty result set also returns True.
        bol = True

        GetDataset = bol
    End Function

    ''' <summary>
    ''' Points GetDataset at the viewBundles view; the same rule about an existing m_con applies.
    ''' </summary>
    Public Function GetDatasetBundles(ByRef dsDataset As System.Data.DataSet, _
                                     Optional ByRef strFields As String = "*", _
                                     Optional ByRef strWhere As String = "", _
                                     Optional ByRef strOrderBy As String = "") As Boolean
        Return GetDataset(dsDataset, strFields, "viewBundles", strWhere, strOrderBy)
    End Function

    ''' <summary>
    ''' Points GetDataset at the viewBundleItems view.
    ''' </summary>
    Public Function GetDatasetBundleItems(ByRef dsDataset As System.Data.DataSet, _
                                 Optional ByRef strFields As String = "*", _
                                 Optional ByRef strWhere As String = "", _
                                 Optional ByRef strOrderBy As String = "") As Boolean
        Return GetDataset(dsDataset, strFields, "viewBundleItems", strWhere, strOrderBy)
    End Function

    ''' <summary>
    ''' Points GetDataset at the viewProducts view.
    ''' </summary>
    Public Function GetDatasetProducts(ByRef dsDataset As System.Data.DataSet, _
                                 Optional ByRef strFields As String = "*", _
                                 Optional ByRef strWhere As String = "", _
                                 Optional ByRef strOrderBy As String = "") As Boolean
        Return GetDataset(dsDataset, strFields, "viewProducts", strWhere, strOrderBy)
    End Function

    ''' <summary>
    ''' Returns the alias stored against a table name in the configured data-source table, or an
    ''' empty string when the name is not listed. The column names come from settings and are
    ''' bracketed, and only the table name is passed as a parameter.
    ''' </summary>
    Public Function GetDataSourceAlias(ByRef strTableName As String) As String
        Dim str As String = ""
        Dim sDBName As String = My.Settings.QWDSTable_Name
        If Connect(sDBName) Then
            Dim strSQL As String = "SELECT [" & My.Settings.QWDSField_Alias & "]" &
                " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & My.Settings.QWDSTable_Name &
                " WHERE [" & My.Settings.QWDSField_TableName & "] = ?"
            Dim cmd As New OleDbCommand(strSQL, m_con)
            cmd.Parameters.AddWithValue("@tableName", If(strTableName, ""))
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                str = dr.GetValue(0)
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        GetDataSourceAlias = str
    End Function

    ''' <summary>
    ''' Reverse of GetDataSourceAlias: returns the table name registered for strAlias, or an empty
    ''' string. The alias is not a parameter here. It is turned into SQL text by the shared helper's
    ''' nvarchar formatting and spliced into the WHERE clause, so the command carries no parameters.
    ''' </summary>
    Public Function GetDataSourceTableName(ByRef strAlias As String) As String
        Dim str As String = ""
        Dim sDBName As String = My.Settings.QWDSTable_Name
        If Connect(sDBName) Then
            Dim strSQL As String = "SELECT [" & My.Settings.QWDSField_TableName & "]" &
                " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & My.Settings.QWDSTable_Name &
                " WHERE [" & My.Settings.QWDSField_Alias & "] = " & pobjGeneral.FormatStringForSQL(strAlias, "nvarchar")
            Dim cmd As New OleDbCommand(strSQL, m_con)
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                str = dr.GetValue(0)
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        GetDataSourceTableName = str
    End Function

    ''' <summary>
    ''' Returns the bracketed column strDetail from the first product row whose table-name column
    ''' equals strTable. Optional product ID and manufacturer part number filters narrow the match
    ''' and are combined with AND. With intID 0 and an empty strCode, only the table filter applies,
    ''' so the first product of that table is returned.
    ''' </summary>
    Public Function GetProductDetail(ByRef strDetail As String, ByRef strTable As String, Optional ByRef intID As Integer = 0, Optional ByRef strCode As String = "") As String
        Dim str As String = ""
        Dim sDBName As String = My.Settings.QWDSTable_Name
        If Connect(sDBName) Then
            Dim strSQL As String

            strSQL = "SELECT [" & strDetail & "]" &
                " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & My.Settings.QWProdTable_Name &
                " WHERE (" & My.Settings.QWProdField_TableName & " = " & pobjGeneral.FormatStringForSQL(strTable, "nvarchar") & ")"
            ' Zero and negative IDs count as absent. A positive ID passes through the helper's
            ' integer formatting before it is spliced in.
            If intID > 0 Then strSQL &= " AND (" & My.Settings.QWProdField_ProductID & " = " & pobjGeneral.FormatStringForSQL(intID.ToString, "integer") & ")"
            If Not String.IsNullOrEmpty(strCode) Then strSQL &= " AND (" & My.Settings.QWProdField_ManufacturerPartNumber & " = " & pobjGeneral.FormatStringForSQL(strCode, "nvarchar") & ")"

            Dim cmd As New OleDbCommand(strSQL, m_con)
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                str = dr.GetValue(0)
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        GetProductDetail = str
    End Function

    ''' <summary>
    ''' Returns the column strDetail of the bundle header whose ID equals intID, or an empty string
    ''' when none matches. ToString turns a DBNull into an empty string and a number into its text,
    ''' so callers always get a String. The integer is written straight into the SQL, since its
    ''' ToString produces only digits and possibly a minus sign.
    ''' </summary>
    Public Function GetBundleHeaderDetail(ByRef strDetail As String, ByRef intID As Integer) As String
        Dim str As String = ""
        Dim sDBName As String = My.Settings.QWBHTable_Name
        If Connect(sDBName) Then
            Dim strSQL As String

            strSQL = "SELECT [" & strDetail & "]" &
                " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & My.Settings.QWBHTable_Name &
                " WHERE (" & My.Settings.QWBHField_ID & " = " & intID.ToString & ")"

            Dim cmd As New OleDbCommand(strSQL, m_con)
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                str = dr.GetValue(0).ToString
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        GetBundleHeaderDetail = str
    End Function

    ''' <summary>
    ''' Returns the convert-to rate stored for strCurrencyCode, or -1 when no row matches. The value
    ''' is narrowed to Single, so a rate stored with more precision is rounded to about seven
    ''' significant digits. SetExchangeRate counts only results above zero as an existing row, so
    ''' there a stored rate of zero or less looks the same as a missing one.
    ''' </summary>
    Public Function GetExchangeRate(ByRef strCurrencyCode As String) As Single
        Dim sngExRate As Single = -1

        Dim sDBName As String = My.Settings.QWXRTable_DatabaseName
        If Connect(sDBName) Then
            Dim strSQL As String = "SELECT " & My.Settings.QWXRField_ConvertToRate & " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & My.Settings.QWXRTable_Name &
                                    " WHERE [" & My.Settings.QWXRField_CurrencyCode & "] = " & pobjGeneral.FormatStringForSQL(strCurrencyCode, "nvarchar")
            Dim cmd As New OleDbCommand(strSQL, m_con)
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                sngExRate = dr.GetValue(0)
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        GetExchangeRate = sngExRate
    End Function


    ''' <summary>
    ''' Reserves the next number for one kind of document. sType is spliced into the column name, so
    ''' Quote reads NextQuoteNumber from DocumentNumbering and then adds one to it. The value
    ''' returned is the one read before the increment, or 0 when the table has no row. The fixed Jet
    ''' file name given here is ignored by the SQL Server branch of Connect.
    ''' </summary>
    Private Function GetNextDocumentNumber(ByRef sType As String) As Integer
        Dim i As Integer = 0
        Dim sDBName As String = "Docs.mdb"
        If Connect(sDBName) Then
            Dim strSQL As String = "SELECT Next" & sType & "Number FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & "DocumentNumbering"
            Dim cmd As New OleDbCommand(strSQL, m_con)
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                i = dr.GetInt32(0)
                ' The reader must be closed before the same command and connection run the UPDATE,
                ' because an OleDbConnection allows only one open reader at a time.
                dr.Close()
                ' With no WHERE clause the increment applies to every row of the numbering table,
                ' while the value returned came from the first row read.
                strSQL = "UPDATE " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & "DocumentNumbering SET Next" & sType & "Number = Next" & sType & "Number + 1"
                cmd.CommandText = strSQL
                ' ExecuteScalar is used only to run the statement; its result is discarded.
                cmd.ExecuteScalar()
            End If
            cmd.Connection.Close()
            Disconnect()
        End If
        GetNextDocumentNumber = i
    End Function

    Private Function GetDocumentID(ByRef sDocNo As String) As Integer
        Dim i As Integer = -1
        Dim sDBName As String = "Docs.mdb"
        If Connect(sDBName) Then
            Dim strSQL As String =
                "SELECT [ID] " &
                "FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString &
                "DocumentHeaders " &
                "WHERE DocNo = " & IIf(m_isOnSQL, "?", "@docNo")
            Dim cmd As New OleDbCommand(strSQL, m_con)
            cmd.Parameters.AddWithValue("@docNo", sDocNo)
            Dim dr As OleDbDataReader = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' GetInt32 requires the ID column to be a 32-bit integer; any other type raises an
                ' exception rather than being converted.
                i = dr.GetInt32(0)
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        GetDocumentID = i
    End Function

    ''' <summary>
    ''' Updates the rates and last-updated date of an existing currency. When the currency is absent
    ''' and blnInsert is True, it inserts a new currency row instead. It returns True whenever a
    ''' write was attempted. When the currency is absent and blnInsert is False, no statement runs
    ''' and the result is False.
    ''' </summary>
    Public Function SetExchangeRate(ByRef strCurrencyCode As String, ByRef sngExchangeRateTo As Single, ByRef sngExchangeRateFrom As Single, _
                                    Optional ByRef datDate As DateTime = Nothing, Optional ByRef blnInsert As Boolean = False) As Boolean
        Dim blnSetExchangeRate As Boolean = False
        Dim strSQL As String = ""
        Dim objCommand As New OleDbCommand()

        ' A DateTime cannot be null, so Nothing here means DateTime.MinValue. Both an omitted
        ' argument and an explicit MinValue become today's date. Because the parameter is ByRef, a
        ' variable passed by the caller is updated too.
        If datDate = Nothing Then
            datDate = Date.Today
        End If

        ' Must run before this method's own Connect. GetExchangeRate connects and disconnects by
        ' itself, which would dispose a connection opened earlier here.
        Dim blnExists As Boolean = GetExchangeRate(strCurrencyCode) > 0
        If blnExists OrElse blnInsert Then
            Dim sDBName As String = My.Settings.QWXRTable_DatabaseName
            If Connect(sDBName) Then
                If blnExists Then
                    'UPDATE EXCHANGE RATE
                    strSQL = "UPDATE " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & My.Settings.QWXRTable_Name
                    ' Rates are written as literals, and ToString follows the current culture. A
                    ' comma decimal separator is therefore swapped for a dot to keep the SQL
                    ' numeric, so 1,2345 becomes 1.2345.
                    strSQL &= " SET " & My.Settings.QWXRField_ConvertToRate & " = " & sngExchangeRateTo.ToString.Replace(",", ".")
                    strSQL &= ", " & My.Settings.QWXRField_ConvertFromRate & " = " & sngExchangeRateFrom.ToString.Replace(",", ".")
                    ' The date is formatted as yyyy-MM-dd text and passed to the helper's date
                    ' formatting before it is spliced into the UPDATE.
                    strSQL &= ", " & My.Settings.QWXRField_LastUpdated & " = " & pobjGeneral.FormatStringForSQL(datDate.ToString("yyyy-MM-dd"), "date")
                    strSQL &= " WHERE " & My.Settings.QWXRField_CurrencyCode & " = " & pobjGeneral.FormatStringForSQL(strCurrencyCode, "nvarchar")

                    objCommand = New OleDbCommand(strSQL, m_con)
                    objCommand.ExecuteScalar()
                Else
                    'INSERT EXCHANGE RATE
                    strSQL = "INSERT INTO " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & My.Settings.QWXRTable_Name
                    strSQL &= " (" & My.Settings.QWXRField_CurrencyCode
                    strSQL &= ", " & My.Settings.QWXRField_CurrencySymbol
                    strSQL &= ", " & My.Settings.QWXRField_Description
                    strSQL &= ", " & My.Settings.QWXRField_ConvertToRate
                    strSQL &= ", " & My.Settings.QWXRField_ConvertFromRate
                    strSQL &= ", " & My.Settings.QWXRField_LastUpdated
                    strSQL &= ") VALUES ("
                    ' SQL Server gets ? markers and Jet gets @-named markers, but OLE DB binds
                    ' both by position. The six AddWithValue calls below must therefore stay in
                    ' the same order as the column list above.
                    If m_isOnSQL Then
                        strSQL &= "?, ?, ?"
                        strSQL &= ", ?, ?, ?"
                    Else
                        strSQL &= "@CurrencyCode, @CurrencySymbol, @Description"
                        strSQL &= ", @ConvertToRate, @ConvertFromRate, @LastUpdated"
                    End If
                    strSQL &= ")"

                    objCommand = New OleDbCommand(strSQL, m_con)
                    ' Each text value is cut to the length held in its settings entry, so the
                    ' insert stays within the configured column sizes.
                    objCommand.Parameters.AddWithValue("@CurrencyCode", Left(strCurrencyCode, My.Settings.QWXRField_CurrencyCodeLen))
                    ' The symbol column is filled from the currency code itself, cut to the symbol
                    ' length. A code of EUR with a symbol length of 1 stores E.
                    objCommand.Parameters.AddWithValue("@CurrencySymbol", Left(strCurrencyCode, My.Settings.QWXRField_CurrencySymbolLen))
                    ' The description is the code followed by a fixed suffix, truncated to the
                    ' configured description length.
                    objCommand.Parameters.AddWithValue("@Description", Left(strCurrencyCode & " - created by TalsaTo", My.Settings.QWXRField_DescriptionLen))
                    objCommand.Parameters.AddWithValue("@ConvertToRate", sngExchangeRateTo)
                    objCommand.Parameters.AddWithValue("@ConvertFromRate", sngExchangeRateFrom)
                    ' The insert path passes only the date part as a typed parameter, unlike the
                    ' update path, which splices formatted text.
                    objCommand.Parameters.AddWithValue("@LastUpdated", datDate.Date)
                    objCommand.ExecuteScalar()
                End If
            End If
            ' Set after the connect block, so it records that a write was attempted. An exception
            ' from the statement propagates rather than turning into False.
            blnSetExchangeRate = True
            objCommand.Connection.Close()
            Disconnect()
        End If

        SetExchangeRate = blnSetExchangeRate
    End Function

    ''' <summary>
    ''' Runs one UPDATE on the product row where the configured ID column equals intID, in table
    ''' strTableName. It never calls Connect, so the caller must first open m_con with Connect,
    ''' because ExecuteScalar fails on a closed connection. Numeric arguments use -1 for leave
    ''' unchanged, so 0 is written. Text arguments use Nothing or empty for the same purpose.
    ''' </summary>
    Public Function SetProduct(ByRef intID As Integer, Optional ByRef strCurrencyCode As String = Nothing, Optional ByRef sngExchangeRate As Single = -1, _
                                    Optional ByRef datDate As DateTime = Nothing, _
                               Optional ByRef sngCost As Single = -1, Optional ByRef sngPrice As Single = -1, Optional ByRef sngList As Single = -1, _
                               Optional ByRef sngAlternateCost As Single = -1, Optional ByRef sngAlternatePrice As Single = -1, Optional ByRef sngAlternateList As Single = -1, _
                               Optional ByRef strCustomText01 As String = Nothing, Optional ByRef strCustomText02 As String = Nothing, Optional ByRef strCustomText03 As String = Nothing, Optional ByRef strCustomText04 As String = Nothing, Optional ByRef strCustomText05 As String = Nothing, Optional ByRef strCustomText06 As String = Nothing, _
                               Optional ByRef strCustomText07 As String = Nothing, Optional ByRef strCustomText08 As String = Nothing, Optional ByRef strCustomText09 As String = Nothing, Optional ByRef strCustomText10 As String = Nothing, _
                                 Optional ByRef strTableName As String = "Products") As Boolean

        Dim blnSetProduct As Boolean = False
        Dim strSQL As String = ""
        Dim objCommand As New OleDbCommand()
        Dim strAlternateCurrency As String = ""

        ' As in SetExchangeRate, the MinValue that Nothing stands for becomes today. The date is
        ' used only inside the alternate-currency text.
        If datDate = Nothing Then
            datDate = Date.Today
        End If

        ' Packs the currency, rate and date into one text value using the three configured
        ' separator characters. For example, code EUR with rate 1.5 gives EUR, Sep1, 1, Sep2, 5,
        ' Sep3 and then the date as yyyy-MM-dd.
        If Not String.IsNullOrEmpty(strCurrencyCode) Then
            strAlternateCurrency = strCurrencyCode & ProductField_AlternateCurrencySep1
            strAlternateCurrency &= Replace(sngExchangeRate.ToString, ".", ProductField_AlternateCurrencySep2)
            strAlternateCurrency &= ProductField_AlternateCurrencySep3 & datDate.ToString("yyyy-MM-dd")
        End If

        'UPDATE EXCHANGE RATE
        strSQL = "UPDATE " & IIf(m_isOnSQL, m_dbOwner & ".", "").ToString & strTableName
        ' The alternate-currency column is always in the SET list, so the list is never empty and
        ' every later clause can start with a comma. A call without a currency code therefore
        ' still overwrites that column.
        strSQL &= " SET " & My.Settings.QWProdField_AlternateCurrency & " = " & pobjGeneral.FormatStringForSQL(strAlternateCurrency, "nvarchar")

        'SET COST
        If sngCost >= 0 Then strSQL &= ", " & My.Settings.QWProdField_UnitCost & " = " & sngCost.ToString.Replace(",", ".")
        'SET PRICE
        If sngPrice >= 0 Then strSQL &= ", " & My.Settings.QWProdField_UnitPrice & " = " & sngPrice.ToString.Replace(",", ".")
        'SET LIST
        If sngList >= 0 Then strSQL &= ", " & My.Settings.QWProdField_UnitList & " = " & sngList.ToString.Replace(",", ".")

        'SET ALTERNATE COST
        If sngAlternateCost >= 0 Then strSQL &= ", " & My.Settings.QWProdField_AlternateCost & " = " & sngAlternateCost.ToString.Replace(",", ".")
        'SET ALTERNATE PRICE
        If sngAlternatePrice >= 0 Then strSQL &= ", " & My.Settings.QWProdField_AlternatePrice & " = " & sngAlternatePrice.ToString.Replace(",", ".")
        'SET ALTERNATE LIST
        If sngAlternateList >= 0 Then strSQL &= ", " & My.Settings.QWProdField_AlternateList & " = " & sngAlternateList.ToString.Replace(",", ".")

        ' Custom text columns are set only for non-empty strings, so this method cannot blank a
        ' custom text column.
        If Not String.IsNullOrEmpty(strCustomText01) Then strSQL &= ", " & My.Settings.QWProdField_CustomText01 & " = " & pobjGeneral.FormatStringForSQL(strCustomText01, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText02) Then strSQL &= ", " & My.Settings.QWProdField_CustomText02 & " = " & pobjGeneral.FormatStringForSQL(strCustomText02, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText03) Then strSQL &= ", " & My.Settings.QWProdField_CustomText03 & " = " & pobjGeneral.FormatStringForSQL(strCustomText03, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText04) Then strSQL &= ", " & My.Settings.QWProdField_CustomText04 & " = " & pobjGeneral.FormatStringForSQL(strCustomText04, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText05) Then strSQL &= ", " & My.Settings.QWProdField_CustomText05 & " = " & pobjGeneral.FormatStringForSQL(strCustomText05, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText06) Then strSQL &= ", " & My.Settings.QWProdField_CustomText06 & " = " & pobjGeneral.FormatStringForSQL(strCustomText06, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText07) Then strSQL &= ", " & My.Settings.QWProdField_CustomText07 & " = " & pobjGeneral.FormatStringForSQL(strCustomText07, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText08) Then strSQL &= ", " & My.Settings.QWProdField_CustomText08 & " = " & pobjGeneral.FormatStringForSQL(strCustomText08, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText09) Then strSQL &= ", " & My.Settings.QWProdField_CustomText09 & " = " & pobjGeneral.FormatStringForSQL(strCustomText09, "nvarchar")
        If Not String.IsNullOrEmpty(strCustomText10) Then strSQL &= ", " & My.Settings.QWProdField_CustomText10 & " = " & pobjGeneral.FormatStringForSQL(strCustomText10, "nvarchar")

        ' intID is spliced in as digits. If no row has that ID, the UPDATE changes nothing and the
        ' method still returns True.
        strSQL &= " WHERE " & My.Settings.QWProdField_ID & " = " & intID.ToString

        objCommand = New OleDbCommand(strSQL, m_con)
        objCommand.ExecuteScalar()

        ' True means the statement ran without an exception; the number of affected rows is not
        ' checked.
        blnSetProduct = True

        SetProduct = blnSetProduct
    End Function

#End Region


    ''' <summary>
    ''' Builds one WHERE condition that compares strField with strValue. The operator comes from
    ''' strFilter and the wildcard syntax from the backend. blnFilter is a String used as a
    ''' condition, so it is converted to Boolean at run time: True, False or numeric text work, and
    ''' other text raises an exception. With no declared return type, callers receive an Object
    ''' holding the string.
    ''' </summary>
    Public Function GetSQLExpression(ByRef blnFilter As String, ByRef strFilter As String, ByRef strField As String, ByRef strValue As String)
        If blnFilter Then
            'MUCH EASIER TO OPEN FILTER IF STATEMENT WITH PUT EACH DIFFERENT PIECE OF LOGIC OUT THIS WAY...
            If m_isOnSQL Then
                Select Case strFilter
                    Case "Like", "Contains"
                        ' Like and Contains turn every space into %, so red box becomes %red%box%
                        ' and also matches red cardboard box. The shared helper formats the
                        ' pattern.
                        GetSQLExpression = strField & " LIKE " & pobjGeneral.FormatStringForSQL("%" & Replace(strValue, " ", "%") & "%", "nvarchar")
                    Case "Begins With"
                        GetSQLExpression = strField & " LIKE " & pobjGeneral.FormatStringForSQL(strValue & "%", "nvarchar")
                    Case "Ends With"
                        GetSQLExpression = strField & " LIKE " & pobjGeneral.FormatStringForSQL("%" & strValue, "nvarchar")
                    Case "Equal To", "="
                        ' Equal To builds its literal by hand, doubling apostrophes, so it's
                        ' becomes 'it''s'. Unrecognised filter names fall through to the helper's
                        ' formatting.
                        GetSQLExpression = strField & " = " & "'" & Replace(strValue, "'", "''") & "'"
                    Case Else
                        GetSQLExpression = strField & " = " & pobjGeneral.FormatStringForSQL(strValue, "nvarchar")
                End Select
            Else
                Select Case strFilter
                    Case "Like", "Contains"
                        ' On Jet the value is surrounded by * rather than %, apostrophes are
                        ' doubled inline, and spaces are not turned into wildcards.
                        GetSQLExpression = strField & " LIKE '*" & Replace(strValue, "'", "''") & "*'"
                    Case "Begins With"
                        GetSQLExpression = strField & " LIKE '" & Replace(strValue, "'", "''") & "*'"
                    Case "Ends With"
                        GetSQLExpression = strField & " LIKE '*" & Replace(strValue, "'", "''") & "'"
                    ' Every other filter name on Jet, including Equal To and =, becomes an exact,
                    ' quoted comparison.
                    Case Else
                        GetSQLExpression = strField & " = '" & Replace(strValue, "'", "''") & "'"
                End Select
            End If
        Else
            ' When blnFilter converts to False, strFilter is ignored and the result is always an
            ' equality formatted by the helper, whatever the backend.
            GetSQLExpression = strField & " = " & pobjGeneral.FormatStringForSQL(strValue, "nvarchar")

        End If

    End Function

#Region "Parse Function Supplier Macros"
    ''' <summary>
    ''' Replaces supplier macros of the form &amp;QWVE_ followed by a field name in strParse with
    ''' that field's value for vendor strVendor. The vendor's ID is fetched first, and substitution
    ''' happens only when it is a positive number, so an unknown vendor returns strParse unchanged.
    ''' Each macro found costs one more GetSupplierDetail call, which opens and closes its own
    ''' connection.
    ''' </summary>
    Public Function ParseMacroStringSupplier(ByRef strVendor As String, ByRef strParse As String) As String
        Dim i As Integer
        Dim arrFields() As String
        Dim intLower As Integer
        Dim intUpper As Integer
        Dim strFind As String
        Dim strReplace As String
        Dim intID As Integer = -1

        ' Order matters where one field name begins another. PhoneExt and FaxExt come before Phone
        ' and Fax, so &QWVE_PhoneExt is replaced whole before the shorter &QWVE_Phone could match
        ' its first part.
        arrFields = Split("AccountNumber,CompanyName,CostModifier,DefaultNotes,Department,Email,ID,MinOrderAmount,MinOrderFee,Mobile,Name,ReturnAddress1,ReturnAddress2," &
                          "ReturnAddress3,ReturnCity,ReturnContact,ReturnCountry,ReturnFax,ReturnPhone,ReturnPostalCode,ReturnState,Address1,Address2,Address3,City,State," &
                          "PostalCode,Country,PhoneExt,Phone,FaxExt,Fax,SalesRep,Terms,Title,FreeShippingMinimum", ",")
        intLower = arrFields.GetLowerBound(0)
        intUpper = arrFields.GetUpperBound(0)
        ParseMacroStringSupplier = strParse
        ' VB treats Nothing as an empty string when comparing, so both a Nothing and an empty
        ' vendor name skip the lookup and leave intID at -1.
        If strVendor <> Nothing Then
            Dim strSupplierID As String = GetSupplierDetail(strVendor, My.Settings.QWVEField_ID)
            ' The ID arrives as text, or as an empty string when no vendor matched, and only
            ' numeric text is converted.
            If IsNumeric(strSupplierID) Then
                intID = CInt(strSupplierID)
            End If
        End If

        If intID > 0 Then
            For i = intLower To intUpper
                strFind = "&QWVE_" & arrFields(i)
                ' InStr and Replace both use text comparison, so a macro written in lower case is
                ' found and replaced as well. The check avoids a database call for fields the
                ' string does not use.
                If InStr(ParseMacroStringSupplier, strFind, vbTextCompare) > 0 Then
                    strReplace = GetSupplierDetail(strVendor, arrFields(i))
                    ' Replace swaps every occurrence at once, so a macro repeated in the text is
                    ' fetched only once.
                    ParseMacroStringSupplier = Replace(ParseMacroStringSupplier, strFind, strReplace, , , vbTextCompare)
                End If
            Next
        End If
        Return ParseMacroStringSupplier
    End Function
#End Region


End Class
End Namespace
