' Builds a Sage MAS 90 S/O sales order from a source document through a late-bound Sage business
' object, and keeps a last-error record. SOSalesOrderCreate sets the module date and module,
' creates the sales order object and keys it with a document number. It then fills the header,
' adds one Sage line per eligible document line, sets the summary discount and freight, writes the
' order, re-keys it and writes the discount and freight a second time. Most Sage calls store their
' status in iRet and run only while iRet differs from pcPVXFailure, so the first failure skips the
' rest of the guarded steps. At the end, a failed status is raised as an exception so that Catch
' can report it. SetLastError writes the three last-error fields together, and the create function
' clears them before any Sage call.
Imports System.Runtime.InteropServices

Imports hit.Document
Imports hit.Shared
Imports hit.CRM

Partial Public Class Functions
    Inherits Connection

    '*************************************************************************************************************************
    ' S/O Functions
    '*************************************************************************************************************************
    ''' <summary>
    ''' Create an S/O sales order.
    ''' </summary>
    ''' <param name="doc">The source document object.</param>
    ''' <param name="sDocNo">If a document number is not provided, the MAS 90 next number file is used. Once the S/O is created, the sage document is returned.</param>
    ''' <param name="bChangeSign">If a credit note is being transferred and MAS files have changed sign, set this to True.</param>
    Public Function SOSalesOrderCreate(ByRef doc As hit.Document.Document, Optional ByRef sDocNo As String = "", Optional ByRef bChangeSign As Boolean = False _
                                       , Optional ByRef bStopExcludeLines As Boolean = False, Optional ByRef bStopDontPrintLines As Boolean = False _
                                       , Optional ByRef bTransferComments As Boolean = False, Optional ByRef bTransferZeroQuantity As Boolean = False _
                                       , Optional ByRef bTransferZeroPrice As Boolean = False, Optional ByRef bUseSummaryCharge As Boolean = False _
                                       , Optional ByRef bUseSummaryDiscount As Boolean = False, Optional ByRef bOverrideTaxCode As Boolean = False _
                                       , Optional ByRef bUseAlternateCost As Boolean = False, Optional ByRef bUseAlternatePrice As Boolean = False _
                                       , Optional ByRef bFirstLineComment As Boolean = False, Optional ByRef sFirstLineCommentCode As String = "" _
                                       , Optional ByRef sFirstLineCommentText As String = "" _
                                       , Optional ByRef bUseSageProductTaxClass As Boolean = False, Optional ByRef bUseSageCustomerTermsCode As Boolean = False) As Boolean
        ' The last-error record is cleared and tagged with this method's name before anything else
        ' runs.
        Const ThisMethod As String = "SOSalesOrderCreate" : SetLastError(0, "", ThisMethod)
        ' oSalesOrder is declared as Object, so every member call on it, including oLines, is
        ' resolved at run time. A wrong member name fails only when that line is reached.
        Dim oSalesOrder As Object
        ' bObjectCreated is set only once the business object exists. Catch reads Sage's error details
        ' only then, and Finally drops the object only then.
        Dim bObjectCreated As Boolean = False
        'Optional alternate tax code goes here
        Dim sTaxCode As String = CStr(IIf(bOverrideTaxCode, doc.ContactAddress.TaxCode, doc.DocTaxScheduleCode))
        ' bRet is the function's only result. It becomes True only after both header writes pass
        ' the final status check.
        Dim bRet As Boolean = False
        Dim sMsg As String
        Try
            ' iRet carries the status of the latest Sage call. Each guarded call compares it with
            ' pcPVXFailure, so the first failing call's status is kept through to the final check.
            ' The variable i is reused by both header override loops and the line loop.
            Dim iRet As Integer = -1, i As Integer
            Dim bInclude As Boolean = False
            Dim j, iTask As Integer
            ' fTotalDiscount holds the summary charge and discount amount. It feeds DiscountRate
            ' and is written to DiscountAmt on both header writes.
            Dim fTotalDiscount As Single

            ' Costs and prices are held as Single. IIf returns Object, so its result is converted
            ' on assignment.
            Dim fUnitCost, fUnitPrice As Single
            Dim sTaxClass As String

            'Set module and date
            If iRet <> pcPVXFailure Then iRet = m_ss.nSetDate("S/O", m_moduleDate)
            If iRet <> pcPVXFailure Then iRet = m_ss.nSetModule("S/O")

            If iRet <> pcPVXFailure Then
                'Load S/O Sales Order screen
                iTask = m_ss.nLookupTask("SO_SalesOrder_ui")
                m_ss.nSetProgram(iTask)

                'Create new object using SageScript
                oSalesOrder = m_script.NewObject("SO_SalesOrder_bus", m_ss)
                bObjectCreated = True
            End If

            'Get next order number - can be overridden
            If iRet <> pcPVXFailure And String.IsNullOrEmpty(sDocNo) Then
                iRet = oSalesOrder.nGetNextSalesOrderNo(sDocNo)
            End If
            'Return document number to document object
            doc.SageSalesDocNo = sDocNo

            'Set order number - includes leading zeros
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetKey(sDocNo)

            'Order type
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("OrderType$", "S")
            'The S/O requires the Sage Division and Customer codes to create the order. If there is no customer record, don't try and create one here. The customer will need to be manually created.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ARDivisionNo$", doc.ContactAddress.CompanyDivision)
            ' The customer number is set after the division. Both come from the contact address
            ' and are passed without truncation.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("CustomerNo$", doc.ContactAddress.CompanyAccount)

            'Custom field overrides, not part of the post document SQL transaction
            If (doc.NumOverridesSales > 0) Then
                ' Only overrides flagged in OverridePresSales are applied here, before the
                ' standard header fields, so those later fields can overwrite them. Unflagged
                ' overrides are applied after the lines. The loop takes its bounds from
                ' OverrideFieldsSales but also indexes OverridePresSales and OverrideValuesSales,
                ' so all three arrays must cover the same range.
                For i = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If doc.OverridePresSales(i) = True Then
                        If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(i)) Then
                            ' Each value is cut to 30 characters whatever field it targets.
                            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue(doc.OverrideFieldsSales(i), Left(doc.OverrideValuesSales(i), 30))
                        End If
                    End If
                Next
            End If

            ' Left returns an empty string for Nothing, so a missing PO number is sent as ""
            ' instead of raising an error.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("CustomerPONo$", Left(doc.CustomerPO, 15))

            ' The document date is passed through sGetFormattedDate before it is set on the
            ' header.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("OrderDate$", m_ss.sGetFormattedDate(doc.DocumentDate))

            ' When DueDate is empty, ShipExpireDate$ is not set here.
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(doc.DueDate) Then iRet = oSalesOrder.nSetValue("ShipExpireDate$", m_ss.sGetFormattedDate(doc.DueDate))

            'Billing address
            If Not doc.ContactAddress.AddressFromSage Then
                ' The bill-to fields are sent only when the address did not come from Sage. Name
                ' and address lines are cut to 30 characters and the city to 20, while state, zip
                ' and country are sent untruncated.
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("BillToName$", Left(doc.ContactAddress.CompanyName, 30))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("BillToAddress1$", Left(doc.ContactAddress.Address1, 30))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("BillToAddress2$", Left(doc.ContactAddress.Address2, 30))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("BillToAddress3$", Left(doc.ContactAddress.Address3, 30))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("BillToCity$", Left(doc.ContactAddress.Address4, 20))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("BillToState$", doc.ContactAddress.Address5)
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("BillToZipCode$", doc.ContactAddress.Postcode)
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("BillToCountryCode$", doc.ContactAddress.CountryCode)
            End If

            'Shipping address
            If Not doc.ContactDelAddress.AddressFromSage Then
                ' The ship-to block follows the same rule and limits as bill-to, using the
                ' delivery address and its own AddressFromSage flag.
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ShipToName$", Left(doc.ContactDelAddress.CompanyName, 30))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ShipToAddress1$", Left(doc.ContactDelAddress.Address1, 30))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ShipToAddress2$", Left(doc.ContactDelAddress.Address2, 30))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ShipToAddress3$", Left(doc.ContactDelAddress.Address3, 30))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ShipToCity$", Left(doc.ContactDelAddress.Address4, 20))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ShipToState$", doc.ContactDelAddress.Address5)
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ShipToZipCode$", doc.ContactDelAddress.Postcode)
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ShipToCountryCode$", doc.ContactDelAddress.CountryCode)
            End If


            ' FOB is cut to 15 characters.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("FOB$", Left(doc.FOB, 15))
            If Not bUseSageCustomerTermsCode Then
                ' When bUseSageCustomerTermsCode is True, TermsCode$ is never set here. Otherwise
                ' it is set only when the document has a terms code.
                If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(doc.TermsCodeSales) Then iRet = oSalesOrder.nSetValue("TermsCode$", doc.TermsCodeSales)
            End If
            ' Only the first 30 characters of SalesNotes01 reach the header comment.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("Comment$", Left(doc.SalesNotes01, 30))
            ' The extension is appended only when present, then the whole value is cut to 17
            ' characters. For example, Fax "555-0100" with FaxExt "12" gives "555-0100 x12", which
            ' is 12 characters and kept whole.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("FaxNo$", Left(doc.ContactAddress.Fax & IIf(String.IsNullOrEmpty(doc.ContactAddress.FaxExt), "", " x" & doc.ContactAddress.FaxExt), 17))
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("ConfirmTo$", Left(doc.ContactAddress.FullName, 30))
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("EmailAddress$", Left(doc.ContactAddress.Email, 50))
            ' The salesperson division and number are each sent only when the document has a
            ' value.
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(doc.SoldByDivision) Then iRet = oSalesOrder.nSetValue("SalespersonDivisionNo$", doc.SoldByDivision)
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(doc.SoldByCode) Then iRet = oSalesOrder.nSetValue("SalespersonNo$", doc.SoldByCode)

            ' The tax schedule is the contact address tax code when bOverrideTaxCode is set, and
            ' the document's tax schedule code otherwise.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("TaxSchedule$", sTaxCode)

            'Add comment line at start if needed
            If iRet <> pcPVXFailure And bFirstLineComment Then
                ' The optional comment line is added before the loop, so it becomes the first line
                ' of the order. nAddLine's return value is not stored, and only the following set
                ' and write calls are guarded.
                oSalesOrder.oLines.nAddLine()
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ItemCode$", sFirstLineCommentCode)
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("CommentText$", Left(sFirstLineCommentText, 2048))
                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nWrite()
            End If
            'Lines
            If iRet <> pcPVXFailure Then
                ' LineItems is read from index 0 up to NumLineItems - 1, and each line is handled
                ' by its LineType. Line types not listed below add nothing.
                For i = 0 To doc.NumLineItems - 1
                    Select Case doc.LineItems(i).LineType
                        Case hitLineType.ProductService
                            ' A product line starts as included and is dropped by any filter that
                            ' applies. For example, Quantity 0 with bTransferZeroQuantity False
                            ' drops it. The zero-price test checks NetPrice, or AlternateUnitPrice
                            ' when bUseAlternatePrice is set.
                            bInclude = True
                            If doc.LineItems(i).Exclude And bStopExcludeLines Then bInclude = False
                            If doc.LineItems(i).DontPrint And bStopDontPrintLines Then bInclude = False
                            'Zero price or quantity
                            If doc.LineItems(i).Quantity = 0 And Not bTransferZeroQuantity Then bInclude = False
                            If Not bUseAlternatePrice Then
                                If doc.LineItems(i).NetPrice = 0 And Not bTransferZeroPrice Then bInclude = False
                            Else
                                If doc.LineItems(i).AlternateUnitPrice = 0 And Not bTransferZeroPrice Then bInclude = False
                            End If

                            If bInclude Then

                                ' Each included product line gets its own nAddLine, field sets and
                                ' at least one nWrite.
                                oSalesOrder.oLines.nAddLine()
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("QuantityOrdered", doc.LineItems(i).Quantity)
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    ' When bUseSageProductTaxClass is True, TaxClass$ is not sent.
                                    ' Otherwise bUseAlternateCost, not a tax flag, chooses between
                                    ' AlternateSalesTaxCode and TaxCode.
                                    sTaxClass = CStr(IIf(bUseAlternateCost, doc.LineItems(i).AlternateSalesTaxCode, doc.LineItems(i).TaxCode))
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("TaxClass$", sTaxClass)
                                End If

                                ' PriceOverridden$, CostOverridden$ and Discount$ are set to "Y"
                                ' before UnitCost and UnitPrice are sent.
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("PriceOverridden$", "Y")
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("CostOverridden$", "Y")
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("Discount$", "Y")
                                If iRet <> pcPVXFailure Then
                                    ' Cost and price are chosen independently by their own flags,
                                    ' then both are negated under bChangeSign. For example, cost
                                    ' 4.5 and price 10 are sent as -4.5 and -10.
                                    fUnitCost = IIf(bUseAlternateCost, doc.LineItems(i).AlternateUnitCost, doc.LineItems(i).UnitCost)
                                    fUnitPrice = IIf(bUseAlternatePrice, doc.LineItems(i).AlternateUnitPrice, doc.LineItems(i).UnitPrice)
                                    If bChangeSign Then
                                        fUnitCost = -fUnitCost
                                        fUnitPrice = -fUnitPrice
                                    End If
                                    ' This call needs no guard of its own because the enclosing If
                                    ' has already checked iRet.
                                    iRet = oSalesOrder.oLines.nSetValue("UnitCost", fUnitCost)
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("UnitPrice", fUnitPrice)
                                End If
                                If doc.LineItems(i).NumOverridesSales > 0 Then
                                    ' A line override whose field name ends in "$" is sent as a
                                    ' string. Any other name has its value converted with CSng, so
                                    ' a non-numeric value throws InvalidCastException and ends in
                                    ' Catch. For example, "UDF_WEIGHT" with "2.5" is sent as 2.5.
                                    For j = doc.LineItems(i).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(i).OverrideFieldsSales.GetUpperBound(0)
                                        If Not String.IsNullOrEmpty(doc.LineItems(i).OverrideFieldsSales(j)) Then
                                            If String.Compare(Right(doc.LineItems(i).OverrideFieldsSales(j), 1), "$", True) = 0 Then
                                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(j), doc.LineItems(i).OverrideValuesSales(j))
                                            Else
                                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(j), CSng(doc.LineItems(i).OverrideValuesSales(j)))
                                            End If
                                        End If
                                    Next
                                End If
                                ' This is the first write of the product line. It carries every
                                ' non-empty line override.
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nWrite

                                ' After the first write, only overrides whose names start with
                                ' "UDF_" (compared without case) are set again, using the same "$"
                                ' rule. They are then followed by a second nWrite.
                                If doc.LineItems(i).NumOverridesSales > 0 Then
                                    For j = doc.LineItems(i).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(i).OverrideFieldsSales.GetUpperBound(0)
                                        If Not String.IsNullOrEmpty(doc.LineItems(i).OverrideFieldsSales(j)) Then
                                            If String.Compare(Left(doc.LineItems(i).OverrideFieldsSales(j), 4), "UDF_", True) = 0 Then
                                                If String.Compare(Right(doc.LineItems(i).OverrideFieldsSales(j), 1), "$", True) = 0 Then
                                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(j), doc.LineItems(i).OverrideValuesSales(j))
                                                Else
                                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(j), CSng(doc.LineItems(i).OverrideValuesSales(j)))
                                                End If
                                            End If
                                        End If
                                    Next
                                    ' This second write runs whenever the line has overrides, even
                                    ' when none of them starts with "UDF_".
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nWrite
                                End If

                            End If

                        ' Comment lines are sent only when bTransferComments is set. They use the
                        ' fixed item code "/C", and their text is taken from ShortNameSales, not
                        ' LongNameSales.
                        Case hitLineType.Comment
                            If bTransferComments Then
                                oSalesOrder.oLines.nAddLine()
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ItemCode$", "/C")
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).ShortNameSales, 2048)) 'will truncate long comments line by line
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nWrite()
                            End If

                        ' A taxable charge line is left out when bUseSummaryCharge is True. In
                        ' that case the header discount below includes doc.NetChargeT.
                        Case hitLineType.PercentCharge
                            'charge line - only allow if not using a summary tax amount (otherwise the TAX table will be out of balance) or if the line is not taxable
                            If Not doc.LineItems(i).Taxable Or Not bUseSummaryCharge Then
                                'Charge
                                oSalesOrder.oLines.nAddLine()
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
                                ' Charge lines post to SalesNominalCode and send TotalPrice as
                                ' ExtensionAmt, not a unit cost or price. Their tax class always
                                ' comes from TaxCode.
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("SalesAcctKey$", doc.LineItems(i).SalesNominalCode)
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("TaxClass$", doc.LineItems(i).TaxCode)
                                End If
                                If bChangeSign Then
                                    ' TotalPrice is converted to Double and negated when
                                    ' bChangeSign is set.
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(i).TotalPrice))
                                Else
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(i).TotalPrice))
                                End If
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nWrite()
                            End If

                        ' Discount lines follow the charge rule but depend on bUseSummaryDiscount.
                        ' A taxable discount line is left out when that flag is True.
                        Case hitLineType.PercentDiscount
                            'Discount
                            If Not doc.LineItems(i).Taxable Or Not bUseSummaryDiscount Then
                                oSalesOrder.oLines.nAddLine()
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("SalesAcctKey$", doc.LineItems(i).SalesNominalCode)
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("TaxClass$", doc.LineItems(i).TaxCode)
                                End If
                                If bChangeSign Then
                                    ' The sign handling matches the charge line: TotalPrice as
                                    ' Double, negated under bChangeSign.
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(i).TotalPrice))
                                Else
                                    If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(i).TotalPrice))
                                End If
                                If iRet <> pcPVXFailure Then iRet = oSalesOrder.oLines.nWrite()
                            End If

                    End Select

                    ' After a line fails, the loop stops, so no further nAddLine calls add lines
                    ' after the failure.
                    If iRet = pcPVXFailure Then Exit For
                Next

            End If

            'Line disc overrides this one. doc class logic determines how these discounts get used
            fTotalDiscount = 0
            ' Charge and discount carry opposite signs, and bChangeSign swaps both. For example,
            ' NetDiscountT 15 and NetChargeT 5 give 10, or -10 under bChangeSign. When neither
            ' summary flag is set, the total stays 0.
            If bChangeSign Then
                If bUseSummaryCharge Then fTotalDiscount += doc.NetChargeT
                If bUseSummaryDiscount Then fTotalDiscount -= doc.NetDiscountT
            Else
                If bUseSummaryCharge Then fTotalDiscount -= doc.NetChargeT
                If bUseSummaryDiscount Then fTotalDiscount += doc.NetDiscountT
            End If
            ' The header discount rate is taken from the summary amount against the pre-discount
            ' total. For example, NetPrice 90 and fTotalDiscount 10 give 10 / (90 + 10) * 100 = 10
            ' percent. This step is skipped when NetPrice is 0, but DiscountAmt is still set.
            If iRet <> pcPVXFailure And doc.NetPrice <> 0 Then iRet = oSalesOrder.nSetValue("DiscountRate", fTotalDiscount / (doc.NetPrice + fTotalDiscount) * 100)
            ' DiscountAmt receives fTotalDiscount exactly as computed, including 0.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("DiscountAmt", fTotalDiscount)

            ' ShipVia$ is sent only when present, but FreightAmt is always sent from
            ' CarriageSales.
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(doc.ShipViaCode) Then iRet = oSalesOrder.nSetValue("ShipVia$", doc.ShipViaCode)
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("FreightAmt", doc.CarriageSales)

            ' The unflagged header overrides come last, so they can replace any header field set
            ' above. The exceptions are FreightAmt and DiscountAmt, because the second pass sets
            ' them again.
            If doc.NumOverridesSales > 0 Then
                For i = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If doc.OverridePresSales(i) = False Then
                        If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(i)) Then
                            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue(doc.OverrideFieldsSales(i), Left(doc.OverrideValuesSales(i), 30))
                        End If
                    End If
                Next
            End If

            ' This first header write saves the order and all the lines written above.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nWrite

            ' The order is re-keyed with the same number. Only FreightAmt and DiscountAmt are set
            ' again before the second write.
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetKey(sDocNo)
            'Re-issue other tables
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("FreightAmt", doc.CarriageSales)
            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nSetValue("DiscountAmt", fTotalDiscount)

            If iRet <> pcPVXFailure Then iRet = oSalesOrder.nWrite

            ' A failed status is raised as an exception so that Catch adds Sage's error details
            ' and calls ErrorHandler. bRet stays False.
            If iRet = pcPVXFailure Then Throw New ApplicationException("An error occurred creating the S/O Sales Order document in Sage MAS.")

            ' bRet is reached only when every guarded step, including both writes, has succeeded.
            bRet = True

        Catch ex As Exception
            ' The fixed message is always sent, whether the failure came from a Sage status or
            ' from any other exception in the Try block.
            sMsg = "Fatal Error creating S/O Sales Order in Sage MAS."
            ' The Sage error number and message are added only when the object exists, because oSalesOrder
            ' is Nothing otherwise.
            If bObjectCreated Then sMsg &= vbNewLine & vbNewLine & oSalesOrder.sLastErrorNum & " - " & oSalesOrder.sLastErrorMsg
            ' The exception is handed to ErrorHandler. If ErrorHandler returns, the function
            ' returns bRet, which is False.
            ErrorHandler(sMsg, ex)
        Finally
            ' The object is dropped only if it was created. oSalesOrder is cleared in every case.
            If bObjectCreated Then oSalesOrder.DropObject()
            ' oSalesOrder is cleared after DropObject, so no reference to the business object
            ' remains in this method.
            oSalesOrder = Nothing
        End Try

        ' The result is True only when both header writes succeeded and no exception was raised.
        Return bRet

    End Function

    ''' <summary>
    ''' The last-error number, message and method are written only through SetLastError.
    ''' SOSalesOrderCreate clears them on entry, and its failures are reported through ErrorHandler
    ''' instead.
    ''' </summary>
    Private m_lastErrorNum As Integer = 0
    Private m_lastErrorMsg As String = ""
    Private m_lastErrorMethod As String = ""

    ''' <summary>
    ''' Sets the last-error record (number, message and the method it belongs to); a create
    ''' function calls it with 0 and "" to clear the record when it starts.
    ''' </summary>
    Private Sub SetLastError(ByVal nNum As Integer, ByVal sMsg As String, ByVal sMethod As String)
        ' All three fields are replaced in one call, so the number, message and method always
        ' describe the same call.
        m_lastErrorNum = nNum
        m_lastErrorMsg = sMsg
        m_lastErrorMethod = sMethod
    End Sub

End Class
