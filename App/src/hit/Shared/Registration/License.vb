Imports System.IO
Imports System.Security.Principal
Namespace hit.[Shared].Registration
''' <summary>
''' Wraps one password-protected Jet database file, reginfo.lic, in the install folder given to the
''' constructor. Each method opens its own connection, reads or writes tblLicense (matched by
''' product and encrypted key) or tblUserInfo (matched by encrypted user and product), and closes it
''' in Finally. Keys, user names and expiry dates are stored after passing through
''' GetEncryptedIdentifier, so lookups encrypt the caller's plain value and compare it with the
''' stored one.
''' </summary>
Public Class License
    ''' <summary>
    ''' Set to True by the constructor; no shown code sets it back.
    ''' </summary>
    Private m_isRunning As Boolean = False
    ''' <summary>
    ''' Folder that holds reginfo.lic. Every method builds its file path from it, and only the
    ''' constructor assigns it.
    ''' </summary>
    Private sInstallPath As String = ""

    'Helper methods
    Private Sub CloseDisposeConnection(ByRef con As OleDb.OleDbConnection)
        con.Close()
        con.Dispose()
    End Sub

    ''' <summary>
    ''' Reports the flag set by the constructor.
    ''' </summary>
    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return m_isRunning
        End Get
    End Property

    ''' <summary>
    ''' Returns True only if reginfo.lic is present in the install folder. Callers can use it to
    ''' decide whether copyRegInfoFile must run before any database method.
    ''' </summary>
    Public Function getDBExists() As Boolean
        Dim bRet As Boolean
        Try
            'Init variable 
            bRet = False
            Dim sFullPath As String = sInstallPath & "\reginfo.lic"
            If System.IO.File.Exists(sFullPath) = True Then
                bRet = True
            End If
        Catch ex As Exception
            Throw New ApplicationException("Checking License Database exists failed!" & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Copies reginfo.lic from the running application's folder into the install folder. File.Copy
    ''' is called without the overwrite flag, so it throws if the destination already exists. That
    ''' case, a missing source or an access failure all surface as an ApplicationException whose
    ''' message names both paths instead of the original error text. The result is True whenever the
    ''' method returns normally.
    ''' </summary>
    Public Function copyRegInfoFile() As Boolean
        Dim bRet As Boolean = False
        Dim sSourcePath As String = ""
        Dim sDestinPath As String = ""

        Try
            sSourcePath = My.Application.Info.DirectoryPath & "\reginfo.lic"
            sDestinPath = sInstallPath & "\reginfo.lic"

            System.IO.File.Copy(sSourcePath, sDestinPath)
            bRet = True
        Catch ex As Exception
            Throw New ApplicationException("License Database file copy failed!" & Constants.vbNewLine & Constants.vbNewLine & "Please make sure the file '" & sSourcePath & "' exists and that you have read/wite access to the '" & sDestinPath & "' folder.")
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Deletes reginfo.lic from the install folder if present. It also returns True when no file
    ''' existed, so True means the file is absent afterwards, not that something was deleted.
    ''' </summary>
    Public Function deleteRegInfoFile() As Boolean
        Dim bRet As Boolean = False
        Dim sDestinPath As String = sInstallPath & "\reginfo.lic"
        Try
            If System.IO.File.Exists(sDestinPath) Then
                System.IO.File.Delete(sDestinPath)
            End If
            bRet = True
        Catch ex As Exception
            Throw New ApplicationException("License Database file delete failed!" & Constants.vbNewLine & Constants.vbNewLine & "Please make sure the file '" & sDestinPath & "' exists and that you have read/wite access to the '" & sDestinPath & "' folder.")
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' True when tblUserInfo holds a row whose UserID equals the encrypted user name and whose
    ''' RegistrationKey column equals the product string as given. WriteLicensedUser writes rows in
    ''' that same shape.
    ''' </summary>
    Public Function checkUserExists(ByVal strUserName As String, ByVal strProduct As String) As Boolean
        Dim bRet As Boolean = False
        Dim strSelectSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADODataAdapter As OleDb.OleDbDataAdapter
        Dim oADODataSet As DataSet
        Try
            ' Each method builds its own connection to reginfo.lic with the Jet provider and the
            ' database password. The file path is quoted so an install folder containing spaces
            ' still resolves.
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            ' Values are inlined in the SQL with each single quote doubled, so each value stays
            ' inside its string literal. The encrypted name can also contain quotes, so it is
            ' escaped after encryption. Example: product O'X becomes 'O''X'.
            strSelectSQL = "SELECT * FROM tblUserInfo WHERE RegistrationKey='" & Replace(strProduct, "'", "''") & "' AND UserID='" & Me.GetEncryptedIdentifier(strUserName).Replace("'", "''") & "'"
            oADOConnection.Open()
            oADODataAdapter = New OleDb.OleDbDataAdapter(strSelectSQL, oADOConnection)
            oADODataSet = New DataSet
            ' Fill loads the matching rows into a single table, which is the Tables(0) read below.
            oADODataAdapter.Fill(oADODataSet, "tblUser")
            ' Any matching row is enough, so duplicate rows do not change the result.
            If oADODataSet.Tables(0).Rows.Count > 0 Then
                bRet = True
            End If
        Catch ex As Exception
            ' The original exception is reduced to its message text, and the caller sees only an
            ' ApplicationException.
            Throw New ApplicationException("Error occurred connecting to the License Database to get User information." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Looks up the tblLicense row for the product and encrypted key and returns its SpareInt01,
    ''' the licence count written by WriteLicenses and UpdateLicenses. It returns 0 when no row
    ''' matches, which a caller cannot tell apart from a stored count of 0.
    ''' </summary>
    Public Function getLicenseCount(ByVal strKey As String, ByVal strProduct As String) As Integer
        Dim bRet As Integer = 0
        Dim strSelectSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADODataAdapter As OleDb.OleDbDataAdapter
        Dim oADODataSet As DataSet
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            ' Uses the same WHERE as the other tblLicense lookups: the product is compared in
            ' plain text against SpareText01, and the key is compared after encryption.
            strSelectSQL = "SELECT * FROM tblLicense WHERE SpareText01='" & Replace(strProduct, "'", "''") & "' AND RegistrationKey='" & Me.GetEncryptedIdentifier(strKey).Replace("'", "''") & "'"
            oADOConnection.Open()
            oADODataAdapter = New OleDb.OleDbDataAdapter(strSelectSQL, oADOConnection)
            oADODataSet = New DataSet
            oADODataAdapter.Fill(oADODataSet, "tblLic")
            If oADODataSet.Tables(0).Rows.Count <> 0 Then
                ' Only the first matching row is read if several exist.
                bRet = CType(oADODataSet.Tables("tblLic").Rows(0)("SpareInt01"), Integer)
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred connecting to the License Database to get the number of licenses." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Performs the same lookup as getLicenseCount, reduced to whether any row matches.
    ''' </summary>
    Public Function checkLicenseExists(ByVal strKey As String, ByVal strProduct As String) As Boolean
        Dim bRet As Boolean = False
        Dim strSelectSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADODataAdapter As OleDb.OleDbDataAdapter
        Dim oADODataSet As DataSet
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            strSelectSQL = "SELECT * FROM tblLicense WHERE SpareText01='" & Replace(strProduct, "'", "''") & "' AND RegistrationKey='" & Me.GetEncryptedIdentifier(strKey).Replace("'", "''") & "'"
            oADOConnection.Open()
            oADODataAdapter = New OleDb.OleDbDataAdapter(strSelectSQL, oADOConnection)
            oADODataSet = New DataSet
            oADODataAdapter.Fill(oADODataSet, "tblLic")
            If oADODataSet.Tables(0).Rows.Count <> 0 Then
                bRet = True
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred connecting to the License Database to get the license availability." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Counts tblUserInfo rows for the product, that is, the users added by WriteLicensedUser and
    ''' not yet removed by RemoveLicensedUser.
    ''' </summary>
    Public Function getUsedLicenseCount(ByVal strProduct As String) As Integer
        Dim bRet As Integer = 0
        Dim strSelectSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADODataAdapter As OleDb.OleDbDataAdapter
        Dim oADODataSet As DataSet
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            '-----diplay the number based on the registered product 
            strSelectSQL = "SELECT Count(*) AS UsedLicCount FROM tblUserInfo WHERE RegistrationKey='" & Replace(strProduct, "'", "''") & "'"
            oADOConnection.Open()
            oADODataAdapter = New OleDb.OleDbDataAdapter(strSelectSQL, oADOConnection)
            oADODataSet = New DataSet
            oADODataAdapter.Fill(oADODataSet, "tblLic")
            ' An aggregate Count query returns one row even when no user matches, so in that case
            ' the value read is 0 from the query rather than the default.
            If oADODataSet.Tables(0).Rows.Count <> 0 Then
                bRet = CType(oADODataSet.Tables("tblLic").Rows(0)("UsedLicCount"), Integer)
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred connecting to the License Database to get the number of licenses in use." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Inserts a new tblLicense row for a key and product. The count goes in SpareInt01, the major
    ''' and minor versions in SpareInt02 and SpareInt03, and the product in SpareText01, along with
    ''' the encrypted key and expiry date. No check for an existing row is made, so a second call
    ''' for the same key and product adds a second row, and the read methods then use whichever row
    ''' comes first.
    ''' </summary>
    Public Function WriteLicenses(ByVal strKey As String, ByVal intCount As Integer, ByVal registered As Boolean, ByVal expdate As Date, MajorVersion As Integer, MinorVersion As Integer, strProduct As String) As Boolean
        Dim bRet As Boolean = False
        Dim strInsertSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADOCommand As OleDb.OleDbCommand
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            '----add the spareText01 Here
            strInsertSQL = "INSERT INTO tblLicense (RegistrationKey, SpareInt01,RegistrationType,Registered,ExpiryDate,SpareInt02,SpareInt03,SpareText01) VALUES(?,?,4,?,?,?,?,?)"
            ' RegistrationType is written as the constant 4 inside the SQL and takes no parameter,
            ' which is why seven parameters fill eight columns.
            oADOConnection.Open()
            ' OleDb binds ? placeholders by position, not by name, so parameters must be added in
            ' exactly the order the placeholders appear. The names only serve the lookups below.
            oADOCommand = New OleDb.OleDbCommand(strInsertSQL, oADOConnection)
            With oADOCommand.Parameters
                .Add("RegistrationKey", OleDb.OleDbType.VarChar)
                .Add("SpareInt01", OleDb.OleDbType.Integer)
                .Add("Registered", OleDb.OleDbType.Boolean)
                .Add("ExpiryDate", OleDb.OleDbType.Char)
                .Add("SpareInt02", OleDb.OleDbType.Integer)
                .Add("SpareInt03", OleDb.OleDbType.Integer)
                .Add("SpareText01", OleDb.OleDbType.VarChar)
            End With
            oADOCommand.Parameters("RegistrationKey").Value = Me.GetEncryptedIdentifier(strKey)
            oADOCommand.Parameters("SpareInt01").Value = intCount
            oADOCommand.Parameters("Registered").Value = registered
            ' The Date is converted to its string form under the current culture before
            ' encryption. getExpiryDate decrypts that string and parses it back, so both must run
            ' under a culture that reads the format the same way.
            oADOCommand.Parameters("ExpiryDate").Value = Me.GetEncryptedIdentifier(expdate)
            oADOCommand.Parameters("SpareInt02").Value = MajorVersion
            oADOCommand.Parameters("SpareInt03").Value = MinorVersion
            oADOCommand.Parameters("SpareText01").Value = strProduct
            oADOCommand.ExecuteNonQuery()
            ' True here only means no exception was thrown.
            bRet = True
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while writing license information to the License Database." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Rewrites the count, registered flag, expiry date and versions of the tblLicense rows
    ''' matching the encrypted key and product. ExpDate arrives already as a string and is encrypted
    ''' as it is. The affected-row count from ExecuteNonQuery is ignored, so the result is True even
    ''' when no row matched and nothing changed.
    ''' </summary>
    Public Function UpdateLicenses(ByVal strKey As String, ByVal intCount As Integer, ByVal Registered As Boolean, ByVal ExpDate As String, MajorVersion As Integer, MinorVersion As Integer, strProduct As String)
        Dim bRet = False
        Dim strUpdateSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADOCommand As OleDb.OleDbCommand
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            strUpdateSQL = "UPDATE tblLicense SET SpareInt01=?,Registered=?,ExpiryDate=?,SpareInt02=?,SpareInt03=? "
            strUpdateSQL = strUpdateSQL & "WHERE RegistrationKey=? AND SpareText01=?"
            oADOConnection.Open()
            oADOCommand = New OleDb.OleDbCommand(strUpdateSQL, oADOConnection)
            ' Parameters are added in SET order first, then the two WHERE placeholders, matching
            ' the positional binding.
            With oADOCommand.Parameters
                .Add("SpareInt01", OleDb.OleDbType.Integer)
                .Add("Registered", OleDb.OleDbType.Boolean)
                .Add("ExpiryDate", OleDb.OleDbType.VarChar)
                .Add("SpareInt02", OleDb.OleDbType.Integer)
                .Add("SpareInt03", OleDb.OleDbType.Integer)
                .Add("RegistrationKey", OleDb.OleDbType.VarChar)
                .Add("SpareText01", OleDb.OleDbType.VarChar)
            End With
            oADOCommand.Parameters("SpareInt01").Value = intCount
            oADOCommand.Parameters("Registered").Value = Registered
            oADOCommand.Parameters("ExpiryDate").Value = Me.GetEncryptedIdentifier(ExpDate)
            oADOCommand.Parameters("SpareInt02").Value = MajorVersion
            oADOCommand.Parameters("SpareInt03").Value = MinorVersion
            oADOCommand.Parameters("RegistrationKey").Value = Me.GetEncryptedIdentifier(strKey)
            oADOCommand.Parameters("SpareText01").Value = strProduct
            oADOCommand.ExecuteNonQuery()
            bRet = True
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while updating the information in the License Database." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Adds a tblUserInfo row holding the encrypted user name and the plain product string in the
    ''' RegistrationKey column, the form that checkUserExists and getUsedLicenseCount search for.
    ''' Nothing here prevents a duplicate row for the same user and product, and each such row adds
    ''' one to getUsedLicenseCount.
    ''' </summary>
    Public Function WriteLicensedUser(ByVal strUser As String, ByVal strProduct As String) As Boolean
        Dim bRet As Boolean = False
        Dim strInsertSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADOCommand As OleDb.OleDbCommand
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            strInsertSQL = "INSERT INTO tblUserInfo (UserID,RegistrationKey) VALUES(?,?)"
            oADOConnection.Open()
            oADOCommand = New OleDb.OleDbCommand(strInsertSQL, oADOConnection)
            With oADOCommand.Parameters
                .Add("UserID", OleDb.OleDbType.VarChar)
                .Add("RegistrationKey", OleDb.OleDbType.VarChar)
            End With
            oADOCommand.Parameters("UserID").Value = Me.GetEncryptedIdentifier(strUser)
            oADOCommand.Parameters("RegistrationKey").Value = strProduct
            oADOCommand.ExecuteNonQuery()
            bRet = True
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while writing User information to the License Database." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Deletes every tblUserInfo row for the encrypted user and product. It returns True even when
    ''' no row was deleted.
    ''' </summary>
    Public Function RemoveLicensedUser(ByVal strUser As String, ByVal strProduct As String) As Boolean
        Dim bRet As Boolean = False
        Dim strDeleteSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADOCommand As OleDb.OleDbCommand
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            strDeleteSQL = "DELETE FROM tblUserInfo WHERE UserID=? AND RegistrationKey=?"
            oADOConnection.Open()
            oADOCommand = New OleDb.OleDbCommand(strDeleteSQL, oADOConnection)
            With oADOCommand.Parameters
                .Add("UserID", OleDb.OleDbType.VarChar)
                .Add("RegistrationKey", OleDb.OleDbType.VarChar)
            End With
            oADOCommand.Parameters("UserID").Value = Me.GetEncryptedIdentifier(strUser)
            oADOCommand.Parameters("RegistrationKey").Value = strProduct
            oADOCommand.ExecuteNonQuery()
            bRet = True
        Catch ex As Exception
            Throw New ApplicationException("An error occurred while deleting User information from the License Database." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Returns the Registered flag of the first matching tblLicense row, or False when none
    ''' matches.
    ''' </summary>
    Public Function isRegisteredVersion(ByVal strKey As String, ByVal strProduct As String) As Boolean
        Dim bRet As Boolean = False
        Dim strSelectSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADODataAdapter As OleDb.OleDbDataAdapter
        Dim oADODataSet As DataSet
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            strSelectSQL = "SELECT * FROM tblLicense WHERE SpareText01='" & Replace(strProduct, "'", "''") & "' AND RegistrationKey='" & Me.GetEncryptedIdentifier(strKey).Replace("'", "''") & "'"
            oADOConnection.Open()
            oADODataAdapter = New OleDb.OleDbDataAdapter(strSelectSQL, oADOConnection)
            oADODataSet = New DataSet
            oADODataAdapter.Fill(oADODataSet, "tblLic")
            If oADODataSet.Tables(0).Rows.Count <> 0 Then
                bRet = CType(oADODataSet.Tables("tblLic").Rows(0)("Registered"), Boolean)
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred connecting to the License Database to get the version status." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Decrypts the stored ExpiryDate of the first matching row and parses it as a Date. When no
    ''' row matches, the fixed default set on the next line is returned.
    ''' </summary>
    Public Function getExpiryDate(ByVal strKey As String, ByVal strProduct As String) As Date
        Dim dtRet As Date = CType("1/1/1980", Date)
        Dim strSelectSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADODataAdapter As OleDb.OleDbDataAdapter
        Dim oADODataSet As DataSet
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            strSelectSQL = "SELECT * FROM tblLicense WHERE SpareText01='" & Replace(strProduct, "'", "''") & "' AND RegistrationKey='" & Me.GetEncryptedIdentifier(strKey).Replace("'", "''") & "'"
            oADOConnection.Open()
            oADODataAdapter = New OleDb.OleDbDataAdapter(strSelectSQL, oADOConnection)
            oADODataSet = New DataSet
            oADODataAdapter.Fill(oADODataSet, "tblLic")
            If oADODataSet.Tables(0).Rows.Count <> 0 Then
                ' GetEncryptedIdentifier is its own inverse, so passing the stored text through it
                ' again yields the date string written by WriteLicenses or UpdateLicenses.
                dtRet = CType(Me.GetEncryptedIdentifier(oADODataSet.Tables("tblLic").Rows(0)("ExpiryDate")), Date)
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred connecting to the License Database to get the expiry date." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return dtRet
    End Function

    ''' <summary>
    ''' Returns SpareInt02, the major version stored by WriteLicenses or UpdateLicenses, or 0 when
    ''' no row matches.
    ''' </summary>
    Public Function getMajorVersionInDB(ByVal strKey As String, ByVal strProduct As String) As Integer
        Dim bRet As Integer = 0
        Dim strSelectSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADODataAdapter As OleDb.OleDbDataAdapter
        Dim oADODataSet As DataSet
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            strSelectSQL = "SELECT * FROM tblLicense WHERE SpareText01='" & Replace(strProduct, "'", "''") & "' AND RegistrationKey='" & Me.GetEncryptedIdentifier(strKey).Replace("'", "''") & "'"
            oADOConnection.Open()
            oADODataAdapter = New OleDb.OleDbDataAdapter(strSelectSQL, oADOConnection)
            oADODataSet = New DataSet
            oADODataAdapter.Fill(oADODataSet, "tblLic")
            If oADODataSet.Tables(0).Rows.Count <> 0 Then
                bRet = CType(oADODataSet.Tables("tblLic").Rows(0)("SpareInt02"), Integer)
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred connecting to the License Database to get the major version." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Returns SpareInt03, the minor version stored by WriteLicenses or UpdateLicenses, or 0 when
    ''' no row matches.
    ''' </summary>
    Public Function getMinorVersionInDB(ByVal strKey As String, ByVal strProduct As String) As Integer
        Dim bRet As Integer = 0
        Dim strSelectSQL As String
        Dim oADOConnection As OleDb.OleDbConnection = Nothing
        Dim oADODataAdapter As OleDb.OleDbDataAdapter
        Dim oADODataSet As DataSet
        Try
            oADOConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & sInstallPath & "\reginfo.lic';User ID=;Jet OLEDB:Database Password=YOUR_DB_PASSWORD;Persist Security Info=True")
            strSelectSQL = "SELECT * FROM tblLicense WHERE SpareText01='" & Replace(strProduct, "'", "''") & "' AND RegistrationKey='" & Me.GetEncryptedIdentifier(strKey).Replace("'", "''") & "'"
            oADOConnection.Open()
            oADODataAdapter = New OleDb.OleDbDataAdapter(strSelectSQL, oADOConnection)
            oADODataSet = New DataSet
            oADODataAdapter.Fill(oADODataSet, "tblLic")
            If oADODataSet.Tables(0).Rows.Count <> 0 Then
                bRet = CType(oADODataSet.Tables("tblLic").Rows(0)("SpareInt03"), Integer)
            End If
        Catch ex As Exception
            Throw New ApplicationException("An error occurred connecting to the License Database to get the minor version." & Constants.vbNewLine & Constants.vbNewLine & ex.Message)
        Finally
            CloseDisposeConnection(oADOConnection)
        End Try
        Return bRet
    End Function

    'Class constructor
    Public Sub New(ByRef sPath As String)
        ' The path is stored as given without checks. The database file need not exist yet, and
        ' getDBExists and copyRegInfoFile can be used afterwards to place it.
        sInstallPath = sPath
        m_isRunning = True
    End Sub

    ''' <summary>
    ''' Scrambles a string character by character by XOR with a repeating pad string, so the output
    ''' has the same length as the input. Because XOR with the same mask twice restores the value,
    ''' calling it on its own output returns the original text. Lookups rely on it being
    ''' deterministic, and getExpiryDate relies on it being reversible.
    ''' </summary>
    Public Function GetEncryptedIdentifier(ByRef identifier As String) As String
        Dim strPad As String = ""
        ' Integer division plus one guarantees the repeated pad is at least as long as the
        ' identifier. Example: with pad length L and an identifier exactly L long, L\L+1 gives two
        ' copies, while any identifier shorter than L gets one copy.
        For i As Integer = 1 To Len(identifier) \ Len("$&1@~##^$1**£3)!(¬`,1.;£:") + 1
            strPad = strPad & "$&1@~##^$1**£3)!(¬`,1.;£:"
        Next
        ' Trims the pad to the identifier's length so that the two arrays line up position by
        ' position.
        Dim cPad As Char() = Left$(strPad, Len(identifier)).ToCharArray
        Dim cText As Char() = identifier.ToCharArray

        For i As Integer = LBound(cText) To UBound(cText)
            ' The index is zero-based, and i Mod 2 is 1 at odd positions, which VB treats as True.
            ' Positions 1, 3 and 5 therefore use one offset, and positions 0, 2 and 4 use the
            ' other.
            If i Mod 2 Then
                ' Subtraction binds tighter than Xor, so the offset is taken from the pad
                ' character code first and the result is then XORed with the text character.
                ' Example: a text code of 65 with mask m gives 65 Xor m, and a second pass gives
                ' (65 Xor m) Xor m = 65.
                cText(i) = ChrW(AscW(cText(i).ToString) Xor AscW(cPad(i).ToString) - 26)
            Else
                cText(i) = ChrW(AscW(cText(i).ToString) Xor AscW(cPad(i).ToString) - 20)
            End If
            ' A result of zero means the text character equalled the mask. It is replaced by '@',
            ' so at that position a second pass yields '@' XOR mask instead of the original
            ' character.
            If Asc(cText(i).ToString) = 0 Then cText(i) = Chr(64) ' Guard against ZERO byte generation
        Next
        ' Rebuilds a string from the modified character array.
        Return CType(cText, String)
    End Function


End Class
End Namespace
