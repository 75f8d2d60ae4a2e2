Imports hit.Document

Public Class DocumentTests

    <Fact>
    Public Sub LinesOfEachKindGiveTypesTotalsVendorsAndFlags()
        Dim doc As New Document("Quote", "JS1200")
        ' This line gives 10 × 2 = 20, taxed at 20%, with shipping 5, which is also taxed.
        doc.AddLineProduct(1, "W-1", "Widget", 10, 2, 1, unitCost:=6, taxRate:=20, vendorName:="ACME", shippingCost:=5)
        ' Excluded, not printed and untaxed, yet still in NetPrice as 5 × 1 × 2 = 10, which is
        ' NetPriceNT; its vendor "acme" folds into "ACME".
        doc.AddLineProduct(2, "W-2", "Gadget", 5, 1, 2, lineAttribute:=hitLineAttribute.Exclude Or hitLineAttribute.DontPrint, taxable:=False, taxRate:=0, vendorName:="acme", shippingCost:=3)
        doc.AddLineCharge(3, "FRT", "Freight", 8, 1, taxRate:=20, shippingCost:=2)
        ' The negative price makes this the one negative line; NetDiscountT reports it as 4,
        ' without the sign.
        doc.AddLineDiscount(4, "DISC", "Discount", -4, 1, taxRate:=20, shippingCost:=2)
        doc.AddLineComment(5, "", "Note", 0, 0)
        doc.AddLineGroupHeader(6, "", "Group", 0, 0, priceModifier:="10%")
        doc.AddLineOther(7, hitLineType.SubTotal, "", "Subtotal", 0, 0)

        Assert.Equal(New hitLineType() {hitLineType.ProductService, hitLineType.ProductService, hitLineType.PercentCharge, hitLineType.PercentDiscount,
                                        hitLineType.Comment, hitLineType.GroupHeader, hitLineType.SubTotal}, doc.LineItems().Select(Function(l) l.LineType).ToArray())
        Assert.Equal(New String() {"ACME"}, doc.Vendors())
        ' one count and one shipping amount per line
        Assert.Equal({3, 1, 1, 1}, {doc.NumPositiveLines, doc.NumNegativeLines, doc.NumExcludeLines, doc.NumDontPrintLines})
        Assert.True(doc.NegativeLines And doc.ExcludeLines And doc.DontPrintLines And doc.IsPriceModifierOnGroupHeader)
        ' 5 + 3 + 2 + 2: the shipping of every line that has some.
        Assert.Equal(12, doc.CarriagePurchaseTotal)
        ' 20% of the shipping on the taxed lines, 5 + 2 + 2 = 9, gives 1.8; the 3 on the untaxed
        ' line is left out.
        Assert.Equal(1.8, doc.CarriageTaxPurchaseTotalFromLineSum, 3)
        ' the second product counts twice (its group multiplier); the NT line carries no tax
        Assert.Equal(34, doc.NetPrice, 3)
        ' 34 plus 20% of the taxed net 20 + 8 - 4 = 24, that is 4.8, gives 38.8.
        Assert.Equal(38.8, doc.TotalPrice, 3)
        Assert.Equal({10.0F, 8.0F, 4.0F}, {doc.NetPriceNT, doc.NetChargeT, doc.NetDiscountT})
    End Sub

    <Fact>
    Public Sub OverrideFlagsComeBackAsOverridePres()
        Dim doc As New Document("Quote")
        doc.AddOverrideSales("UDF_A$", "x", True)
        ' Same name in another case: the first entry, value "x" with flag True, is kept, so only
        ' two entries come back.
        doc.AddOverrideSales("udf_a$", "y", False)
        doc.AddOverrideSales("Comment$", "z", False)
        doc.AddOverridePurchase("Comment$", "p", True)
        Assert.Equal({True, False}, doc.OverridePresSales())
        Assert.Equal({"x", "z"}, doc.OverrideValuesSales())
        Assert.True(doc.OverridePresPurchase(0))

        doc.AddLineProduct(1, "W-1", "Widget", 10, 1)
        doc.LineItems(0).AddOverrideSales("UDF_L$", "v")
        ' A line override added without a flag reports False.
        Assert.Equal({False}, doc.LineItems(0).OverrideBlanksSales())
    End Sub

    <Fact>
    Public Sub DocumentNumbersAreTextAndFillTheMacros()
        Dim doc As New Document("Quote", "JS1200")
        doc.AddLineProduct(1, "W-1", "Widget", 10, 1, 1, vendorName:="ACME")
        doc.AddLineProduct(2, "B-1", "Bolt", 1, 1, 1, vendorName:="Bolts Ltd")
        ' CodeNumber comes from "JS1200" as 1200, so the sales number is the text "1205".
        doc.SageSalesDocNo = (doc.CodeNumber + 5).ToString
        doc.SagePurchaseDocNo(0) = doc.SageSalesDocNo & "A"
        ' Macro names match in any case, and each is replaced by its document number as text.
        Assert.Equal("SO 1205, PO 1205A, -1", doc.DocParseMacroString("SO &Sage_SalesDocNo, PO &sage_purchasedocno"))
    End Sub

End Class
