Imports hit.CRM
Imports hit.Document
Imports hit.SageMAS90

Public Class SageTests

    ''' <summary>Functions on a fresh copy of the ProvideX stand-in's sample home (company ABC).</summary>
    Private Shared Function Sage(Optional sPassword As String = "demo123") As Functions
        ' Each call copies the sample home into its own random temp folder, so tests never see
        ' each other's writes.
        Dim sHome As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleHome"), sHome)
        ' The company code ABC is also the folder name under which Rows and DropColumn find the
        ' table files.
        Return New Functions("demo", sPassword, sHome, "ABC")
    End Function

    ''' <summary>The records of a stand-in table whose column sColumn holds sValue.</summary>
    Private Shared Function Rows(f As Functions, sTable As String, sColumn As String, sValue As String) As List(Of Dictionary(Of String, String))
        Dim asLines As String() = File.ReadAllLines(Path.Combine(f.Home, "ABC", sTable & ".txt"))
        Dim asCols As String() = asLines(0).Split(ControlChars.Tab)
        ' Each record becomes a column-to-value dictionary, pairing names with cells up to the
        ' shorter of the two. A column name absent from the file throws KeyNotFoundException when
        ' the filter reads it.
        Return asLines.Skip(1).Select(Function(l) asCols.Zip(l.Split(ControlChars.Tab), Function(c, v) New KeyValuePair(Of String, String)(c, v)).ToDictionary(Function(p) p.Key, Function(p) p.Value)).
            Where(Function(r) r(sColumn) = sValue).ToList()
    End Function

    Private Shared Function Items(f As Functions, sTable As String, sColumn As String, sValue As String) As String()
        ' The item codes come back in file order, so the assertions also check the order in which
        ' lines were written.
        Return Rows(f, sTable, sColumn, sValue).Select(Function(r) r("ItemCode$")).ToArray()
    End Function

    ''' <summary>Takes a column out of a stand-in table, so that MAS refuses every value set in it.</summary>
    Private Shared Sub DropColumn(f As Functions, sTable As String, sColumn As String)
        Dim sFile As String = Path.Combine(f.Home, "ABC", sTable & ".txt")
        Dim asLines As String() = File.ReadAllLines(sFile)
        ' IndexOf returns -1 for an absent column. In that case no index matches and every line is
        ' rewritten unchanged.
        Dim i As Integer = Array.IndexOf(asLines(0).Split(ControlChars.Tab), sColumn)
        ' The same position is removed from the header and from every record, so the remaining
        ' columns stay aligned.
        File.WriteAllLines(sFile, asLines.Select(Function(l) String.Join(ControlChars.Tab, l.Split(ControlChars.Tab).Where(Function(c, j) j <> i))))
    End Sub

    ''' <summary>A QuoteWerks document for Acme Widgets as the QuoteWerks loader fills it (a product for
    ''' Global Supply Co, a comment, a non-taxable charge, a taxable discount), then completed as
    ''' TalsaTo does: the customer found by name, the document and line details read from MAS.</summary>
    Private Shared Function Quote(f As Functions, Optional sModule As String = "S/O", Optional sngTaxRate As Single = 7.25) As Document
        ' The tax rate goes both to the header here and to the product and discount lines below,
        ' so a different sngTaxRate changes every taxed part at once.
        Dim doc As New Document("Quote", "1200", "NEW", "", #1/15/2024#, #1/15/2024#, #2/1/2024#, #3/1/2024#, "Quote", "Open", "UPS Ground", "Origin", "Net 30 Days", "PO-9", sngTaxRate, "Jane Smith", "GBP", 1, 15, 0, 0)
        doc.SetContactBillAddress("Pat Jones", companyName:="Acme Widgets Ltd", address1:="100 Main Street", address4:="Sacramento", address5:="CA", country:="United States")
        doc.SetContactShipAddress("Pat Jones", companyName:="Acme Widgets Ltd", address1:="7 Depot Lane", address4:="Sacramento", address5:="CA", country:="United States")
        doc.AddLineProduct(1, "WIDGET-100", "Standard Widget", 25, 4, 1, "Zinc plated", unitCost:=12.5, taxRate:=sngTaxRate, vendorName:="Global Supply Co")
        doc.AddLineComment(2, "", "Deliver to the depot", 0, 0)
        doc.AddLineCharge(3, "/FREIGHT", "Freight", 15, 1, taxable:=False, taxRate:=0)
        doc.AddLineDiscount(4, "/MISC-TX", "Discount", -10, 1, taxRate:=sngTaxRate)
        Dim asKeys As String() = Nothing, asNames As String() = Nothing
        ' The customer is looked up by company name, and the first matching key is the one used.
        Assert.True(f.ARCustomerGetAccounts(asKeys, asNames, "CustomerName$", doc.ContactAddress.CompanyName))
        doc.ContactAddress.CompanyID = asKeys(0)
        ' The key is split into a division prefix of LenARDivision characters and the account
        ' number after it. If that length is 2, the key 010000100 gives division 01 and account
        ' 0000100.
        doc.ContactAddress.CompanyDivision = Left(asKeys(0), f.LenARDivision)
        doc.ContactAddress.CompanyAccount = Mid(asKeys(0), f.LenARDivision + 1)
        Assert.True(f.DocumentGetDetails(doc, "Description"))
        ' The second argument says whether lines must also be usable for purchases. The fourth
        ' says whether unknown codes may fall back to the two default codes that follow it.
        Assert.True(f.LineItemGetDetails(sModule, False, doc, False, "/MISC-TX", "/MISC-NT", New frmProgress))
        Return doc
    End Function

    <Fact>
    Public Sub ConnectsOnlyWithTheRightPassword()
        Dim f As Functions = Sage()
        Assert.True(f.Connect())
        Assert.True(f.Disconnect())
        ' A wrong password is expected to raise an exception when connecting, not to return False.
        Dim ex As Exception = Assert.Throws(Of ApplicationException)(Function() Sage("wrong").Connect())
        Assert.Contains("password is not valid", ex.Message)
    End Sub

    <Fact>
    Public Sub CodeListsAndCustomerAndVendorLookUps()
        Dim f As Functions = Sage()
        f.Connect()
        Dim asKeys As String() = Nothing, asNames As String() = Nothing
        Assert.True(f.ARDivisionGetCodes(asKeys, asNames))
        Assert.Equal({"01", "02"}, asKeys)
        Assert.Equal({"Domestic", "Export"}, asNames)
        ' a number without its leading zeros, with and without a division
        Assert.True(f.ARCustomerCheckAccount("02-100"))
        ' The number 100 alone is a valid customer, but division 03 does not exist, so the lookup
        ' fails.
        Assert.False(f.ARCustomerCheckAccount("03-100"))
        ' Division 01 exists but has no customer 999.
        Assert.False(f.ARCustomerCheckAccount("01-999"))
        ' The vendor number is given without a division and without leading zeros.
        Assert.True(f.APVendorCheckAccount("20"))
        ' The same padded number exists in both divisions. Each key is the two-character division
        ' followed by the seven-digit number.
        Assert.True(f.ARCustomerGetAccounts(asKeys, asNames, "CustomerNo$", "0000100"))
        ' Worked example: 0000100 in division 01 gives the key 010000100, and in division 02 it
        ' gives 020000100.
        Assert.Equal({"010000100", "020000100"}, asKeys)
        Assert.Equal({"Acme Widgets Ltd", "Nordic Imports AB"}, asNames)
        Assert.True(f.APVendorGetAccounts(asKeys, asNames, "VendorName$", "Tech Parts Inc"))
        Assert.Equal({"010000020"}, asKeys)
        Assert.False(f.APVendorGetAccounts(asKeys, asNames, "VendorName$", "Nobody"))
    End Sub

    <Fact>
    Public Sub CreatedCustomerVendorAndItemAreFoundAgain()
        Dim f As Functions = Sage()
        f.Connect()
        ' The customer created as 42 in division 02 is found again under the key 020000042, where
        ' the number is padded to seven digits after the division.
        Assert.True(f.ARCustomerCreate("02", "42", "Harbour Ltd", "02", "0001", "1 Quay", "", "", "Oslo", "", "0150", "NOR", sSalesTaxScheduleCode:="NONTAX", sCreditLimit:=900))
        Dim con As New Contact With {.CompanyID = "020000042"}
        Assert.True(f.ARCustomerGetDetails(con))
        ' Address5 comes back empty because no state was given when the customer was created.
        Assert.Equal({"1 Quay", "Oslo", "", "NONTAX"}, {con.Address1, con.Address4, con.Address5, con.TaxCode})
        Assert.Equal(900D, con.CreditLimit)
        Assert.True(f.APVendorCreate("01", "30", "Cable World", sCity:="Austin", sStateCode:="TX"))
        ' The vendor created as 30 is found as 0000030.
        Assert.True(f.APVendorCheckAccount("0000030"))
        con = New Contact With {.CompanyID = "010000030"}
        Assert.True(f.APVendorGetDetails(con))
        Assert.Equal({"Cable World", "Austin", "TX"}, {Rows(f, "AP_Vendor", "VendorNo$", "0000030").Single()("VendorName$"), con.Address4, con.Address5})
        ' The doubled quote is VB's escape for a literal double quote inside the description.
        Assert.True(f.CIItemCreate("HUB-8", "Eight Port 19"" Hub", True, True, True, False, "EACH", "EACH", "EACH", "HARD", "F", 20, 45, bAllowReturns:=True, bAllocateLandedCost:=True))
        Dim asKeys As String() = Nothing, asNames As String() = Nothing
        ' The lookup by description must match the stored text exactly, including that quote.
        Assert.True(f.CIItemGetCodes(asKeys, asNames, "ItemCodeDesc$", "Eight Port 19"" Hub"))
        Assert.Equal({"HUB-8"}, asKeys)
        Dim item As Dictionary(Of String, String) = Rows(f, "CI_ItemCode", "ItemCode$", "HUB-8").Single()
        ' The unit price of 45 is stored as StandardUnitPrice, and the boolean flags are stored as
        ' Y or N.
        Assert.Equal({"45", "Y", "N", "Y"}, {item("StandardUnitPrice"), item("AllowReturns$"), item("AllowBackOrders$"), item("AllocateLandedCost$")})
    End Sub

    <Fact>
    Public Sub SOQuoteCreateWritesTheQuote()
        Dim f As Functions = Sage()
        f.Connect()
        Dim doc As Document = Quote(f)
        ' The quote is written under the next free number, 0000103, read back below.
        Assert.True(f.SOQuoteCreate(doc, doc.SageSalesDocNo, bTransferComments:=True, bFirstLineComment:=True, sFirstLineCommentCode:="/C", sFirstLineCommentText:="QW 1200"))
        Dim h As Dictionary(Of String, String) = Rows(f, "SO_SalesOrder", "SalesOrderNo$", "0000103").Single()
        ' The header holds codes, not the document's text. For example, the ship-via "UPS Ground"
        ' is recorded as UPS. The order date is in yyyymmdd form and equals the third date given
        ' to the Document constructor.
        Assert.Equal({"Q", "0000100", "CA", "UPS", "01", "0001", "20240201", "Sacramento"}, {h("OrderType$"), h("CustomerNo$"), h("TaxSchedule$"), h("ShipVia$"), h("TermsCode$"), h("SalespersonNo$"), h("OrderDate$"), h("BillToCity$")})
        ' The first-line comment comes first and the document's comment is transferred as /C after
        ' the product. The taxable discount is kept as a /MISC-TX line.
        Assert.Equal({"/C", "WIDGET-100", "/C", "/FREIGHT", "/MISC-TX"}, Items(f, "SO_SalesOrderDetail", "SalesOrderNo$", "0000103"))
        ' a field MAS refuses stops the quote with MAS's message
        doc.AddOverrideSales("NoSuchField$", "x", False)
        ' The field the back end refuses makes the call throw, and its message names the field.
        Dim ex As Exception = Assert.Throws(Of ApplicationException)(Function() f.SOQuoteCreate(doc))
        Assert.Contains("NoSuchField$", ex.Message)
    End Sub

    <Fact>
    Public Sub SOSalesOrderCreateKeepsTheNumberMASGives()
        Dim f As Functions = Sage()
        f.Connect()
        Dim doc As Document = Quote(f)
        ' The number obtained beforehand is passed in. The record below is still looked up under
        ' 0000103.
        doc.SageSalesDocNo = f.SOSalesOrderGetNextNo()
        Assert.True(f.SOSalesOrderCreate(doc, doc.SageSalesDocNo, bTransferComments:=False))
        Assert.Equal("S", Rows(f, "SO_SalesOrder", "SalesOrderNo$", "0000103").Single()("OrderType$"))
        ' With comments not transferred, only the product, freight and discount lines are written.
        Assert.Equal({"WIDGET-100", "/FREIGHT", "/MISC-TX"}, Items(f, "SO_SalesOrderDetail", "SalesOrderNo$", "0000103"))
    End Sub

    <Fact>
    Public Sub SOInvoiceCreateTakesTaxableDiscountsIntoTheHeader()
        Dim f As Functions = Sage()
        f.Connect()
        Dim doc As Document = Quote(f)
        ' Worked example: the -10 taxable discount line is expected to become a header DiscountAmt
        ' of 10 and to be left out of the detail. The freight of 15 appears both as the header
        ' FreightAmt and as a /FREIGHT line.
        Assert.True(f.SOInvoiceCreate(doc, doc.SageSalesDocNo, bUseSummaryCharge:=True, bUseSummaryDiscount:=True))
        Dim h As Dictionary(Of String, String) = Rows(f, "SO_Invoice", "InvoiceNo$", "0000203").Single()
        ' The due date equals the fourth date given to the Document constructor.
        Assert.Equal({"IN", "10", "15", "20240301"}, {h("InvoiceType$"), h("DiscountAmt"), h("FreightAmt"), h("InvoiceDueDate$")})
        Assert.Equal({"WIDGET-100", "/FREIGHT"}, Items(f, "SO_InvoiceDetail", "InvoiceNo$", "0000203"))
    End Sub

    <Fact>
    Public Sub SOCreditCreateSendsTheCustomersTaxScheduleWhenAsked()
        Dim f As Functions = Sage()
        f.Connect()
        ' A rate of 8.875 makes the line lookups give the document the NY schedule, which differs
        ' from the customer's CA schedule.
        Dim doc As Document = Quote(f, sngTaxRate:=8.875)
        Assert.Equal("NY", doc.DocTaxScheduleCode)
        ' With bOverrideTaxCode the customer's schedule, CA, is sent instead of the document's.
        ' With bChangeSign the amounts are negated.
        Assert.True(f.SOCreditCreate(doc, doc.SageSalesDocNo, bChangeSign:=True, bOverrideTaxCode:=True))
        Dim h As Dictionary(Of String, String) = Rows(f, "SO_Invoice", "InvoiceNo$", "0000203").Single()
        Assert.Equal({"CM", "CA"}, {h("InvoiceType$"), h("TaxSchedule$")})
        ' Worked example: the product's unit price of 25 becomes -25, and the freight extension of
        ' 15 becomes -15.
        Assert.Equal({"-25", "-15"}, Rows(f, "SO_InvoiceDetail", "InvoiceNo$", "0000203").Take(2).Select(Function(r) If(r("ItemCode$") = "/FREIGHT", r("ExtensionAmt"), r("UnitPrice"))))
    End Sub

    <Fact>
    Public Sub ARInvoiceCreateWritesTheInvoiceInANewBatch()
        Dim f As Functions = Sage()
        f.Connect()
        ' The line details are read for the A/R module rather than S/O.
        Dim doc As Document = Quote(f, "A/R")
        ' An empty batch number makes the call open a new batch, 00002, as asserted below.
        Assert.True(f.ARInvoiceCreate(doc, doc.SageSalesDocNo, "", bTransferComments:=True, bFirstLineComment:=True, sFirstLineCommentCode:="/C", sFirstLineCommentText:="QW 1200"))
        Dim h As Dictionary(Of String, String) = Rows(f, "AR_Invoice", "InvoiceNo$", "0000303").Single()
        Assert.Equal({"IN", "00002", "Acme Widgets Ltd"}, {h("InvoiceType$"), h("BatchNo$"), h("SoldTo$")})
        Assert.Equal({"/C", "WIDGET-100", "/C", "/FREIGHT", "/MISC-TX"}, Items(f, "AR_InvoiceDetail", "InvoiceNo$", "0000303"))
    End Sub

    <Fact>
    Public Sub ARCreditCreateWritesTheCreditMemoUnderTheGivenNumber()
        Dim f As Functions = Sage()
        f.Connect()
        Dim doc As Document = Quote(f, "A/R")
        doc.SageSalesDocNo = doc.Code
        ' The document's own code, 1200, is used as the credit memo number, in the existing batch
        ' 00001.
        Assert.True(f.ARCreditCreate(doc, doc.SageSalesDocNo, "00001", bChangeSign:=True))
        Dim h As Dictionary(Of String, String) = Rows(f, "AR_Invoice", "InvoiceNo$", "1200").Single()
        Assert.Equal({"CM", "00001"}, {h("InvoiceType$"), h("BatchNo$")})
        Assert.Equal({"-25", "-15"}, Rows(f, "AR_InvoiceDetail", "InvoiceNo$", "1200").Select(Function(r) If(r("ItemCode$") = "/FREIGHT", r("ExtensionAmt"), r("Price"))).Take(2))
    End Sub

    <Fact>
    Public Sub ACostMASRefusesStopsTheDocument()
        Dim f As Functions = Sage()
        f.Connect()
        ' Removing the cost columns makes any cost the document sets fail, so each create call
        ' below must throw, naming the column.
        DropColumn(f, "SO_SalesOrderDetail", "UnitCost")
        DropColumn(f, "SO_InvoiceDetail", "UnitCost")
        DropColumn(f, "AR_InvoiceDetail", "Cost")
        Dim doc As Document = Quote(f)
        Assert.Contains("Column UnitCost", Assert.Throws(Of ApplicationException)(Function() f.SOSalesOrderCreate(doc)).Message)
        Assert.Contains("Column UnitCost", Assert.Throws(Of ApplicationException)(Function() f.SOInvoiceCreate(doc)).Message)
        ' A fresh quote is built because the A/R path needs line details read for A/R.
        doc = Quote(f, "A/R")
        Assert.Contains("Column Cost", Assert.Throws(Of ApplicationException)(Function() f.ARCreditCreate(doc, doc.Code, "00001")).Message)
    End Sub

    <Fact>
    Public Sub UnknownProductsTakeTheDefaultCodesWhenAllowed()
        Dim f As Functions = Sage()
        f.Connect()
        Dim doc As Document = Quote(f)
        ' These two codes do not exist as items. One line is taxable and the other is not.
        doc.AddLineProduct(5, "NEW-1", "New part", 5, 1, 1, taxRate:=7.25)
        doc.AddLineProduct(6, "NEW-2", "New part", 5, 1, 1, taxable:=False, taxRate:=0)
        Assert.True(f.LineItemGetDetails("S/O", False, doc, True, "/MISC-TX", "/MISC-NT", New frmProgress))
        ' With fallback allowed, the taxable unknown line takes /MISC-TX and the non-taxable one
        ' takes /MISC-NT. Skip(4) passes over the four lines Quote added.
        Assert.Equal({"/MISC-TX", "/MISC-NT"}, doc.LineItems().Skip(4).Select(Function(l) l.Code))
    End Sub

    <Fact>
    Public Sub MaintenanceScreensShowTheRecordGivenAndReportAnError()
        Dim f As Functions = Sage()
        f.Connect()
        Assert.True(f.APVendorShowMaintenance("010000010", "Global Supply Co"))
        ' Showing the maintenance screen leaves the division's vendor records unchanged.
        Assert.Equal({"0000010", "0000020"}, Rows(f, "AP_Vendor", "APDivisionNo$", "01").Select(Function(r) r("VendorNo$")))
        ' an account number too large to format fails before the screen object exists
        Dim ex As Exception = Assert.Throws(Of ApplicationException)(Function() f.ARCustomerShowMaintenance("01", "99999999999"))
        Assert.Contains("Fatal Error displaying the A/R Customer Maintenance screen", ex.Message)
    End Sub

    <Fact>
    Public Sub POPurchaseOrderCreateWritesTheVendorsLines()
        Dim f As Functions = Sage()
        f.Connect()
        Dim doc As Document = Quote(f)
        ' with purchases checked a line must also be usable in P/O: the freight charge is not
        Assert.False(f.LineItemGetDetails("S/O", True, doc, False, "/MISC-TX", "/MISC-NT", New frmProgress))
        Assert.Equal({False, False, True, False}, doc.LineItems().Select(Function(l) l.LineError))
        Dim asKeys As String() = Nothing, asNames As String() = Nothing
        Assert.True(f.APVendorGetAccounts(asKeys, asNames, "VendorName$", doc.Vendors(0)))
        ' The vendor key is split the same way as the customer key, using the A/P division length.
        Dim vendor As New Contact With {.CompanyID = asKeys(0), .CompanyDivision = Left(asKeys(0), f.LenAPDivision), .CompanyAccount = Mid(asKeys(0), f.LenAPDivision + 1)}
        Assert.True(f.APVendorGetDetails(vendor))
        doc.LineItems(0).Vendor = vendor
        Dim sDocNo As String = ""
        ' sDocNo is passed ByRef and receives the new purchase order number.
        Assert.True(f.POPurchaseOrderCreate(doc, doc.Vendors(0), sDocNo, bTransferComments:=True))
        Dim h As Dictionary(Of String, String) = Rows(f, "PO_PurchaseOrder", "PurchaseOrderNo$", sDocNo).Single()
        ' The ship-to address comes from the document's ship address, and the city comes from the
        ' vendor's record.
        Assert.Equal({"0000402", "0000010", "Dallas", "7 Depot Lane"}, {sDocNo, h("VendorNo$"), h("PurchaseCity$"), h("ShipToAddress1$")})
        ' Only the vendor's product and the comment after it are written, with the comment
        ' transferred as /C.
        Assert.Equal({"WIDGET-100", "/C"}, Items(f, "PO_PurchaseOrderDetail", "PurchaseOrderNo$", sDocNo))
    End Sub

End Class
