Imports System.Runtime.InteropServices

Namespace QW
''' <summary>
''' Each query method calls Connect, runs its commands on m_con, then closes that connection itself.
''' With m_isOnSQL set, every database name passed to Connect is ignored and the configured server
''' database is used. Otherwise the name picks a file in the install folder. The ComVisible
''' attribute keeps this class out of COM registration.
''' </summary>
<ComVisible(False)> _
Public Class Database
    'constants
    Private Const c_dbDefaultTimeout As Integer = 30
    
    Private m_version As Integer = 4
    Private m_build As Integer = 15
    
    Private m_edition As String
    ''' <summary>
    ''' Chooses the SQLOLEDB connection string over the Jet file string. It also makes each query
    ''' prefix its table names with m_dbOwner and a dot.
    ''' </summary>
    Protected m_isOnSQL As Boolean
    Private m_server As String
    Private m_login As String
    Private m_password As String
    Private m_dbName As String
    Protected m_dbOwner As String
    ''' <summary>
    ''' Serves as both the connection timeout on the SQL path and the CommandTimeout of every
    ''' command built here.
    ''' </summary>
    Private m_dbTimeout As Integer
    ''' <summary>
    ''' Replaced by a new connection object on every Connect call. A command built earlier keeps
    ''' pointing at the connection it was created with.
    ''' </summary>
    Protected m_con As OleDb.OleDbConnection

    Private m_conString As String = ""
    Private m_connected As Boolean = False
    ''' <summary>
    ''' Holds the new document ID from the last SplitDocInfo that reached its end. SplitDocInfo
    ''' clears it on entry, so a split that throws leaves it as "".
    ''' </summary>
    Private m_DocSplitComplete As String = ""

    Public Sub New(ByRef sEdition As String, _
               Optional bIsOnSQL As Boolean = False, _
               Optional ByRef sServer As String = "", _
               Optional ByRef sLogin As String = "", _
               Optional ByRef sPassword As String = "", _
               Optional ByRef sDBName As String = "", _
               Optional ByRef sDBOwner As String = "", _
               Optional ByRef sTimeout As String = "")

        m_edition = sEdition
        m_isOnSQL = bIsOnSQL
        m_server = sServer
        m_login = sLogin
        m_password = sPassword
        m_dbName = sDBName
        m_dbOwner = sDBOwner
        ' The default is set before the Try, so text that CInt cannot convert is swallowed and
        ' leaves 30. "45" gives 45, and "abc" keeps 30.
        m_dbTimeout = c_dbDefaultTimeout
        If Not (String.IsNullOrEmpty(sTimeout)) Then
            Try
                m_dbTimeout = CInt(sTimeout)
                ' Nothing compares equal to 0 for an Integer, so a timeout of "0" also falls back
                ' to 30.
                If m_dbTimeout = Nothing Then m_dbTimeout = c_dbDefaultTimeout
            Catch ex As Exception
            End Try

        End If


    End Sub

    Public ReadOnly Property docSplitCompleteID() As String
        Get
            Return m_DocSplitComplete 

        End Get
    End Property

    ''' <summary>
    ''' Returns True once the connection opens. An open failure comes out as an exception, not as
    ''' False. sDatabase is used only on the Jet path, for example "Vendors.mdb" or "Docs.mdb".
    ''' </summary>
    Public Function Connect(Optional ByRef sDatabase As String = "") As Boolean
        Dim retVal = False

        If m_connected Then Disconnect()
        Dim QWpath As String

        If m_isOnSQL Then
            m_conString = "Provider=SQLOLEDB;Server=" + m_server + ";" + "Database=" + m_dbName + ";" + "uid=" + m_login + ";" + "pwd=" + m_password
            'added timeout value only if it was set - otherwise the min is set with default of 30secs in the framework
            If m_dbTimeout <> c_dbDefaultTimeout Then
                ' Only a non-default timeout is written into the string. For example, 60 gives ";
                ' Connect Timeout=60", while 30 adds nothing.
                m_conString += "; Connect Timeout=" + m_dbTimeout.ToString
            End If
        Else
            ' Reads the install folder from the current user's registry. A missing value comes
            ' back as "".
            QWpath = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\QuoteWerks\Version 4", "LastInstallationPath", "")
            ' Guarantees a trailing backslash before the file name is appended: "C:\App" becomes
            ' "C:\App\". An empty path becomes "\".
            If Right(QWpath, 1) <> "\" Then
                QWpath = QWpath + "\"
            End If
            m_conString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & QWpath & sDatabase & "';" & _
                    "User ID=;Persist Security Info=True"

        End If
        m_con = New OleDb.OleDbConnection(m_conString)
        m_con.Open()
        retVal = True
        Return retVal

    End Function


    ''' <summary>
    ''' Closes and disposes m_con only while m_connected is True. It returns True whether or not it
    ''' closed anything.
    ''' </summary>
    Public Function Disconnect() As Boolean
        Dim retVal As Boolean = False
        If m_connected Then
            m_con.Close()
            m_con.Dispose()
            m_conString = ""
            m_connected = False
        End If
        retVal = True
        Return retVal
    End Function


    Public Function TestConnection() As Boolean
        Dim retVal As Boolean = False
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim SQL As String

        ' COUNT(*) returns one row whenever the query runs, so HasRows is True once the table can
        ' be queried. A missing table or a bad login throws rather than returning False.
        If Connect("Vendors.mdb") Then
            If m_isOnSQL Then
                SQL = "SELECT COUNT(*) FROM " & m_dbOwner & ".Vendors"
            Else
                SQL = "SELECT COUNT(*) FROM Vendors"
            End If
            cmd = New OleDb.OleDbCommand(SQL, m_con)
            cmd.CommandTimeout = m_dbTimeout
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                retVal = True
            End If
            cmd.Connection.Close()
            Disconnect()
        End If
        Return retVal
    End Function


    Public Function GetSupplierAccount(ByRef sName As String, ByRef sField As String) As String
        Dim retVal = ""
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim SQL As String

        If Connect("Vendors.mdb") Then
            ' sField is placed into the SQL text as given, so it must be a valid column
            ' expression. The name is bound through the positional "?", and OleDb ignores the
            ' "@name" label.
            SQL = "SELECT " & sField & " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "Vendors" & " WHERE [Name] = ?"
            cmd = New OleDb.OleDbCommand(SQL, m_con)
            cmd.CommandTimeout = m_dbTimeout
            cmd.Parameters.AddWithValue("@name", sName)
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                ' Reads the first matching row only. The field must hold non-null text, because
                ' GetString throws on other types and on DBNull.
                retVal = dr.GetString(0)
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()

        End If
        Return retVal
    End Function


    ''' <summary>
    ''' Matches on a prefix of the name rather than the whole name. The field is read as column 1
    ''' because column 0 is [Name].
    ''' </summary>
    Public Function GetSupplierAccount(ByRef sName As String, ByRef sField As String, ByRef iChars As Integer) As String
        Dim retVal = ""
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim SQL As String
        Dim gotRows As Boolean

        If Connect("Vendors.mdb") Then
            gotRows = False
            SQL = "SELECT [Name], " & sField & " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "Vendors" & " WHERE [Name] LIKE ?"
            cmd = New OleDb.OleDbCommand(SQL, m_con)
            cmd.CommandTimeout = m_dbTimeout
            ' Builds the LIKE pattern from the first iChars characters. For example, "Acme Ltd"
            ' with 4 gives "Acme%". When iChars exceeds the length, Left returns the whole name.
            cmd.Parameters.AddWithValue("@name", Left(sName, iChars) & "%")
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                ' The loop only checks that a first row can be read and stops there. With no ORDER
                ' BY, which matching row that is depends on the provider.
                While dr.Read
                    gotRows = True
                    Exit While
                End While
                If gotRows Then
                    retVal = dr.GetString(1)
                End If
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If

        Return retVal
    End Function

    Public Function GetSupplierInfo(Optional ByRef sAccRef As String = "AccountNumber") As String()
        Dim DS As DataSet = New DataSet()
        ' When Connect does not return True, the caller gets this one-element array holding
        ' Nothing.
        Dim suppliers(0) As String
        If Connect("Vendors.mdb") Then
            Dim cmd As OleDb.OleDbCommand
            Dim strSQL As String
            strSQL = "SELECT [Name] FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "Vendors" & " ORDER BY [Name]"
            cmd = New OleDb.OleDbCommand(strSQL, m_con)
            cmd.CommandTimeout = m_dbTimeout
            Dim DataAdptr As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter()
            DataAdptr.SelectCommand = cmd
            DataAdptr.Fill(DS)
            cmd.Connection.Close()
            Disconnect()
            ' ReDim to Count - 1 gives a zero-length array when the table is empty. Otherwise the
            ' array holds the names in ORDER BY [Name] order.
            ReDim suppliers(DS.Tables(0).Rows.Count - 1)
            For intCounter As Integer = 0 To DS.Tables(0).Rows.Count - 1
                suppliers(intCounter) = DS.Tables(0).Rows(intCounter).Item(0).ToString
            Next
            Return suppliers
        End If
        Return suppliers
    End Function

    ''' <summary>
    ''' Copies the header of sOriginalDocNo under a new number, name and type. It then copies that
    ''' document's items, taking their quantities from sQuantities. The progress bar moves through
    ''' three steps. The new ID is returned and also kept in docSplitCompleteID.
    ''' </summary>
    Public Function SplitDocInfo(ByRef sOriginalDocNo As String, _
                                 ByRef sNewDocType As String, _
                                 ByRef sQuantities As Integer(), _
                                 ByRef pbar As frmProgress, _
                                 ByRef sNewDocName As String, _
                                 ByRef bChangeQuantities As Boolean, _
                                 ByRef sAllocatedQuantityField As String, _
                                 ByRef sNewDocPrefix As String) As String

        'return the newly split out document id

        m_DocSplitComplete = "" ' Reset the variable back to empty before attempting to split a new doc
        Dim sNewDocID As String = ""

        Dim cmd As OleDb.OleDbCommand
        Dim daptr As OleDb.OleDbDataAdapter
        Dim ds As New DataSet
        Dim dsDocs As New DataSet
        Dim strSQL As String, strColumns As String, strDocNo As String
        Dim i As Integer, iCount As Integer
        Dim myDocID As Integer
        Dim myNewDocID As Integer


        pbar.SetMessageText("Collecting document data....")
        pbar.SetMainProcessMin(0)
        pbar.SetMainProcessMax(3)
        pbar.Show()

        If Connect("Docs.mdb") Then

            strSQL = ""
            ' The SELECT is used only to learn the header column names. Because the code checks
            ' the row count, at least one existing header row is required.
            strSQL = "SELECT TOP 1 * FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "DocumentHeaders"
            cmd = New OleDb.OleDbCommand(strSQL, m_con)
            cmd.CommandTimeout = m_dbTimeout
            daptr = New OleDb.OleDbDataAdapter
            daptr.SelectCommand = cmd
            daptr.Fill(dsDocs)
            cmd.Connection.Close()
            cmd.Connection.Open()

            strColumns = ""
            If dsDocs.Tables(0).Rows.Count = 0 Then
                Throw New Exception("Document Header Column List could not be generated")
            End If
            For i = 0 To dsDocs.Tables(0).Columns.Count - 1

                ' The Do While with an immediate Exit Do works as an If. A column is added to the
                ' copy list unless it is one of the five that the INSERT sets itself, compared
                ' without case.
                Do While (0 <> String.Compare("DocName", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare("DocType", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare("DocNo", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare("ID", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare("ConvertedRef", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True))

                    strColumns = strColumns & dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString() & ","
                    Exit Do
                Loop
            Next

            ' The new number is the first 4 characters of the prefix plus the counter padded to 4
            ' digits. Prefix "QT" with counter 57 gives "QT0057", and "QUOTE" gives "QUOT0057".
            ' Counters above 9999 print in full.
            strDocNo = Left(sNewDocPrefix, 4) & Format(GetNextDocumentNumber(sNewDocType), "0000")
            strSQL = "INSERT INTO " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "DocumentHeaders (" & strColumns & "DocName, DocNo, DocType, ConvertedRef)    "

            ' make sure to get the "Doc Number Prefix" from the new document type selected for the DocNo, not the original document
            strSQL = strSQL & "SELECT " & strColumns & " '" & StripDBUnwantedChars(sNewDocName) & "' , '" & StripDBUnwantedChars(strDocNo) & "' , '" & StripDBUnwantedChars(sNewDocType) & "' , '" & StripDBUnwantedChars(sOriginalDocNo) & "'"

            ' INSERT...SELECT copies every listed column from the original row. It adds the new
            ' name, number and type, and stores the original DocNo in ConvertedRef. Each literal
            ' goes through StripDBUnwantedChars first.
            strSQL = strSQL & " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "DocumentHeaders" & " WHERE DocNo = '" & StripDBUnwantedChars(sOriginalDocNo) & "'"

            cmd.CommandText = strSQL
            'Duplicate the Document Header
            cmd.ExecuteScalar()
            cmd.Connection.Close()


            pbar.SetMessageText("Filtering document data....")
            pbar.IncrementMainProcess(1)

            'Copy Across document Items if any selected items to create new document
            cmd.Connection.Open()

            ' Both lookups return -1 when no header has that DocNo, which the checks below turn
            ' into exceptions. The new number must already be inserted before its ID can be found.
            myDocID = GetDocumentID(sOriginalDocNo)
            myNewDocID = GetDocumentID(strDocNo)

            If myDocID < 0 Then Throw New ApplicationException("Create Document In QuoteWerks: Get Document ID for original document returned an invalid value. Document Item/s will not be created.")

            If myNewDocID < 0 Then Throw New ApplicationException("Create Document In QuoteWerks: Get Document ID returned an invalid value. Document Item/s will not be created.")

            ' Rows come back ordered by ID. sQuantities is indexed by position in this order, so
            ' it needs at least as many entries as the original document has items.
            strSQL = "Select ReplicationID, ID From DocumentItems Where DocID= " & myDocID.ToString & " Order By ID"

            cmd.CommandText = strSQL
            daptr.SelectCommand = cmd

            daptr.Fill(ds)
            cmd.Connection.Close()
            cmd.Connection.Open()

            ' A header copied by the INSERT above stays in place when this throws.
            If ds.Tables(0).Rows.Count = 0 Then
                Throw New Exception("No Document Items found for Document: " & sOriginalDocNo)
            End If

            pbar.SetMessageText("Creating new document....")
            pbar.IncrementMainProcess(1)

            cmd.Connection.Close()
            dsDocs = New DataSet
            strSQL = "Select Top 1 * FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & " DocumentItems"
            cmd = New OleDb.OleDbCommand(strSQL, m_con)
            cmd.CommandTimeout = m_dbTimeout
            daptr = New OleDb.OleDbDataAdapter
            daptr.SelectCommand = cmd
            daptr.Fill(dsDocs)
            cmd.Connection.Close()
            cmd.Connection.Open()

            If dsDocs.Tables(0).Rows.Count = 0 Then
                Throw New Exception("Document Item Column List could not be generated")
            End If

            strColumns = ""
            For i = 0 To dsDocs.Tables(0).Columns.Count - 1

                ' The columns left out here are the quantity, document link, identity,
                ' ReplicationID, CMOppRecID and the allocated-quantity field. The INSERT either
                ' sets these or lets the database generate them.
                Do While (0 <> String.Compare("QtyBase", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare("DocID", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare("ID", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare("ReplicationID", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare("CMOppRecID", dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True)) _
                And (0 <> String.Compare(sAllocatedQuantityField, dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString(), True))

                    strColumns = strColumns & dsDocs.Tables(0).Columns.Item(i).ColumnName.ToString() & ","
                    Exit Do

                Loop
            Next

            ' An entry of -1 in sQuantities leaves that item out of the new document. Any other
            ' value becomes the copy's QtyBase.
            For iCount = 0 To ds.Tables(0).Rows.Count - 1

                ' potentially we dont add any items to the new document
                If sQuantities(iCount) <> -1 Then
                    'Adding document item
                    strSQL = "INSERT INTO " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "DocumentItems (" & strColumns
                    strSQL += "QtyBase, DocID, " & sAllocatedQuantityField & ")    "
                    strSQL += "SELECT " & strColumns & sQuantities(iCount).ToString & ", " & myNewDocID.ToString & ", ''"
                    ' Each item is copied from the row with the source item's ReplicationID. The
                    ' allocated-quantity field on the copy is set to ''.
                    strSQL += " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "DocumentItems" & " WHERE ReplicationID = '" & ds.Tables(0).Rows(iCount).Item(0).ToString & "'"

                    cmd.CommandText = strSQL
                    'execute statement - i.e. back up a Doc Item for new Document
                    cmd.ExecuteScalar()
                End If
            Next iCount
            cmd.Connection.Close()


            Disconnect()

            pbar.SetMessageText("Finishing new document....")
            pbar.IncrementMainProcess(1)
            'This preserves the newly created doc id as a global variable for the framework (from this API) to retrieve
            m_DocSplitComplete = myNewDocID.ToString
            sNewDocID = myNewDocID.ToString
        End If

        Return sNewDocID
    End Function


    ''' <summary>
    ''' The counter column name is built from the document type. For example, "QUOTE" reads
    ''' NextQUOTENumber. The method returns the value read before the increment, and 0 when the
    ''' table has no rows.
    ''' </summary>
    Private Function GetNextDocumentNumber(ByRef sType As String) As Integer
        Dim retVal As Integer = 0
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim SQL As String

        If Connect("Docs.mdb") Then
            SQL = "SELECT " & "Next" & sType & "Number" & " FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "DocumentNumbering"
            cmd = New OleDb.OleDbCommand(SQL, m_con)
            cmd.CommandTimeout = m_dbTimeout
            dr = cmd.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                retVal = dr.GetInt32(0)
                dr.Close()

                ' Without a WHERE clause, the increment applies to every row of the numbering
                ' table. The read and the update run as two separate statements.
                SQL = "UPDATE " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "DocumentNumbering" & " SET Next" & sType & "Number = Next" & sType & "Number + 1"
                cmd.CommandText = SQL
                cmd.ExecuteScalar()
            End If
            cmd.Connection.Close()
            Disconnect()
        End If

        Return retVal
    End Function
    Private Function GetDocumentID(ByRef sDocNo As String) As Integer
        Dim retVal As Integer = -1
        Dim cmd As OleDb.OleDbCommand
        Dim dr As OleDb.OleDbDataReader
        Dim SQL As String

        If Connect("Docs.mdb") Then
            ' The SQL Server path uses a positional "?". The Jet path writes a named-looking
            ' marker, and Jet binds it by position to the single parameter added below.
            SQL = "SELECT [ID] FROM " & IIf(m_isOnSQL, m_dbOwner & ".", "") & "DocumentHeaders" & " WHERE DocNo = " & IIf(m_isOnSQL, "?", "@docNo")
            cmd = New OleDb.OleDbCommand(SQL, m_con)
            cmd.CommandTimeout = m_dbTimeout
            cmd.Parameters.AddWithValue("@docNo", sDocNo)
            dr = cmd.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                ' The ID column must hold a 32-bit integer, because GetInt32 throws on any other
                ' type.
                retVal = dr.GetInt32(0)
            End If
            dr.Close()
            cmd.Connection.Close()
            Disconnect()
        End If
        Return retVal
    End Function


    ''' <summary>
    ''' blnFilter is text converted to Boolean, so "True" or "False" work and other text throws. As
    ''' an example, ("True", "Begins With", "Name", "O'Neil") gives "Name LIKE 'O''Neil%'". Any
    ''' unrecognised filter, or a False flag, gives an equality test.
    ''' </summary>
    Public Function GetSQLExpression(ByRef blnFilter As String, ByRef strFilter As String, ByRef strField As String, ByRef strValue As String)
        Dim strLiteral As String = StripDBUnwantedChars(strValue)
        If blnFilter Then
            Select Case strFilter
                Case "Like", "Contains"
                    Return strField & " LIKE " & "'%" & strLiteral & "%'"

                Case "Begins With"
                    Return strField & " LIKE " & "'" & strLiteral & "%'"

                Case "Ends With"
                    Return strField & " LIKE " & "'%" & strLiteral & "'"
                Case Else
                    Return strField & " = " & "'" & strLiteral & "'"
            End Select
        Else
            Return strField & " = " & "'" & strLiteral & "'"
        End If

    End Function

    ''' <summary>
    ''' The caller's ds is replaced by a new DataSet with a table named strTable. m_con stays open
    ''' afterwards. The adapter uses its default command timeout, not m_dbTimeout.
    ''' </summary>
    Public Function GetDataset(ByRef ds As DataSet, ByRef strDatabase As String, ByRef strTable As String, ByRef strSQL As String) As Boolean

        Dim retVal As Boolean = False

        If Connect(strDatabase) Then
            Dim dpt As New OleDb.OleDbDataAdapter(strSQL, m_con)

            ds = New DataSet
            dpt.Fill(ds, strTable)
            retVal = True

        End If

        Return retVal

    End Function

    ''' <summary>
    ''' This works like GetDataset, but fills a new unnamed DataTable and applies m_dbTimeout. It
    ''' too leaves m_con open.
    ''' </summary>
    Public Function GetDataTable(ByRef dt As DataTable, ByRef strDatabase As String, ByRef strTable As String, ByRef strSQL As String) As Boolean
        Dim retVal As Boolean = False

        If Connect(strDatabase) Then
            Dim Cmd As New OleDb.OleDbCommand(strSQL, m_con)
            Cmd.CommandTimeout = m_dbTimeout
            Dim DataAdptr As OleDb.OleDbDataAdapter = New OleDb.OleDbDataAdapter()
            DataAdptr.SelectCommand = Cmd
            dt = New DataTable()
            DataAdptr.Fill(dt)
            retVal = True
        End If

        Return retVal
    End Function


    'replaces any characters that db will sort of misinterpet when inserting / updating
    Public Function StripDBUnwantedChars(ByRef str As String) As String
        Dim retVal As String = str
        ' Each single quote is doubled so it reads as one quote inside a SQL literal. For example,
        ' "O'Neil" becomes "O''Neil". No other characters are changed.
        retVal = Replace(retVal, "'", "''")
        Return retVal
    End Function
End Class
End Namespace
