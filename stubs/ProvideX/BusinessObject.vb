' Stand-in for the business objects of Sage MAS 90 (ProvideX), a host these machines lack: the
' *_svc (look-up), *_bus (create/update) and *_ui (maintenance task) objects that the script's
' NewObject gives, all served by one class over the family's table file in the company folder.
' Every n* member returns nonzero on success and 0 on failure, with sLastErrorNum/sLastErrorMsg set.
Imports System.Globalization
Imports System.Text.RegularExpressions

''' <summary>What every ProvideX object has: the last error, a current record and its fields.</summary>
Public MustInherit Class PvxObject

    Protected m_row As Dictionary(Of String, String)
    Protected m_keys As String() = {}
    Private m_errNum As String = ""
    Private m_errMsg As String = ""

    Public ReadOnly Property sLastErrorNum As String
        Get
            Return m_errNum
        End Get
    End Property

    Public ReadOnly Property sLastErrorMsg As String
        Get
            Return m_errMsg
        End Get
    End Property

    Friend Overridable Function Fail(sNum As String, sMsg As String) As Integer
        m_errNum = sNum
        m_errMsg = sMsg
        Return 0
    End Function

    ''' <summary>Gives a "$" column as text and any other as a number.</summary>
    Public Function nGetValue(sField As String, ByRef vValue As Object) As Integer
        If m_row Is Nothing Then Return Fail("NoRecord", "There is no current record.")
        If Not m_row.ContainsKey(sField) Then Return Fail("NoColumn", "Column " & sField & " not found.")
        vValue = If(sField.EndsWith("$"), CObj(m_row(sField)), Table.Number(m_row(sField)))
        Return 1
    End Function

    ''' <summary>Sets a column of the current record; a key column can't change, a "...Date$" takes
    ''' YYYYMMDD, a number column takes only a number.</summary>
    Public Function nSetValue(sField As String, vValue As Object) As Integer
        If m_row Is Nothing Then Return Fail("NoRecord", "There is no current record.")
        If Not m_row.ContainsKey(sField) Then Return Fail("NoColumn", "Column " & sField & " not found.")
        Dim sValue As String
        If sField.EndsWith("$") Then
            sValue = If(vValue Is Nothing, "", CStr(vValue))
            Dim d As Date
            If sField.EndsWith("Date$", StringComparison.OrdinalIgnoreCase) And sValue <> "" And
               Not Date.TryParseExact(sValue, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
                Return Fail("BadDate", sField & ": """ & sValue & """ is not a date (YYYYMMDD).")
            End If
        ElseIf IsNumeric(vValue) Then
            sValue = CDbl(vValue).ToString(CultureInfo.InvariantCulture)
        Else
            Return Fail("BadNumber", sField & ": """ & CStr(vValue) & """ is not a number.")
        End If
        If m_keys.Contains(sField, StringComparer.OrdinalIgnoreCase) AndAlso m_row(sField) <> sValue Then
            Return Fail("KeyColumn", "Key column " & sField & " can't be changed.")
        End If
        m_row(sField) = sValue
        Return 1
    End Function

    Public Function DropObject() As Integer
        m_row = Nothing
        Return 1
    End Function

End Class

''' <summary>One *_svc, *_bus or *_ui object over the table of its family.</summary>
Public Class BusinessObject
    Inherits PvxObject

    Private Shared ReadOnly Sep As String = Chr(138)

    Private ReadOnly m_session As Session
    Private ReadOnly m_family As Family
    Private ReadOnly m_lines As Lines
    Private m_index As String = ""
    Private m_batch As String = ""

    Friend Sub New(ss As Session, fam As Family)
        m_session = ss
        m_family = fam
        m_keys = fam.Keys
        If fam.HasLines Then m_lines = New Lines(Me, fam.Name & "Detail", fam.Keys)
    End Sub

    Friend ReadOnly Property Session As Session
        Get
            Return m_session
        End Get
    End Property

    Friend ReadOnly Property Row As Dictionary(Of String, String)
        Get
            Return m_row
        End Get
    End Property

    Private Function Data() As Table
        Return m_session.OpenTable(m_family.Name)
    End Function

    ''' <summary>The first record whose key (the key columns run together), or whose sColumn if
    ''' one is given, equals sKey.</summary>
    Private Function Locate(t As Table, sKey As String, Optional sColumn As String = "") As Dictionary(Of String, String)
        Return t.Rows.Find(Function(r) If(sColumn = "", m_family.KeyOf(r), r(sColumn)) = sKey)
    End Function

#Region " Look-up "

    ''' <summary>Makes nFind look up by another column: "K" plus the column name without "$"
    ''' (e.g. "KCountryName").</summary>
    Public Function nSetIndex(sIndex As String) As Integer
        Dim sName As String = Mid(sIndex, 2)
        Dim sCol As String = Data().Columns.Find(Function(c) String.Equals(c.TrimEnd("$"c), sName, StringComparison.OrdinalIgnoreCase))
        If sCol Is Nothing Then Return Fail("NoIndex", "Index " & sIndex & " not found.")
        m_index = sCol
        Return 1
    End Function

    ''' <summary>Makes the record with this key, or this value in the nSetIndex column, the current one.</summary>
    Public Function nFind(sKey As String) As Integer
        m_row = Locate(Data(), sKey, m_index)
        If m_row Is Nothing Then Return Fail("NotFound", "Record " & sKey & " not found in " & m_family.Name & ".")
        Return 1
    End Function

    ''' <summary>Lists two columns of the records that pass sFilter (terms Column$ = "text" or
    ''' Column = number, joined by AND) and whose key lies between sBegin and sEnd (either may be
    ''' empty), in key order. Each list is "{", then every value after a Chr(138), then "}". Returns
    ''' the number of records.</summary>
    Public Function nGetResultSets(sColumn1 As String, sColumn2 As String, ByRef sList1 As String, ByRef sList2 As String,
                                   sFilter As String, sBegin As String, sEnd As String) As Integer
        sList1 = ""
        sList2 = ""
        Dim t As Table = Data()
        Dim row As Dictionary(Of String, String) = t.NewRow()
        For Each sCol As String In {sColumn1, sColumn2}
            If Not row.ContainsKey(sCol) Then Return Fail("NoColumn", "Column " & sCol & " not found.")
        Next
        Dim terms As List(Of String()) = ParseFilter(sFilter)
        If terms Is Nothing Then Return Fail("BadFilter", "Filter not understood: " & sFilter)
        For Each term As String() In terms
            If Not row.ContainsKey(term(0)) Then Return Fail("NoColumn", "Column " & term(0) & " not found.")
        Next
        Dim found As List(Of Dictionary(Of String, String)) = t.Rows.Where(
            Function(r) (sBegin = "" OrElse String.CompareOrdinal(m_family.KeyOf(r), sBegin) >= 0) AndAlso
                        (sEnd = "" OrElse String.CompareOrdinal(m_family.KeyOf(r), sEnd) <= 0) AndAlso
                        terms.All(Function(term) Matches(r(term(0)), term))).
            OrderBy(Function(r) m_family.KeyOf(r), StringComparer.Ordinal).ToList()
        If found.Count = 0 Then Return Fail("NoRecords", "No records found in " & m_family.Name & ".")
        sList1 = "{" & String.Concat(found.Select(Function(r) Sep & r(sColumn1))) & "}"
        sList2 = "{" & String.Concat(found.Select(Function(r) Sep & r(sColumn2))) & "}"
        Return found.Count
    End Function

    ''' <summary>Each term as {column, text} for a quoted value or {column, number, "N"}.</summary>
    Private Shared Function ParseFilter(sFilter As String) As List(Of String())
        Dim rx As New Regex("\G\s*(\w+\$?)\s*=\s*(?:""((?:[^""]|"""")*)""|([-+]?[\d.,]+))\s*(?:AND\b|$)", RegexOptions.IgnoreCase)
        Dim terms As New List(Of String())
        Dim iPos As Integer = 0
        Do While sFilter.Substring(iPos).Trim() <> ""
            Dim m As Match = rx.Match(sFilter, iPos)
            If Not m.Success Then Return Nothing
            If m.Groups(3).Success Then
                Dim d As Double
                If Not Double.TryParse(m.Groups(3).Value, NumberStyles.Float, CultureInfo.CurrentCulture, d) Then Return Nothing
                terms.Add({m.Groups(1).Value, d.ToString("R", CultureInfo.InvariantCulture), "N"})
            Else
                terms.Add({m.Groups(1).Value, m.Groups(2).Value.Replace("""""", """")})
            End If
            iPos = m.Index + m.Length
        Loop
        Return terms
    End Function

    Private Shared Function Matches(sValue As String, term As String()) As Boolean
        If term.Length > 2 Then Return Table.Number(sValue) = Table.Number(term(1))
        Return sValue = term(1)
    End Function

#End Region

#Region " Create and update "

    ''' <summary>Makes the record with this key current: the stored one (returns 1) or a new one
    ''' holding only the key (returns 2).</summary>
    Public Function nSetKey(sKey As String) As Integer
        m_row = Nothing
        If m_lines IsNot Nothing Then m_lines.Clear()
        Dim asValues As String() = m_family.SplitKey(sKey)
        If asValues Is Nothing Then Return Fail("BadKey", "Key """ & sKey & """ is incomplete for " & m_family.Name & ".")
        Dim t As Table = Data()
        Dim found As Dictionary(Of String, String) = Locate(t, sKey)
        If found IsNot Nothing Then
            m_row = New Dictionary(Of String, String)(found, StringComparer.OrdinalIgnoreCase)
            Return 1
        End If
        m_row = t.NewRow()
        For i As Integer = 0 To m_keys.Length - 1
            m_row(m_keys(i)) = asValues(i)
        Next
        Return 2
    End Function

    ''' <summary>Stores the current record (and the lines written since nSetKey) and clears it.</summary>
    Public Function nWrite() As Integer
        If m_row Is Nothing Then Return Fail("NoRecord", "There is no current record.")
        If m_batch <> "" And m_row.ContainsKey("BatchNo$") Then m_row("BatchNo$") = m_batch
        Dim t As Table = Data()
        Dim sKey As String = m_family.KeyOf(m_row)
        Dim i As Integer = t.Rows.FindIndex(Function(r) m_family.KeyOf(r) = sKey)
        If i >= 0 Then t.Rows(i) = m_row Else t.Rows.Add(m_row)
        t.Save()
        If m_lines IsNot Nothing Then m_lines.Save()
        m_row = Nothing
        Return 1
    End Function

    ''' <summary>The lines of a document family (Nothing for other families).</summary>
    Public ReadOnly Property oLines As Lines
        Get
            Return m_lines
        End Get
    End Property

    Public Function nGetNextSalesOrderNo(ByRef sNo As String) As Integer
        Return NextNumber(m_family.Name, sNo)
    End Function

    Public Function nGetNextInvoiceNo(ByRef sNo As String) As Integer
        Return NextNumber(m_family.Name, sNo)
    End Function

    Public Function nGetNextPurchaseOrderNo(ByRef sNo As String) As Integer
        Return NextNumber(m_family.Name, sNo)
    End Function

    ''' <summary>Takes the next number for sObject from the NextNumber table and counts it on,
    ''' keeping its width ("0000101" is followed by "0000102").</summary>
    Private Function NextNumber(sObject As String, ByRef sNo As String) As Integer
        Dim t As Table = m_session.OpenTable("NextNumber")
        Dim row As Dictionary(Of String, String) = t.Rows.Find(Function(r) String.Equals(r("Object$"), sObject, StringComparison.OrdinalIgnoreCase))
        If row Is Nothing Then Return Fail("NoNextNumber", "No next number kept for " & sObject & ".")
        sNo = row("NextNo$")
        row("NextNo$") = (CLng(sNo) + 1).ToString(New String("0"c, sNo.Length))
        t.Save()
        Return 1
    End Function

    ''' <summary>Opens a new batch, numbered from the NextNumber table, in the family's Batch table;
    ''' later writes carry its number in BatchNo$.</summary>
    Public Function nSelectNewBatch(ByRef sBatchNo As String, sPrivate As String, sComment As String) As Integer
        If Not File.Exists(m_session.TablePath(m_family.Name & "Batch")) Then Return Fail("NoBatch", m_family.Name & " has no batches.")
        Dim sNo As String = ""
        If NextNumber(m_family.Name & "Batch", sNo) = 0 Then Return 0
        Dim t As Table = m_session.OpenTable(m_family.Name & "Batch")
        Dim row As Dictionary(Of String, String) = t.NewRow()
        row("BatchNo$") = sNo
        row("PrivateBatch$") = sPrivate
        row("Comment$") = sComment
        t.Rows.Add(row)
        t.Save()
        sBatchNo = sNo
        m_batch = sNo
        Return 1
    End Function

    Public Function nSelectBatch(sBatchNo As String) As Integer
        If Not File.Exists(m_session.TablePath(m_family.Name & "Batch")) Then Return Fail("NoBatch", m_family.Name & " has no batches.")
        If Not m_session.OpenTable(m_family.Name & "Batch").Rows.Exists(Function(r) r("BatchNo$") = sBatchNo) Then
            Return Fail("NoBatch", "Batch " & sBatchNo & " not found.")
        End If
        m_batch = sBatchNo
        Return 1
    End Function

#End Region

    ''' <summary>The maintenance task of a *_ui object on one record; with no screen here, it only
    ''' checks that the record is there.</summary>
    Public Function nProcess(sKey As String) As Integer
        If Locate(Data(), sKey) Is Nothing Then Return Fail("NotFound", "Record " & sKey & " not found in " & m_family.Name & ".")
        Return 1
    End Function

End Class

''' <summary>The lines of a document: nAddLine starts one, nWrite keeps it; the header's nWrite
''' stores them in the Detail table, numbered on in LineKey$ after the document's stored lines.</summary>
Public Class Lines
    Inherits PvxObject

    Private ReadOnly m_header As BusinessObject
    Private ReadOnly m_table As String
    Private ReadOnly m_headerKeys As String()
    Private ReadOnly m_written As New List(Of Dictionary(Of String, String))

    Friend Sub New(header As BusinessObject, sTable As String, asHeaderKeys As String())
        m_header = header
        m_table = sTable
        m_headerKeys = asHeaderKeys
        m_keys = asHeaderKeys.Concat({"LineKey$"}).ToArray()
    End Sub

    ''' <summary>An error here is also the header object's last error.</summary>
    Friend Overrides Function Fail(sNum As String, sMsg As String) As Integer
        m_header.Fail(sNum, sMsg)
        Return MyBase.Fail(sNum, sMsg)
    End Function

    Public Function nAddLine() As Integer
        m_row = Nothing
        If m_header.Row Is Nothing Then Return Fail("NoRecord", "There is no current document.")
        m_row = m_header.Session.OpenTable(m_table).NewRow()
        For Each sCol As String In m_headerKeys
            m_row(sCol) = m_header.Row(sCol)
        Next
        Return 1
    End Function

    Public Function nWrite() As Integer
        If m_row Is Nothing Then Return Fail("NoRecord", "There is no current line.")
        If Not m_written.Contains(m_row) Then m_written.Add(m_row)
        Return 1
    End Function

    Friend Sub Clear()
        m_written.Clear()
        m_row = Nothing
    End Sub

    Friend Sub Save()
        If m_written.Count > 0 Then
            Dim t As Table = m_header.Session.OpenTable(m_table)
            Dim iLine As Integer = t.Rows.Where(Function(r) m_headerKeys.All(Function(k) r(k) = m_written(0)(k))).Count()
            For Each row As Dictionary(Of String, String) In m_written
                iLine += 1
                row("LineKey$") = iLine.ToString("000000")
                t.Rows.Add(row)
            Next
            t.Save()
        End If
        Clear()
    End Sub

End Class
