' Creates a sales-order credit memo in Sage MAS 90 from a hit document by driving the late-bound
' SO_Invoice_bus business object through the session m_ss. The header is filled first: number,
' date, customer, any overrides flagged to go before lines, addresses, terms, contact and tax
' schedule. Each product, comment, charge and discount line is then added and written in turn.
' Summary charge and discount amounts, freight and the remaining header overrides follow, and the
' header is written. The record is then reopened, freight and discount are set again, and it is
' written a second time. Every call is chained on the status held in iAPI, so after a call fails
' the later calls it gates are skipped and the failure is raised.
Imports hit.Document
Imports hit.CRM

Partial Public Class Functions
    Inherits Connection

#Region " PUBLIC PROPERTIES "

#End Region

#Region " SAGE MAS90 PUBLIC FUNCTION DECLARATIONS "

#Region " SALES ORDER FUNCTIONS "
    ''' <summary>
    ''' Returns True only when every gated call succeeded and no exception was raised. sDocNo is
    ''' ByRef: when it is passed empty it comes back holding the number Sage assigned. The Boolean
    ''' flags choose which lines are sent, which cost and price fields are used, and whether amounts
    ''' are negated.
    ''' </summary>
    Public Function SOCreditCreate(ByRef doc As hit.Document.Document, Optional ByRef sDocNo As String = "", Optional ByRef bChangeSign As Boolean = False, Optional ByRef bStopExcludeLines As Boolean = False, Optional ByRef bStopDontPrintLines As Boolean = False, Optional ByRef bTransferComments As Boolean = False, Optional ByRef bTransferZeroQuantity As Boolean = False, Optional ByRef bTransferZeroPrice As Boolean = False, Optional ByRef bUseSummaryCharge As Boolean = False, Optional ByRef bUseSummaryDiscount As Boolean = False, Optional ByRef bOverrideTaxCode As Boolean = False, Optional ByRef bUseAlternateCost As Boolean = False, Optional ByRef bUseAlternatePrice As Boolean = False, Optional ByRef bFirstLineComment As Boolean = False, Optional ByRef sFirstLineCommentCode As String = "", Optional ByRef sFirstLineCommentText As String = "", Optional ByRef bUseSageProductTaxClass As Boolean = False, Optional ByRef bUseSageCustomerTermsCode As Boolean = False) As Boolean

        ' Late-bound, so members such as nSetValue, oLines and nWrite are resolved only at run
        ' time.
        Dim objARCreditMemoBus As Object
        ' Set only once the business object exists, so the Catch and Finally blocks never touch an
        ' object that was never created.
        Dim bObjectCreated As Boolean = False
        Dim bSuccess As Boolean
        ' With bOverrideTaxCode the schedule comes from the contact address, otherwise from the
        ' document. It is chosen before the Try, so a failure here is not reported through
        ' ErrorHandler.
        Dim sTaxScheduleCode As String = IIf(bOverrideTaxCode, doc.ContactAddress.TaxCode, doc.DocTaxScheduleCode)

        bSuccess = False
        Try
            Dim fUnitCost, fUnitPrice As Single
            Dim bLineTransfer As Boolean
            Dim i, iAPI, iTask, iOverrideCount As Integer
            Dim fTotalDiscount As Single

            ' Seeded non-zero so the first "If iAPI" gate lets the date call run. After that, each
            ' gated call stores its own status here.
            iAPI = -1
            bLineTransfer = False

            ' The module date must be set before the module is selected and the task is looked up.
            If iAPI Then iAPI = m_ss.nSetDate("S/O", m_moduleDate)
            If iAPI Then iAPI = m_ss.nSetModule("S/O")

            If iAPI Then
                iTask = m_ss.nLookupTask("SO_Invoice_ui")
                m_ss.nSetProgram(iTask)
                objARCreditMemoBus = m_script.NewObject("SO_Invoice_bus", m_ss)
                bObjectCreated = True
            End If
            ' Gated on "not pcPVXFailure" rather than on truth, so the next number is fetched
            ' whenever the earlier status is anything but that failure value. A caller-supplied
            ' number is kept as given.
            If (iAPI <> pcPVXFailure) And (String.IsNullOrEmpty(sDocNo)) Then iAPI = objARCreditMemoBus.nGetNextInvoiceNo(sDocNo)
            ' Copied back to the document before the key is set, so it is recorded even if the
            ' creation fails later.
            doc.SageSalesDocNo = sDocNo

            If iAPI Then iAPI = objARCreditMemoBus.nSetKey(sDocNo)
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("InvoiceDate$", m_ss.sGetFormattedDate(CStr(doc.DocumentDate)))
            ' This marks the SO_Invoice record as a credit memo rather than an invoice.
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("InvoiceType$", "CM")
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ARDivisionNo$", doc.ContactAddress.CompanyDivision)
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("CustomerNo$", doc.ContactAddress.CompanyAccount)


            'Write any Override fields...
            If doc.NumOverridesSales > 0 Then
                ' First of two passes over the header overrides. Only entries with
                ' OverridePresSales True are sent here, before the address and line data; the
                ' others are sent in the second pass, just before the header write. Each value is
                ' cut to 30 characters.
                For i = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If (doc.OverridePresSales(i)) AndAlso (Not String.IsNullOrEmpty(doc.OverrideFieldsSales(i))) Then
                        If iAPI Then iAPI = objARCreditMemoBus.nSetValue(doc.OverrideFieldsSales(i), Left(doc.OverrideValuesSales(i), 30))
                    End If
                Next
            End If

            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("CustomerPONo$", Left(doc.CustomerPO, 15))

            ' Bill-to fields are sent only when the address did not come from Sage, leaving Sage's
            ' own address in place otherwise. Name and street lines are cut to 30 characters and
            ' the city to 20.
            If Not doc.ContactAddress.AddressFromSage Then
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("BillToName$", Left(doc.ContactAddress.CompanyName, 30))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("BillToAddress1$", Left(doc.ContactAddress.Address1, 30))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("BillToAddress2$", Left(doc.ContactAddress.Address2, 30))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("BillToAddress3$", Left(doc.ContactAddress.Address3, 30))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("BillToCity$", Left(doc.ContactAddress.Address4, 20))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("BillToState$", doc.ContactAddress.Address5)
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("BillToZipCode$", doc.ContactAddress.Postcode)
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("BillToCountryCode$", doc.ContactAddress.CountryCode)
            End If

            ' Ship-to follows the same rule and the same lengths as bill-to, using the delivery
            ' address.
            If Not doc.ContactDelAddress.AddressFromSage Then
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ShipToName$", Left(doc.ContactDelAddress.CompanyName, 30))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ShipToAddress1$", Left(doc.ContactDelAddress.Address1, 30))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ShipToAddress2$", Left(doc.ContactDelAddress.Address2, 30))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ShipToAddress3$", Left(doc.ContactDelAddress.Address3, 30))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ShipToCity$", Left(doc.ContactDelAddress.Address4, 20))
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ShipToState$", doc.ContactDelAddress.Address5)
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ShipToZipCode$", doc.ContactDelAddress.Postcode)
                If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ShipToCountryCode$", doc.ContactDelAddress.CountryCode)
            End If

            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("FOB$", Left(doc.FOB, 15))
            ' Terms are sent only when bUseSageCustomerTermsCode is False and the document has a
            ' code, so otherwise the customer's Sage terms apply.
            If Not bUseSageCustomerTermsCode Then If (iAPI <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.TermsCodeSales)) Then iAPI = objARCreditMemoBus.nSetValue("TermsCode$", doc.TermsCodeSales)
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("Comment$", Left(doc.SalesNotes01, 30))

            ' The extension is appended with " x" only when present, then the whole string is cut
            ' to 17 characters. For example, fax "555-1234" with extension "12" becomes "555-1234
            ' x12".
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("FaxNo$", Left(doc.ContactAddress.Fax & IIf(String.IsNullOrEmpty(doc.ContactAddress.FaxExt), "", " x" & doc.ContactAddress.FaxExt), 17))
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("ConfirmTo$", Left(doc.ContactAddress.FullName, 30))
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("EmailAddress$", Left(doc.ContactAddress.Email, 50))
            ' Salesperson division and number are each sent only when non-empty, so blank values
            ' do not clear what Sage supplies.
            If (iAPI <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.SoldByDivision)) Then iAPI = objARCreditMemoBus.nSetValue("SalespersonDivisionNo$", doc.SoldByDivision)
            If (iAPI <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.SoldByCode)) Then iAPI = objARCreditMemoBus.nSetValue("SalespersonNo$", doc.SoldByCode)

            'The tax schedule is always transferred, even when blank, so that a non-taxable document does not go out as taxable
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("TaxSchedule$", sTaxScheduleCode)
            ' The due date is sent only when the document has one.
            If (iAPI <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.DueDate)) Then iAPI = objARCreditMemoBus.nSetValue("InvoiceDueDate$", m_ss.sGetFormattedDate(CStr(doc.DueDate)))

            ' Adds an optional leading comment line with the caller's item code and text before
            ' any document lines.
            If (iAPI <> pcPVXFailure) And (bFirstLineComment) Then
                objARCreditMemoBus.oLines.nAddLine()
                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ItemCode$", sFirstLineCommentCode)
                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("CommentText$", Left(sFirstLineCommentText, 2048))
                If iAPI Then iAPI = objARCreditMemoBus.oLines.nWrite()
            End If
            'Add in the lines...
            If iAPI Then
                ' Walks the document lines in order. Each line is added, filled and written by
                ' itself, and the loop stops at the first failure.
                For i = 0 To doc.NumLineItems - 1
                    Select Case doc.LineItems(i).LineType
                        Case hitLineType.ProductService
                            bLineTransfer = True
                            ' Each condition can only clear bLineTransfer, so one failed test
                            ' drops the line. For example, Quantity 0 is skipped unless
                            ' bTransferZeroQuantity is set, even when its price is non-zero.
                            If (doc.LineItems(i).Exclude) And bStopExcludeLines Then bLineTransfer = False
                            If (doc.LineItems(i).DontPrint) And bStopDontPrintLines Then bLineTransfer = False
                            If (doc.LineItems(i).Quantity = 0) And Not bTransferZeroQuantity Then bLineTransfer = False
                            ' The zero-price test checks NetPrice normally, or AlternateUnitPrice
                            ' when bUseAlternatePrice is set, matching the price field chosen
                            ' below.
                            If (Not bUseAlternatePrice) And (doc.LineItems(i).NetPrice = 0) And Not bTransferZeroPrice Then bLineTransfer = False
                            If (bUseAlternatePrice) And (doc.LineItems(i).AlternateUnitPrice = 0) And Not bTransferZeroPrice Then bLineTransfer = False

                            If bLineTransfer Then
                                objARCreditMemoBus.oLines.nAddLine()
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
                                'Update the quantity invoiced...
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("QuantityOrdered", doc.LineItems(i).Quantity)
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("Valuation$", "1")
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    ' The alternate tax code is picked by bUseAlternateCost, not
                                    ' by bUseAlternatePrice.
                                    Dim sLineTaxClass As String = IIf(bUseAlternateCost, doc.LineItems(i).AlternateSalesTaxCode, doc.LineItems(i).TaxCode)
                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("TaxClass$", sLineTaxClass)
                                End If
                                ' The price, cost and discount flags are set to "Y" before the
                                ' amounts, so the values sent below are kept on the line.
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("PriceOverridden$", "Y")
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("CostOverridden$", "Y")
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("Discount$", "Y")
                                If iAPI Then
                                    ' Cost and price are chosen independently by their own flags.
                                    ' With bChangeSign a unit price of 12.5 is sent as -12.5.
                                    fUnitCost = IIf(bUseAlternateCost, doc.LineItems(i).AlternateUnitCost, doc.LineItems(i).UnitCost)
                                    fUnitPrice = IIf(bUseAlternatePrice, doc.LineItems(i).AlternateUnitPrice, doc.LineItems(i).UnitPrice)

                                    If bChangeSign Then
                                        fUnitCost = -fUnitCost
                                        fUnitPrice = -fUnitPrice
                                    End If

                                    iAPI = objARCreditMemoBus.oLines.nSetValue("UnitCost", fUnitCost)
                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("UnitPrice", fUnitPrice)
                                End If
                                'Write any Override fields...
                                If doc.LineItems(i).NumOverridesSales > 0 Then
                                    ' A field name ending in "$" is sent as a string; any other
                                    ' name has its value converted with CSng. A non-numeric value
                                    ' then throws and is reported through the Catch block.
                                    For iOverrideCount = doc.LineItems(i).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(i).OverrideFieldsSales.GetUpperBound(0)
                                        If Not String.IsNullOrEmpty(doc.LineItems(i).OverrideFieldsSales(iOverrideCount)) Then
                                            If String.Compare(Microsoft.VisualBasic.Right(doc.LineItems(i).OverrideFieldsSales(iOverrideCount), 1), "$", True) = 0 Then
                                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(iOverrideCount), doc.LineItems(i).OverrideValuesSales(iOverrideCount))
                                            Else
                                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(iOverrideCount), CSng(doc.LineItems(i).OverrideValuesSales(iOverrideCount)))
                                            End If
                                        End If
                                    Next
                                End If
                                ' After the line is written, only overrides whose names begin with
                                ' "UDF_" (case-insensitive) are set again, and the line is written
                                ' once more. This second write happens only when the line has
                                ' overrides.
                                If iAPI Then
                                    iAPI = objARCreditMemoBus.oLines.nWrite()
                                    If doc.LineItems(i).NumOverridesSales > 0 Then
                                        For iOverrideCount = doc.LineItems(i).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(i).OverrideFieldsSales.GetUpperBound(0)
                                            If (Not String.IsNullOrEmpty(doc.LineItems(i).OverrideFieldsSales(iOverrideCount))) AndAlso (String.Compare(Microsoft.VisualBasic.Left(doc.LineItems(i).OverrideFieldsSales(iOverrideCount), 4), "UDF_", True) = 0) Then
                                                If String.Compare(Microsoft.VisualBasic.Right(doc.LineItems(i).OverrideFieldsSales(iOverrideCount), 1), "$", True) = 0 Then
                                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(iOverrideCount), doc.LineItems(i).OverrideValuesSales(iOverrideCount))
                                                Else
                                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(iOverrideCount), CSng(doc.LineItems(i).OverrideValuesSales(iOverrideCount)))
                                                End If
                                            End If
                                        Next
                                        If iAPI Then iAPI = objARCreditMemoBus.oLines.nWrite()
                                    End If
                                End If
                            End If
                        ' Comment lines use the item code "/C" and carry only the short name, up
                        ' to 2048 characters. They are dropped unless bTransferComments is set.
                        Case hitLineType.Comment
                            If bTransferComments Then
                                objARCreditMemoBus.oLines.nAddLine()
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ItemCode$", "/C")
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).ShortNameSales, 2048))
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nWrite()
                            End If
                        Case hitLineType.PercentCharge
                            ' A charge becomes its own line when it is non-taxable or when summary
                            ' charges are off. A taxable charge under bUseSummaryCharge is left to
                            ' the header discount below instead.
                            If (Not doc.LineItems(i).Taxable) Or (Not bUseSummaryCharge) Then
                                objARCreditMemoBus.oLines.nAddLine()
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("SalesAcctKey$", doc.LineItems(i).SalesNominalCode)

                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("TaxClass$", doc.LineItems(i).TaxCode)
                                End If
                                If bChangeSign Then
                                    ' Charges are sent as a line total (ExtensionAmt, as a Double)
                                    ' rather than as quantity times price, negated when
                                    ' bChangeSign is set.
                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(i).TotalPrice))
                                Else
                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(i).TotalPrice))
                                End If
                                If iAPI Then
                                    iAPI = objARCreditMemoBus.oLines.nWrite()
                                End If
                            End If
                        Case hitLineType.PercentDiscount
                            ' Discount lines follow the same rule as charges, governed by
                            ' bUseSummaryDiscount.
                            If (Not doc.LineItems(i).Taxable) Or (Not bUseSummaryDiscount) Then
                                objARCreditMemoBus.oLines.nAddLine()
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("SalesAcctKey$", doc.LineItems(i).SalesNominalCode)

                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
                                If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("TaxClass$", doc.LineItems(i).TaxCode)
                                End If
                                If bChangeSign Then
                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(i).TotalPrice))
                                Else
                                    If iAPI Then iAPI = objARCreditMemoBus.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(i).TotalPrice))
                                End If

                                If iAPI Then
                                    iAPI = objARCreditMemoBus.oLines.nWrite()
                                End If
                            End If
                    End Select
                    ' Leaves the loop at the first failure, so no later line is added after a
                    ' failed one.
                    If iAPI = pcPVXFailure Then Exit For
                Next i
            End If

            ' Builds one signed header discount: summary charges reduce it and summary discounts
            ' increase it, and bChangeSign swaps both signs. For example, NetChargeT 10 and
            ' NetDiscountT 25 with both summaries on and no sign change give -10 + 25 = 15.
            fTotalDiscount = 0
            If bChangeSign Then
                If bUseSummaryCharge Then
                    fTotalDiscount += doc.NetChargeT
                End If
                If bUseSummaryDiscount Then
                    fTotalDiscount -= doc.NetDiscountT
                End If
            Else
                If bUseSummaryCharge Then
                    fTotalDiscount -= doc.NetChargeT
                End If
                If bUseSummaryDiscount Then
                    fTotalDiscount += doc.NetDiscountT
                End If
            End If

            'Add in any total discount...
            If (iAPI <> pcPVXFailure) And (doc.NetPrice <> 0) Then iAPI = objARCreditMemoBus.nSetValue("DiscountRate", fTotalDiscount / (doc.NetPrice + fTotalDiscount) * 100)
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("DiscountAmt", fTotalDiscount)

            If (iAPI <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.ShipViaCode)) Then iAPI = objARCreditMemoBus.nSetValue("ShipVia$", doc.ShipViaCode)
            ' Freight is always sent, including a zero amount.
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("FreightAmt", doc.CarriageSales)

            'Write any Override fields...
            If doc.NumOverridesSales > 0 Then
                ' Second pass over the header overrides: it sends those not flagged in
                ' OverridePresSales, so they are set after all line and total fields.
                For i = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If Not doc.OverridePresSales(i) Then
                        If (Not String.IsNullOrEmpty(doc.OverrideFieldsSales(i))) AndAlso (iAPI) Then iAPI = objARCreditMemoBus.nSetValue(doc.OverrideFieldsSales(i), Left(doc.OverrideValuesSales(i), 30))
                    End If
                Next
            End If

            'Write the document...
            If iAPI Then iAPI = objARCreditMemoBus.nWrite()

            ' Reopens the just-written record by its number and sets the same freight and discount
            ' values again before a second write. The document is therefore written twice on
            ' success.
            If iAPI Then iAPI = objARCreditMemoBus.nSetKey(sDocNo)
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("FreightAmt", doc.CarriageSales)
            If iAPI Then iAPI = objARCreditMemoBus.nSetValue("DiscountAmt", fTotalDiscount)
            If iAPI Then iAPI = objARCreditMemoBus.nWrite()

            ' A failure anywhere in the chain ends up here and is raised, so it is reported the
            ' same way as an exception from a call.
            If iAPI = pcPVXFailure Then Throw New ApplicationException("An error occurred creating the S/O Credit document in Sage MAS.")

            bSuccess = True

        Catch ex As Exception
            ' The Sage error number and message are added only when the business object exists to
            ' supply them.
            Dim sMessage As String = "Fatal Error creating S/O Credit in Sage MAS."

            If bObjectCreated Then sMessage &= vbCrLf & vbCrLf & objARCreditMemoBus.sLastErrorNum & " - " & objARCreditMemoBus.sLastErrorMsg
            ErrorHandler(sMessage, ex)
        Finally
            ' The business object is released whether creation succeeded or failed.
            If bObjectCreated Then objARCreditMemoBus.DropObject()
            objARCreditMemoBus = Nothing
        End Try

        ' Stays False unless the final status check was passed.
        Return bSuccess

    End Function
#End Region


#End Region
End Class
