Imports hit.Document

Public Class QuoteWerksTests

    ''' <summary>
    ''' The settings are read from the copies placed next to the test binaries.
    ''' </summary>
    Private Shared Function Conf(ByVal name As String) As hit.Shared.Config.Settings
        Return New hit.Shared.Config.Settings(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name))
    End Function

    Private Shared Function Load(ByVal qw As hit.QuoteWerks.Application) As Document
        ' The document is filled from the active document that qw reads, using both settings
        ' files. The progress form only carries the given title.
        Return New Document(qw, Conf("cit_main.xml"), Conf("cit_doc.xml"), New frmProgress("TalsaTo"))
    End Function

    <Fact>
    Public Sub ActiveDocumentLoadsHeaderContactsAndLines()
        ' Called only to point QUOTEWERKS_FILE at a fresh copy of the sample, so the returned
        ' folder is not needed.
        RegistrationTests.SampleQuoteWerks()
        Dim doc As Document = Load(New hit.QuoteWerks.Application)
        Assert.Equal({"Q1001", "Office refit", "QUOTE", "PO-778"}, {doc.Code, doc.Name, doc.Type, doc.CustomerPO})
        ' VB date literals are month/day/year, so this is the first of March.
        Assert.Equal(#3/1/2024#, doc.DocumentDate)
        Assert.Equal(20.0F, doc.DocTaxRate)
        Assert.Equal({"Pat Jones", "18 Dock Road", "Accounts Payable"}, {doc.ContactSoldAddress.FullName, doc.ContactDelAddress.Address1, doc.ContactAddress.FullName})
        Assert.Equal({hitLineType.GroupHeader, hitLineType.ProductService, hitLineType.ProductService, hitLineType.Comment, hitLineType.ProductService, hitLineType.PercentDiscount},
                     doc.LineItems().Select(Function(l) l.LineType).ToArray())
        Assert.Equal({"", "LT-1400", "MN-2400"}, doc.LineItems().Take(3).Select(Function(l) l.Code).ToArray())
        Assert.Equal({"Northwind Traders", "Contoso Ltd"}, doc.Vendors())
        ' Index 1 must be selected and index 0 must not.
        Assert.True(doc.SelectedLineItemsList(1) And Not doc.SelectedLineItemsList(0))
    End Sub

    <Fact>
    Public Sub EuroTaxCodeZeroRatesOnlyANamedCountryOutsideBothLists()
        Dim qwFile As String = Path.Combine(RegistrationTests.SampleQuoteWerks(), "quotewerks.txt")
        Dim confMain As hit.Shared.Config.Settings = Conf("cit_main.xml")
        ' The option is changed only in memory and is never stored.
        confMain.SetOption("EnableEuroTaxCode", "True")
        Dim doc As Document = Nothing
        For Each country As String In {"USA", ""}
            ' On the first pass "USA" replaces "USA" and the file stays the same. On the second
            ' pass the country becomes blank.
            File.WriteAllText(qwFile, File.ReadAllText(qwFile).Replace("ShipToCountry=USA", "ShipToCountry=" & country))
            ' doc is filled through its ByRef argument. The last two arguments are the two lists,
            ' France|FR and UK|GB.
            Assert.True(New hit.QuoteWerks.Application().LoadDocument(doc, {}, "False", confMain, "France|FR", "UK|GB"))
            ' Worked example: with the named country USA, which is in neither list, the rate drops
            ' to 0. With a blank country the document keeps its rate of 20.
            Assert.Equal(If(country = "", 20.0F, 0.0F), doc.DocTaxRate)
        Next
    End Sub

    <Fact>
    Public Sub MacrosExpandFromHeaderAndLine()
        RegistrationTests.SampleQuoteWerks()
        Dim qw As New hit.QuoteWerks.Application
        ' The lower-case &qwdh_ prefix expands the same as the upper-case one, so macro names
        ' match regardless of case.
        Assert.Equal("Q1001 for American Business Futures (Pat Jones)", qw.ParseMacroString("&QWDH_DocNo for &qwdh_SoldToCompany (&QWDH_SoldToContact)"))
        ' Item index 2 is the third line, MN-2400. Its total quantity and vendor fill the other
        ' two macros.
        Assert.Equal("MN-2400 x3 from Contoso Ltd", qw.ParseMacroStringItem("&QWDI_ManufacturerPartNumber x&QWDI_QtyTotal from &QWDI_Vendor", 2))
    End Sub

    <Fact>
    Public Sub SetValueWritesBackAndABadDateStopsTheLoad()
        Dim dir As String = RegistrationTests.SampleQuoteWerks()
        Dim qw As New hit.QuoteWerks.Application
        Assert.True(qw.SetActiveDocValue("DocStatus", "Ordered"))
        ' The new value is written back to the document file as a Name=Value line.
        Assert.Contains("DocStatus=Ordered", File.ReadAllLines(Path.Combine(dir, "quotewerks.txt")))
        Assert.True(qw.IsActiveDocDirty())
        ' The unparseable date is written the same way, so the next full load of the document
        ' throws.
        qw.SetActiveDocValue("DocDate", "soon")
        Assert.Throws(Of ApplicationException)(Function() Load(qw))
    End Sub

End Class
