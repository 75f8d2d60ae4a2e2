Imports TalsaTo

Public Class TalsaToTests

    ''' <summary>Fresh copies, in a new current folder, of the sample MAS home (where cit_main.xml's
    ''' SageMASHomePath looks) and of the QuoteWerks sample, of the given type and status, its
    ''' customer, vendors and parts those of the sample home.</summary>
    Private Shared Function Sample(docType As String, docStatus As String, Optional customer As String = "01-0000100") As String
        Dim dir As String = RegistrationTests.SampleQuoteWerks()
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleHome"), Path.Combine(dir, "SampleHome"))
        ' The current folder is left pointing at this copy after the call, so later steps and the
        ' code under test work on this test's own files.
        Environment.CurrentDirectory = dir
        Dim qw As String = Path.Combine(dir, "quotewerks.txt")
        ' These are plain substring replacements that apply only where the sample text matches
        ' exactly. Both MN-2400 and CB-HDMI become CABLE-2M, which is why CABLE-2M appears twice
        ' in the expected detail lines. The default customer 01-0000100 is expected back as
        ' division 01 and customer 0000100.
        File.WriteAllText(qw, File.ReadAllText(qw).Replace("DocType=QUOTE", "DocType=" & docType).Replace("LocalTaxRate=0.2", "LocalTaxRate=0.0725").Replace("DocStatus=Open", "DocStatus=" & docStatus) _
                          .Replace("ABF0001", customer).Replace("Northwind Traders", "Tech Parts Inc").Replace("Contoso Ltd", "Global Supply Co") _
                          .Replace("LT-1400", "WIDGET-100").Replace("MN-2400", "CABLE-2M").Replace("CB-HDMI", "CABLE-2M").Replace("64|||", "64|/MISC-TX||"))
        Return dir
    End Function

    Private Shared Function Create(docNo As String, Optional no As String = Nothing) As List(Of String)
        ' The list that Answering returns is what every test checks for message texts. The
        ' optional text is handed on unchanged.
        Return MessageBoxes.Answering(Sub() modMain.CreateDocument(docNo, New frmProgress("TalsaTo-MAS90/200")), no)
    End Function

    ''' <summary>Runs the job with an option of the shipped cit_main.xml set to value, then puts the file back.</summary>
    Private Shared Function WithOption(name As String, value As String, job As Func(Of List(Of String))) As List(Of String)
        Dim conf As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "cit_main.xml")
        Dim kept As String = File.ReadAllText(conf)
        Try
            ' The name goes into the pattern unescaped. OptionName and OptionValue must be
            ' adjacent with no whitespace, or nothing matches and the job runs with the shipped
            ' value. "${1}" is used rather than "$1" so that a value starting with a digit, such
            ' as 0, is not read as group 10.
            File.WriteAllText(conf, Text.RegularExpressions.Regex.Replace(kept, "(<OptionName>" & name & "</OptionName><OptionValue>)[^<]*", "${1}" & value))
            Return job()
        Finally
            File.WriteAllText(conf, kept)
        End Try
    End Function

    ''' <summary>The records of a table of the sample home's company.</summary>
    Private Shared Function Rows(dir As String, table As String) As List(Of Dictionary(Of String, String))
        Dim lines() As String = File.ReadAllLines(Path.Combine(dir, "SampleHome", "ABC", table & ".txt"))
        ' The first line names the columns. Zip stops at the shorter side, so a row with fewer tab
        ' fields simply lacks the trailing keys.
        Dim cols() As String = lines(0).Split(ControlChars.Tab)
        Return lines.Skip(1).Where(Function(l) l <> "").Select(Function(l) cols.Zip(l.Split(ControlChars.Tab), Function(c, v) New KeyValuePair(Of String, String)(c, v)).ToDictionary(Function(p) p.Key, Function(p) p.Value)).ToList()
    End Function

    ''' <summary>A header field of the QuoteWerks document as the stand-in's file holds it.</summary>
    Private Shared Function QW(dir As String, field As String) As String
        ' The match needs the "=" as well, so CustomText0 cannot match CustomText02. First throws
        ' when the field is absent.
        Return File.ReadAllLines(Path.Combine(dir, "quotewerks.txt")).First(Function(l) l.StartsWith(field & "=")).Substring(field.Length + 1)
    End Function

    ''' <summary>
    ''' Each row maps a document type and status to the table written. For example, Invoice with
    ''' status Billing should land in AR_Invoice as 0000303.
    ''' </summary>
    <Theory>
    <InlineData("Order", "Open", "SO_SalesOrder", "SalesOrderNo$", "0000103", "Ordered")>
    <InlineData("Invoice", "Open", "SO_Invoice", "InvoiceNo$", "0000203", "Invoiced")>
    <InlineData("Invoice", "Billing", "AR_Invoice", "InvoiceNo$", "0000303", "Invoiced")>
    Public Sub SalesDocumentIsCreatedAndWrittenBack(docType As String, docStatus As String, table As String, key As String, number As String, status As String)
        Dim dir As String = Sample(docType, docStatus)
        AssertCompleted(Create("Q1001"), dir, status)
        ' The new record is expected at the end of the table, after the sample's existing rows.
        Dim head As Dictionary(Of String, String) = Rows(dir, table).Last()
        Assert.Equal({number, "01", "0000100", "PO-778"}, {head(key), head("ARDivisionNo$"), head("CustomerNo$"), head("CustomerPONo$")})
        ' Assert.Equal compares the sequences in order, so the /C line must sit between the items
        ' exactly as listed.
        Assert.Equal({"WIDGET-100", "CABLE-2M", "/C", "CABLE-2M", "/MISC-TX"}, Rows(dir, table & "Detail").Where(Function(r) r(key) = number).Select(Function(r) r("ItemCode$")))
        ' Only the start is compared, so the field may hold more after the number.
        Assert.StartsWith(number, QW(dir, "CustomText02"))
    End Sub

    <Fact>
    Public Sub PurchaseOrdersAreCreatedOnePerVendor()
        Dim dir As String = Sample("Order", "Purchase")
        AssertCompleted(Create("Q1001"), dir, "Ordered")
        ' Skip(1) drops the sample's first record. Vendor 0000010 is expected to take the lower
        ' number, 0000402.
        Assert.Equal({"0000402 01 0000010 Global Supply Co", "0000403 01 0000020 Tech Parts Inc"}, Rows(dir, "PO_PurchaseOrder").Skip(1).Select(Function(r) r("PurchaseOrderNo$") & " " & r("APDivisionNo$") & " " & r("VendorNo$") & " " & r("PurchaseName$")))
        Assert.Equal({"0000402 CABLE-2M", "0000402 /C", "0000402 CABLE-2M", "0000403 WIDGET-100", "0000403 /C"}, Rows(dir, "PO_PurchaseOrderDetail").Skip(1).Select(Function(r) r("PurchaseOrderNo$") & " " & r("ItemCode$")))
        ' Both purchase order numbers are written back joined by ", ".
        Assert.Equal("0000402, 0000403", QW(dir, "CustomText03"))
        ' The count stays at the sample's two records, so the Purchase status must not create a
        ' sales order.
        Assert.Equal(2, Rows(dir, "SO_SalesOrder").Count)
    End Sub

    <Fact>
    Public Sub SalesOrderAndPurchaseOrdersAreCreatedTogether()
        Dim dir As String = Sample("Order", "Won")
        AssertCompleted(Create("Q1001"), dir, "Ordered")
        Assert.Equal({"0000103", "S"}, {Rows(dir, "SO_SalesOrder").Last()("SalesOrderNo$"), Rows(dir, "SO_SalesOrder").Last()("OrderType$")})
        Assert.Equal({"0000402", "0000403"}, Rows(dir, "PO_PurchaseOrder").Skip(1).Select(Function(r) r("PurchaseOrderNo$")))
        Assert.Equal({"0000103", "0000402, 0000403"}, {QW(dir, "CustomText02"), QW(dir, "CustomText03")})
    End Sub

    <Fact>
    Public Sub AccountFoundInUpperCaseIsTheCustomer()
        ' The lower-case account has no exact match in the sample customers.
        Dim dir As String = Sample("Order", "Open", "01-acme100")
        Dim customers As String = Path.Combine(dir, "SampleHome", "ABC", "AR_Customer.txt")
        ' The added record is a copy of the first customer with number ACME100 and name Acme West.
        File.AppendAllLines(customers, {File.ReadAllLines(customers)(1).Replace("0000100" & vbTab & "Acme Widgets Ltd", "ACME100" & vbTab & "Acme West")})
        AssertCompleted(Create("Q1001"), dir, "Ordered")
        Assert.Equal("ACME100", Rows(dir, "SO_SalesOrder").Last()("CustomerNo$"))
    End Sub

    <Fact>
    Public Sub NoToTheExcludeLinesPromptStopsTheRun()
        Dim dir As String = Sample("Order", "Open")
        Dim qw As String = Path.Combine(dir, "quotewerks.txt")
        ' The field after Y on the lines priced 1798.00 and 537.00 changes from 0 to 1 and 4. The
        ' run is then expected to raise the exclude-lines prompt.
        File.WriteAllText(qw, File.ReadAllText(qw).Replace("1798.00|0|Y|0|", "1798.00|0|Y|1|").Replace("537.00|0|Y|0|", "537.00|0|Y|4|"))
        ' Assert.Single requires that prompt to be the only message shown.
        Assert.StartsWith("'Exclude' lines appear", Assert.Single(WithOption("SuppressValidationCheckHidden", "False", Function() Create("Q1001", "'Exclude' lines"))))
        Assert.Equal(2, Rows(dir, "SO_SalesOrder").Count)
    End Sub

    <Fact>
    Public Sub CustomerOnCreditHoldIsStopped()
        ' Customer 0000200 of the sample home is expected to be refused.
        Dim dir As String = Sample("Order", "Open", "01-0000200")
        Assert.Contains("Customer Account is on Credit Hold", Assert.Single(Create("Q1001")))
        Assert.Equal(2, Rows(dir, "SO_SalesOrder").Count)
        ' The document file must be left untouched: still Open and not marked changed.
        Assert.Equal({"Open", "False"}, {QW(dir, "DocStatus"), QW(dir, "DocumentChanged")})
    End Sub

    <Fact>
    Public Sub RunStopsWithoutASavedDocumentNumberOrOnAnotherDocument()
        Dim dir As String = Sample("Order", "Open")
        ' The first call passes no arguments, the second passes UNSAVED. Each must stop with
        ' exactly one message.
        Assert.StartsWith("A QuoteWerks document reference number could not be found.", Assert.Single(MessageBoxes.Answering(Sub() modMain.Main({}))))
        Assert.StartsWith("The QuoteWerks document must be saved", Assert.Single(MessageBoxes.Answering(Sub() modMain.Main({"UNSAVED"}))))
        ' Q1002 differs from the number that the other tests succeed with on the same document
        ' file.
        Assert.StartsWith("The active document has changed", Assert.Single(Create("Q1002")))
        Assert.Equal(2, Rows(dir, "SO_SalesOrder").Count)
        Assert.Equal("False", QW(dir, "DocumentChanged"))
    End Sub

    Private Shared Sub AssertCompleted(texts As List(Of String), dir As String, status As String)
        Assert.StartsWith("TalsaTo completed successfully!", Assert.Single(texts))
        ' CustomDate01 is compared with today's date in the current culture's short date format.
        Assert.Equal({status, "True", Now.Date.ToShortDateString}, {QW(dir, "DocStatus"), QW(dir, "Locked"), QW(dir, "CustomDate01")})
    End Sub

End Class
