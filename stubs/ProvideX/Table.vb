' Stand-in for the data files of Sage MAS 90 (ProvideX), a host these machines lack.
'
' A table is a plain text file <name>.txt: the first line names the columns (a name ending in "$"
' holds text, any other name a number), each further line is one record; cells are separated by
' tabs, and a tab, line break or backslash inside a cell is written \t, \n, \r or \\. Numbers are
' written with "." as the decimal point.
Imports System.Globalization
Imports System.Text

Friend Class Table

    Public ReadOnly FilePath As String
    Public ReadOnly Columns As New List(Of String)
    Public ReadOnly Rows As New List(Of Dictionary(Of String, String))

    Public Sub New(sPath As String)
        FilePath = sPath
        Dim asLines As String() = File.ReadAllLines(sPath, Encoding.UTF8)
        Columns.AddRange(asLines(0).Split(ControlChars.Tab))
        For Each sLine As String In asLines.Skip(1)
            If sLine = "" Then Continue For
            Dim asCells As String() = sLine.Split(ControlChars.Tab)
            Dim row As Dictionary(Of String, String) = NewRow()
            For i As Integer = 0 To Math.Min(asCells.Length, Columns.Count) - 1
                row(Columns(i)) = Unescape(asCells(i))
            Next
            Rows.Add(row)
        Next
    End Sub

    ''' <summary>An empty record with every column of the table; column names match in any case.</summary>
    Public Function NewRow() As Dictionary(Of String, String)
        Dim row As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each sCol As String In Columns
            row(sCol) = ""
        Next
        Return row
    End Function

    Public Sub Save()
        Dim asLines As New List(Of String) From {String.Join(ControlChars.Tab, Columns)}
        For Each row As Dictionary(Of String, String) In Rows
            asLines.Add(String.Join(ControlChars.Tab, Columns.Select(Function(c) Escape(row(c)))))
        Next
        File.WriteAllLines(FilePath, asLines, New UTF8Encoding(False))
    End Sub

    Private Shared Function Escape(s As String) As String
        Return s.Replace("\", "\\").Replace(ControlChars.Tab, "\t").Replace(ControlChars.Cr, "\r").Replace(ControlChars.Lf, "\n")
    End Function

    Private Shared Function Unescape(s As String) As String
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Do While i < s.Length
            If s(i) = "\"c AndAlso i + 1 < s.Length Then
                i += 1
                Select Case s(i)
                    Case "t"c : sb.Append(ControlChars.Tab)
                    Case "r"c : sb.Append(ControlChars.Cr)
                    Case "n"c : sb.Append(ControlChars.Lf)
                    Case Else : sb.Append(s(i))
                End Select
            Else
                sb.Append(s(i))
            End If
            i += 1
        Loop
        Return sb.ToString()
    End Function

    ''' <summary>A stored number, or 0 for an empty cell.</summary>
    Public Shared Function Number(s As String) As Double
        Return If(s = "", 0, Double.Parse(s, CultureInfo.InvariantCulture))
    End Function

End Class

''' <summary>
''' An object family: the table behind the *_svc, *_bus and *_ui objects of one name, its key
''' columns, and whether it has lines (kept in the table <name>Detail, keyed by the header's key
''' columns and LineKey$). A key column with a width takes that many characters of a key string;
''' the one without a width takes the rest.
''' </summary>
Friend Class Family

    Private Shared ReadOnly s_list As String() = {
        "AR_Division: ARDivisionNo$", "AR_Customer: ARDivisionNo$ 2, CustomerNo$",
        "AR_SalesPerson: SalespersonDivisionNo$ 2, SalespersonNo$", "AR_TermsCode: TermsCode$",
        "AP_Division: APDivisionNo$", "AP_Vendor: APDivisionNo$ 2, VendorNo$", "AP_TermsCode: TermsCode$",
        "CI_ItemCode: ItemCode$", "CI_UnitOfMeasure: UnitOfMeasure$", "IM_AliasItem: ItemCode$, AliasItemNo$",
        "IM_ProductLine: ProductLine$", "IM_PriceCode: PriceCode$", "IM_Warehouse: WarehouseCode$",
        "IM_WarrantyCode: WarrantyCode$", "SY_Country: CountryCode$", "SY_State: StateCode$",
        "SY_SalesTaxClass: TaxClass$", "SY_SalesTaxSchedule: TaxSchedule$",
        "SY_SalesTaxScheduleDetail: TaxSchedule$, TaxCode$", "SY_SalesTaxCodeDetail: TaxCode$, TaxClass$",
        "SO_ShippingRate: ShippingCode$", "GL_Account: AccountKey$",
        "SO_SalesOrder+: SalesOrderNo$", "SO_Invoice+: InvoiceNo$", "AR_Invoice+: InvoiceNo$, InvoiceType$ 2",
        "PO_PurchaseOrder+: PurchaseOrderNo$"}

    Public Shared ReadOnly All As List(Of Family) = s_list.Select(Function(s) New Family(s)).ToList()

    Public ReadOnly Name As String
    Public ReadOnly HasLines As Boolean
    Public ReadOnly Keys As String()
    Private ReadOnly m_widths As Integer()

    Private Sub New(sSpec As String)
        Dim asParts As String() = sSpec.Split(":"c)
        HasLines = asParts(0).EndsWith("+")
        Name = asParts(0).TrimEnd("+"c)
        Dim asKeys As String()() = asParts(1).Split(","c).Select(Function(k) k.Trim().Split(" "c)).ToArray()
        Keys = asKeys.Select(Function(k) k(0)).ToArray()
        m_widths = asKeys.Select(Function(k) If(k.Length > 1, CInt(k(1)), 0)).ToArray()
    End Sub

    ''' <summary>The family of an object name such as "ar_customer_svc" (any case), or Nothing.</summary>
    Public Shared Function Find(sObjectName As String, ByRef sKind As String) As Family
        Dim i As Integer = sObjectName.LastIndexOf("_"c)
        If i < 0 Then Return Nothing
        sKind = sObjectName.Substring(i + 1).ToLowerInvariant()
        If sKind <> "svc" And sKind <> "bus" And sKind <> "ui" Then Return Nothing
        Dim sName As String = sObjectName.Substring(0, i)
        Return All.Find(Function(f) String.Equals(f.Name, sName, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Function KeyOf(row As Dictionary(Of String, String)) As String
        Return String.Concat(Keys.Select(Function(k) row(k)))
    End Function

    ''' <summary>Cuts a key string into its key column values, or returns Nothing when one would be empty.</summary>
    Public Function SplitKey(sKey As String) As String()
        Dim iRest As Integer = sKey.Length - m_widths.Sum()
        Dim asValues(Keys.Length - 1) As String
        Dim iPos As Integer = 0
        For i As Integer = 0 To Keys.Length - 1
            Dim iLen As Integer = If(m_widths(i) > 0, m_widths(i), iRest)
            If iLen <= 0 OrElse iPos + iLen > sKey.Length Then Return Nothing
            asValues(i) = sKey.Substring(iPos, iLen)
            iPos += iLen
        Next
        Return asValues
    End Function

End Class
