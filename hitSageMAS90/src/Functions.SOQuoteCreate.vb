' Builds a quote in the Sage MAS 90 sales order module from a hit Document, through a late-bound
' SO_SalesOrder_bus business object. It sets the module and date on the shared session m_ss,
' creates the object and gets or reuses the quote number. It then writes the header fields and
' adds one quote line for each document line that passes the transfer rules. After the lines it
' sets the summary discount, freight and the remaining header overrides, writes the header, then
' selects it again by key to set freight and discount a second time. Each step is chained through
' nError, failures are reported through ErrorHandler, and the object is always released in
' Finally.
Imports hit.Document
Imports hit.CRM

Partial Public Class Functions
    Inherits Connection
#Region "Document Functions"

    ''' <summary>
    ''' Returns True only when every step runs without the result matching pcPVXFailure and nothing
    ''' throws. sDocNo is ByRef: when it comes in empty, the number obtained from Sage is left in it
    ''' for the caller. The Boolean flags choose which lines transfer, which price, cost and tax
    ''' fields are used, and whether taxable charges and discounts are folded into one header
    ''' discount.
    ''' </summary>
    Public Function SOQuoteCreate(ByRef doc As hit.Document.Document, _
                                  Optional ByRef sDocNo As String = "", _
                                  Optional ByRef bChangeSign As Boolean = False, _
                                  Optional ByRef bStopExcludeLines As Boolean = False, _
                                  Optional ByRef bStopDontPrintLines As Boolean = False, _
                                  Optional ByRef bTransferComments As Boolean = False, _
                                  Optional ByRef bTransferZeroQuantity As Boolean = False, _
                                  Optional ByRef bTransferZeroPrice As Boolean = False, _
                                  Optional ByRef bUseSummaryCharge As Boolean = False, _
                                  Optional ByRef bUseSummaryDiscount As Boolean = False, _
                                  Optional ByRef bOverrideTaxCode As Boolean = False, _
                                  Optional ByRef bUseAlternateCost As Boolean = False, _
                                  Optional ByRef bUseAlternatePrice As Boolean = False, _
                                  Optional ByRef bFirstLineComment As Boolean = False, _
                                  Optional ByRef sFirstLineCommentCode As String = "", _
                                  Optional ByRef sFirstLineCommentText As String = "", _
                                  Optional ByRef bUseSageProductTaxClass As Boolean = False, _
                                  Optional ByRef bUseSageCustomerTermsCode As Boolean = False) As Boolean
        ' Late-bound, so every nSetValue, nWrite and oLines call on it is resolved at run time
        ' against the Sage object.
        Dim oSalesOrder As Object
        Dim bObjectCreated As Boolean = False
        Dim bRet As Boolean
        ' Chooses the header tax schedule. With bOverrideTaxCode the contact address tax code is
        ' used, otherwise the document's own schedule code. IIf evaluates both arguments, so both
        ' properties are always read.
        Dim cTaxScheduleCode As String = IIf(bOverrideTaxCode, doc.ContactAddress.TaxCode, doc.DocTaxScheduleCode)
        Dim cTaxClass As String
        bRet = False
        Try
            Dim nError As Integer
            Dim sngCost As Single
            Dim sngPrice As Single
            Dim bTransferLine As Boolean
            Dim nCtr As Integer
            Dim nCtr2 As Integer
            Dim nTaskID As Integer
            Dim sngDiscount As Single

            'Error handler initialisation
            nError = -1
            ' Reset here, and set again for each product line before that line's filters decide
            ' it.
            bTransferLine = False

            'Set module to S/O
            If nError Then nError = m_ss.nSetDate("S/O", m_moduleDate)
            If nError Then nError = m_ss.nSetModule("S/O")

            'Setup tables needed for updating the S/O module
            If nError Then
                ' The UI task is looked up and made the session program before the business object
                ' is created against m_ss, so the object runs in that program's context.
                nTaskID = m_ss.nLookupTask("SO_SalesOrder_ui")
                m_ss.nSetProgram(nTaskID)
                oSalesOrder = m_script.NewObject("SO_SalesOrder_bus", m_ss)
                ' bObjectCreated marks that oSalesOrder exists. Catch reads its last error and Finally
                ' drops it only when this is True.
                bObjectCreated = True
            End If

            'First get the next transaction number from Sage if not passed
            If nError And String.IsNullOrEmpty(sDocNo) Then
                ' Runs only when the caller passed no number. In a condition like this, "nError
                ' And" is a bitwise And with a Boolean (True is -1), so it stays nonzero only
                ' while nError is nonzero and the test holds.
                nError = oSalesOrder.nGetNextSalesOrderNo(sDocNo)
            End If

            'Save this quote no in the passed object
            doc.SageSalesDocNo = sDocNo

            'Now change our selection to the new quote no
            If nError Then nError = oSalesOrder.nSetKey(sDocNo)

            'Now Create the S/O
            'S/O Header details
            If nError Then nError = oSalesOrder.nSetValue("OrderType$", "Q")
            ' Division and customer are set before any other header field, so the header overrides
            ' and the fields after them apply to this customer's record.
            If nError Then nError = oSalesOrder.nSetValue("ARDivisionNo$", doc.ContactAddress.CompanyDivision)
            If nError Then nError = oSalesOrder.nSetValue("CustomerNo$", doc.ContactAddress.CompanyAccount)

            ' Now set any overrides set in the doc.
            If doc.NumOverridesSales > 0 Then
                ' Header overrides marked True in OverridePresSales are applied here, early.
                ' Fields set later in this method, such as CustomerPONo$ or addresses, can
                ' therefore overwrite them. Each value is cut to 30 characters.
                For nCtr = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If doc.OverridePresSales(nCtr) Then
                        If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(nCtr)) Then
                            If nError Then nError = oSalesOrder.nSetValue(doc.OverrideFieldsSales(nCtr), Left(doc.OverrideValuesSales(nCtr), 30))
                        End If
                    End If
                Next
            End If

            ' Many text fields are passed through Left to fit Sage column widths. For example, a
            ' 40-character company name is sent as its first 30 characters.
            If nError Then nError = oSalesOrder.nSetValue("CustomerPONo$", Left(doc.CustomerPO, 15))
            If nError Then nError = oSalesOrder.nSetValue("OrderDate$", m_ss.sGetFormattedDate(CStr(doc.DocumentDate)))
            If nError And Not String.IsNullOrEmpty(doc.DueDate) Then nError = oSalesOrder.nSetValue("ShipExpireDate$", m_ss.sGetFormattedDate(CStr(doc.DueDate)))
            ' Bill-to fields are written only when the address did not come from Sage. Address4
            ' maps to the city, Address5 to the state, and those two and the postcode are sent
            ' without truncation.
            If Not doc.ContactAddress.AddressFromSage Then
                If nError Then nError = oSalesOrder.nSetValue("BillToName$", Left(doc.ContactAddress.CompanyName, 30))
                If nError Then nError = oSalesOrder.nSetValue("BillToAddress1$", Left(doc.ContactAddress.Address1, 30))
                If nError Then nError = oSalesOrder.nSetValue("BillToAddress2$", Left(doc.ContactAddress.Address2, 30))
                If nError Then nError = oSalesOrder.nSetValue("BillToAddress3$", Left(doc.ContactAddress.Address3, 30))
                If nError Then nError = oSalesOrder.nSetValue("BillToCity$", Left(doc.ContactAddress.Address4, 20))
                If nError Then nError = oSalesOrder.nSetValue("BillToState$", doc.ContactAddress.Address5)
                If nError Then nError = oSalesOrder.nSetValue("BillToZipCode$", doc.ContactAddress.Postcode)
                If nError Then nError = oSalesOrder.nSetValue("BillToCountryCode$", doc.ContactAddress.CountryCode)
            End If
            If Not doc.ContactDelAddress.AddressFromSage Then
                If nError Then nError = oSalesOrder.nSetValue("ShipToName$", Left(doc.ContactDelAddress.CompanyName, 30))
                If nError Then nError = oSalesOrder.nSetValue("ShipToAddress1$", Left(doc.ContactDelAddress.Address1, 30))
                If nError Then nError = oSalesOrder.nSetValue("ShipToAddress2$", Left(doc.ContactDelAddress.Address2, 30))
                If nError Then nError = oSalesOrder.nSetValue("ShipToAddress3$", Left(doc.ContactDelAddress.Address3, 30))
                If nError Then nError = oSalesOrder.nSetValue("ShipToCity$", Left(doc.ContactDelAddress.Address4, 20))
                If nError Then nError = oSalesOrder.nSetValue("ShipToState$", doc.ContactDelAddress.Address5)
                If nError Then nError = oSalesOrder.nSetValue("ShipToZipCode$", doc.ContactDelAddress.Postcode)
                If nError Then nError = oSalesOrder.nSetValue("ShipToCountryCode$", doc.ContactDelAddress.CountryCode)
            End If
            If nError Then nError = oSalesOrder.nSetValue("FOB$", Left(doc.FOB, 15))
            ' With bUseSageCustomerTermsCode, or when the document has no terms code, no
            ' TermsCode$ is sent.
            If Not bUseSageCustomerTermsCode Then
                If nError And Not String.IsNullOrEmpty(doc.TermsCodeSales) Then
                    nError = oSalesOrder.nSetValue("TermsCode$", doc.TermsCodeSales)
                End If
            End If

            If nError Then nError = oSalesOrder.nSetValue("Comment$", Left(doc.SalesNotes01, 30))
            ' The extension is appended only when present. For example, fax "555-1234" with
            ' extension "12" becomes "555-1234 x12", then the whole string is cut to 17
            ' characters.
            If nError Then nError = oSalesOrder.nSetValue("FaxNo$", Left(doc.ContactAddress.Fax & IIf(String.IsNullOrEmpty(doc.ContactAddress.FaxExt), "", " x" & doc.ContactAddress.FaxExt), 17))
            If nError Then nError = oSalesOrder.nSetValue("ConfirmTo$", Left(doc.ContactAddress.FullName, 30))
            If nError Then nError = oSalesOrder.nSetValue("EmailAddress$", Left(doc.ContactAddress.Email, 50))
            If nError And Not String.IsNullOrEmpty(doc.SoldByDivision) Then nError = oSalesOrder.nSetValue("SalespersonDivisionNo$", doc.SoldByDivision)
            If nError And Not String.IsNullOrEmpty(doc.SoldByCode) Then nError = oSalesOrder.nSetValue("SalespersonNo$", doc.SoldByCode)

            'Tax Schedule Key Overridden if preference is neccessary
            If nError Then nError = oSalesOrder.nSetValue("TaxSchedule$", cTaxScheduleCode)

            ' Adds a comment line before any document line, so it becomes the first line of the
            ' quote. Its item code and text come from the caller.
            If nError And bFirstLineComment Then
                oSalesOrder.oLines.nAddLine()
                If nError Then nError = oSalesOrder.oLines.nSetValue("ItemCode$", sFirstLineCommentCode)
                If nError Then nError = oSalesOrder.oLines.nSetValue("CommentText$", Left(sFirstLineCommentText, 2048))
                If nError Then nError = oSalesOrder.oLines.nWrite()
            End If
            If nError Then
                For nCtr = 0 To doc.NumLineItems - 1
                    Select Case doc.LineItems(nCtr).LineType
                        Case hitLineType.ProductService
                            'Standard item
                            bTransferLine = True
                            ' A product line is dropped if any filter hits. Excluded lines and
                            ' don't-print lines are dropped only when the matching stop flag is
                            ' set. Zero quantity is dropped unless bTransferZeroQuantity. Zero
                            ' price (NetPrice, or AlternateUnitPrice with bUseAlternatePrice) is
                            ' dropped unless bTransferZeroPrice.
                            If doc.LineItems(nCtr).Exclude And bStopExcludeLines Then bTransferLine = False
                            If doc.LineItems(nCtr).DontPrint And bStopDontPrintLines Then bTransferLine = False
                            If (doc.LineItems(nCtr).Quantity = 0 And Not bTransferZeroQuantity) Then bTransferLine = False
                            If Not bUseAlternatePrice And (doc.LineItems(nCtr).NetPrice = 0 And Not bTransferZeroPrice) Then bTransferLine = False
                            If bUseAlternatePrice And (doc.LineItems(nCtr).AlternateUnitPrice = 0 And Not bTransferZeroPrice) Then bTransferLine = False
                            If bTransferLine Then
                                oSalesOrder.oLines.nAddLine()
                                If nError Then nError = oSalesOrder.oLines.nSetValue("ItemCode$", doc.LineItems(nCtr).Code)
                                If nError Then nError = oSalesOrder.oLines.nSetValue("QuantityOrdered", doc.LineItems(nCtr).Quantity)
                                If nError Then nError = oSalesOrder.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nCtr).ShortNameSales, 30))
                                If nError Then nError = oSalesOrder.oLines.nSetValue("CommentText$", Left(doc.LineItems(nCtr).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    ' The line tax class follows bUseAlternateCost, not
                                    ' bUseAlternatePrice: with it set, AlternateSalesTaxCode is
                                    ' sent instead of TaxCode.
                                    cTaxClass = IIf(bUseAlternateCost, doc.LineItems(nCtr).AlternateSalesTaxCode, doc.LineItems(nCtr).TaxCode)
                                    If nError Then nError = oSalesOrder.oLines.nSetValue("TaxClass$", cTaxClass)
                                End If
                                If nError Then nError = oSalesOrder.oLines.nSetValue("PriceOverridden$", "Y")
                                If nError Then nError = oSalesOrder.oLines.nSetValue("CostOverridden$", "Y")
                                If nError Then nError = oSalesOrder.oLines.nSetValue("Discount$", "Y")

                                'Now set the price
                                If nError Then
                                    ' Cost and price come from the alternate or standard unit
                                    ' fields on their own flags. bChangeSign negates both, but
                                    ' quantity keeps its sign. For example, a price of 12.5 is
                                    ' sent as -12.5.
                                    sngCost = IIf(bUseAlternateCost, doc.LineItems(nCtr).AlternateUnitCost, doc.LineItems(nCtr).UnitCost)
                                    sngPrice = IIf(bUseAlternatePrice, doc.LineItems(nCtr).AlternateUnitPrice, doc.LineItems(nCtr).UnitPrice)
                                    If bChangeSign Then
                                        sngCost = -sngCost
                                        sngPrice = -sngPrice
                                    End If
                                    ' Unguarded assignment inside the guarded block, so it always
                                    ' runs once the block is entered.
                                    nError = oSalesOrder.oLines.nSetValue("UnitCost", sngCost)
                                    If nError Then nError = oSalesOrder.oLines.nSetValue("UnitPrice", sngPrice)
                                End If

                                If doc.LineItems(nCtr).NumOverridesSales > 0 Then
                                    For nCtr2 = doc.LineItems(nCtr).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(nCtr).OverrideFieldsSales.GetUpperBound(0)
                                        If Not String.IsNullOrEmpty(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2)) Then
                                            ' A field name ending in "$" takes the value as text.
                                            ' Any other name converts the value with CSng, which
                                            ' throws on non-numeric text and sends control to
                                            ' Catch.
                                            If String.Compare(Right(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2), 1), "$", True) = 0 Then
                                                If nError Then nError = oSalesOrder.oLines.nSetValue(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2), doc.LineItems(nCtr).OverrideValuesSales(nCtr2))
                                            Else
                                                If nError Then nError = oSalesOrder.oLines.nSetValue(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2), CSng(doc.LineItems(nCtr).OverrideValuesSales(nCtr2)))
                                            End If
                                        End If
                                    Next
                                End If

                                ' The line is written after its overrides, so they replace the
                                ' values set above for the same fields.
                                If nError Then nError = oSalesOrder.oLines.nWrite()

                                ' After the line is written, only overrides whose names begin with
                                ' "UDF_" are set again, with the same text or CSng rule, and the
                                ' line is written a second time. Non-UDF overrides are not
                                ' repeated.
                                If doc.LineItems(nCtr).NumOverridesSales > 0 Then
                                    For nCtr2 = doc.LineItems(nCtr).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(nCtr).OverrideFieldsSales.GetUpperBound(0)
                                        If Not String.IsNullOrEmpty(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2)) Then
                                            If String.Compare(Left(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2), 4), "UDF_", True) = 0 Then
                                                If String.Compare(Right(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2), 1), "$", True) = 0 Then
                                                    If nError Then nError = oSalesOrder.oLines.nSetValue(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2), doc.LineItems(nCtr).OverrideValuesSales(nCtr2))
                                                Else
                                                    If nError Then nError = oSalesOrder.oLines.nSetValue(doc.LineItems(nCtr).OverrideFieldsSales(nCtr2), CSng(doc.LineItems(nCtr).OverrideValuesSales(nCtr2)))
                                                End If
                                            End If
                                        End If
                                    Next
                                    If nError Then nError = oSalesOrder.oLines.nWrite()
                                End If
                            End If
                        Case hitLineType.Comment
                            'Text item
                            If bTransferComments Then
                                oSalesOrder.oLines.nAddLine()
                                ' Comment lines use the "/C" item code and carry ShortNameSales,
                                ' up to 2048 characters, as their text. They are added only with
                                ' bTransferComments.
                                If nError Then nError = oSalesOrder.oLines.nSetValue("ItemCode$", "/C")
                                If nError Then nError = oSalesOrder.oLines.nSetValue("CommentText$", Left(doc.LineItems(nCtr).ShortNameSales, 2048))
                                If nError Then nError = oSalesOrder.oLines.nWrite()
                            End If
                        Case hitLineType.PercentCharge
                            'Charge item
                            If Not doc.LineItems(nCtr).Taxable Or Not bUseSummaryCharge Then
                                oSalesOrder.oLines.nAddLine()
                                If nError Then nError = oSalesOrder.oLines.nSetValue("ItemCode$", doc.LineItems(nCtr).Code)
                                If nError Then nError = oSalesOrder.oLines.nSetValue("SalesAcctKey$", doc.LineItems(nCtr).SalesNominalCode)
                                If nError Then nError = oSalesOrder.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nCtr).ShortNameSales, 30))
                                If nError Then nError = oSalesOrder.oLines.nSetValue("CommentText$", Left(doc.LineItems(nCtr).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    If nError Then nError = oSalesOrder.oLines.nSetValue("TaxClass$", doc.LineItems(nCtr).TaxCode)
                                End If
                                If bChangeSign Then
                                    ' Charge lines send the line total as ExtensionAmt rather than
                                    ' a unit price, negated under bChangeSign.
                                    If nError Then nError = oSalesOrder.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(nCtr).TotalPrice))
                                Else
                                    If nError Then nError = oSalesOrder.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(nCtr).TotalPrice))
                                End If
                                If nError Then nError = oSalesOrder.oLines.nWrite()
                            End If
                        Case hitLineType.PercentDiscount
                            'Discount item
                            If Not doc.LineItems(nCtr).Taxable Or Not bUseSummaryDiscount Then
                                oSalesOrder.oLines.nAddLine()
                                If nError Then nError = oSalesOrder.oLines.nSetValue("ItemCode$", doc.LineItems(nCtr).Code)
                                If nError Then nError = oSalesOrder.oLines.nSetValue("SalesAcctKey$", doc.LineItems(nCtr).SalesNominalCode)
                                If nError Then nError = oSalesOrder.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nCtr).ShortNameSales, 30))
                                If nError Then nError = oSalesOrder.oLines.nSetValue("CommentText$", Left(doc.LineItems(nCtr).LongNameSales, 2048))
                                If Not bUseSageProductTaxClass Then
                                    If nError Then nError = oSalesOrder.oLines.nSetValue("TaxClass$", doc.LineItems(nCtr).TaxCode)
                                End If
                                If bChangeSign Then
                                    If nError Then nError = oSalesOrder.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(nCtr).TotalPrice))
                                Else
                                    If nError Then nError = oSalesOrder.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(nCtr).TotalPrice))
                                End If
                                If nError Then nError = oSalesOrder.oLines.nWrite()
                            End If
                        Case Else

                            'Other line type not processed

                    End Select
                    ' Stops processing the remaining lines. nError keeps the failure value, so the
                    ' later guarded steps skip and the check before bRet throws.
                    If nError = pcPVXFailure Then Exit For

                Next
            End If

            ' Builds one header discount from the summarised totals: a charge lowers it and a
            ' discount raises it, with both signs flipped under bChangeSign. For example, without
            ' the sign change, a charge of 10 and a discount of 30 give 20.
            sngDiscount = 0

            If bChangeSign Then
                If bUseSummaryCharge Then sngDiscount = sngDiscount + doc.NetChargeT
                If bUseSummaryDiscount Then sngDiscount = sngDiscount - doc.NetDiscountT
            Else
                If bUseSummaryCharge Then sngDiscount = sngDiscount - doc.NetChargeT
                If bUseSummaryDiscount Then sngDiscount = sngDiscount + doc.NetDiscountT
            End If

            ' Converts the amount to a percentage of the pre-discount total, and is skipped when
            ' NetPrice is zero. For example, a discount of 20 with NetPrice 180 gives 20 / 200 *
            ' 100 = 10.
            If nError And doc.NetPrice <> 0 Then
                nError = oSalesOrder.nSetValue("DiscountRate", (sngDiscount / (doc.NetPrice + sngDiscount)) * 100)
            End If
            ' DiscountAmt is sent even when the rate was skipped, and even when it is zero because
            ' no summary flag is set.
            If nError Then nError = oSalesOrder.nSetValue("DiscountAmt", sngDiscount)

            If nError And Not String.IsNullOrEmpty(doc.ShipViaCode) Then nError = oSalesOrder.nSetValue("ShipVia$", doc.ShipViaCode)

            'Set freight amount
            If nError Then nError = oSalesOrder.nSetValue("FreightAmt", doc.CarriageSales)

            ' Now set any overrides set in the doc.
            If doc.NumOverridesSales > 0 Then
                ' Overrides marked False in OverridePresSales are applied last, after freight and
                ' discount. They therefore overwrite any header field this method already set.
                ' Values are cut to 30 characters.
                For nCtr = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If Not doc.OverridePresSales(nCtr) Then
                        If Not String.IsNullOrEmpty(doc.OverrideFieldsSales(nCtr)) Then
                            If nError Then nError = oSalesOrder.nSetValue(doc.OverrideFieldsSales(nCtr), Left(doc.OverrideValuesSales(nCtr), 30))
                        End If
                    End If
                Next
            End If

            ' First write of the header together with all added lines.
            If nError Then nError = oSalesOrder.nWrite()

            'Done now so commit
            If nError Then nError = oSalesOrder.nSetKey(sDocNo)

            'Set freight amount
            If nError Then nError = oSalesOrder.nSetValue("FreightAmt", doc.CarriageSales)

            If nError Then nError = oSalesOrder.nSetValue("DiscountAmt", sngDiscount)
            If nError Then nError = oSalesOrder.nWrite()

            'This SageMAS90 Function has failed so throw an error
            If nError = pcPVXFailure Then Throw New ApplicationException("An error occurred creating the S/O Quote document in Sage MAS.")
            ' Reached only when no step failed and no exception was raised.
            bRet = True
        Catch ex As Exception
            Dim sErr As String = "Fatal Error creating S/O Quote in Sage MAS."
            ' The Sage object's last error number and message are added only when the object was
            ' created. Otherwise only the fixed message and the exception are passed to
            ' ErrorHandler.
            If bObjectCreated Then sErr = sErr & vbNewLine & vbNewLine & oSalesOrder.sLastErrorNum & " - " & oSalesOrder.sLastErrorMsg
            ErrorHandler(sErr, ex)
        Finally
            ' Releases the Sage object on every path, success or failure, before the reference is
            ' cleared.
            If bObjectCreated Then oSalesOrder.DropObject()
            oSalesOrder = Nothing
        End Try
        ' Returns False on any failure, since bRet is set to True only at the end of the Try
        ' block.
        Return bRet
    End Function

#End Region


End Class
