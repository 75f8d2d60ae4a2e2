' Creates a purchase order for one supplier from the line items of a document, working through a
' purchase order business object created from the shared session m_ss and script host m_script.
' Control runs strictly in order: find a supplier line, prepare the session, create the object and
' set its key, fill the header, add and write each qualifying line, set freight and late header
' overrides, then write the whole order. Each call's status goes into lRtnStatus, and most later
' steps run only while it stays nonzero, so the first failure skips the remaining work. Failures
' are reported through ErrorHandler, and the business object is always released before the Boolean
' result returns.
Partial Public Class Functions
    Inherits Connection

    ''' <summary>
    ''' Returns True only when the final order write succeeds. It returns False after any exception,
    ''' including the ones it throws itself for a missing supplier line or a failed status. The
    ''' flags control which document lines are transferred and which cost and tax values are sent.
    ''' </summary>
    Public Function POPurchaseOrderCreate( _
        ByRef doc As hit.Document.Document, _
        ByRef sVendor As String, _
        Optional ByRef sDocNo As String = "", _
        Optional ByRef bChangeSign As Boolean = False, _
        Optional ByRef bStopExcludeLines As Boolean = False, _
        Optional ByRef bStopDontPrintLines As Boolean = False, _
        Optional ByRef bTransferComments As Boolean = False, _
        Optional ByRef bTransferZeroQuantity As Boolean = False, _
        Optional ByRef bTransferZeroPrice As Boolean = False, _
        Optional ByRef bUseSummaryCharge As Boolean = False, _
        Optional ByRef bUseSummaryDiscount As Boolean = False, _
        Optional ByRef bUseAlternateCost As Boolean = False, _
        Optional ByRef bFirstLineComment As Boolean = False, _
        Optional ByRef sFirstLineCommentCode As String = "", _
        Optional ByRef sFirstLineCommentText As String = "", _
        Optional ByRef bUseSageProductTaxClass As Boolean = False _
    ) As Boolean

        ' Set to True only at the end of the try block, so any path through the catch leaves the
        ' function returning False.
        Dim bvSuccess As Boolean = False

        ' Records whether the business object exists, so the catch can read its last error and the
        ' finally can call DropObject only on a real object.
        Dim bvOpenedAutomation As Boolean = False

        Dim objPurchaseOrder As Object = Nothing

        Try

            Dim sTaxCode As String

            Dim sngNetCost As Single

            Dim bvTransferLine As Boolean

            Dim lLine As Integer
            Dim lLineToUse As Integer

            Dim lRtnStatus As Integer
            Dim lProgram As Integer

            Dim sngFreightAmt As Single

            Dim o As Integer

            bvTransferLine = True
            ' -1 means no product line for the supplier has been found yet; the check after the
            ' loop relies on this value.
            lLineToUse = -1
            sngFreightAmt = 0

            ' Starts as nonzero so the first session call below runs.
            lRtnStatus = -1

            ' The first product line whose VendorName exactly equals sVendor supplies the
            ' division, account, name and address used in the header.
            For lLine = 0 To doc.NumLineItems - 1
                If doc.LineItems(lLine).LineType = Document.hitLineType.ProductService Then
                    ' test this line against criteria to check if we should transfer it
                    If doc.LineItems(lLine).VendorName = sVendor Then
                        lLineToUse = lLine
                        Exit For
                    End If
                End If
            Next

            ' With no matching product line there is nothing to order. The exception goes to the
            ' catch below, so the caller gets False with a message instead of an empty order.
            If lLineToUse = -1 Then
                Throw New System.ApplicationException("No Line Items found on the document for the requested " & "Supplier")
            End If

            ' set the module code to P/O
            If lRtnStatus Then
                lRtnStatus = m_ss.nSetDate("P/O", m_moduleDate)
            End If

            If lRtnStatus Then
                lRtnStatus = m_ss.nSetModule("P/O")
            End If

            ' nSetProgram's return value is not checked; only nSetModule's status decides whether
            ' the object is created.
            If lRtnStatus Then
                lProgram = m_ss.nLookupTask("PO_PurchaseOrder_ui")
                m_ss.nSetProgram(lProgram)
                objPurchaseOrder = m_script.NewObject("PO_PurchaseOrder_bus", m_ss)
                bvOpenedAutomation = True
            End If

            ' A blank sDocNo, or "-1" (compared case-insensitively), asks the object for the next
            ' order number through sDocNo. Any other value is used as given. Because sDocNo is
            ' ByRef, the caller sees the number that nSetKey used.
            If Not (lRtnStatus = pcPVXFailure) And _
              ((String.IsNullOrEmpty(sDocNo)) Or (String.Compare(sDocNo, "-1", True) = 0)) Then
                lRtnStatus = objPurchaseOrder.nGetNextPurchaseOrderNo(sDocNo)
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetKey(sDocNo)
            End If

            ' Set Division and Supplier and Order Type
            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("APDivisionNo$", doc.LineItems(lLineToUse).Vendor.CompanyDivision)
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("VendorNo$", doc.LineItems(lLineToUse).Vendor.CompanyAccount)
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("OrderType$", "S")
            End If

            ' Header overrides flagged as present are applied here, before the fixed header
            ' fields. A fixed assignment later to the same field therefore follows them. Overrides
            ' not flagged as present are applied after the lines instead. Empty field names are
            ' skipped.
            If doc.NumOverridesPurchase > 0 Then
                For lLine = doc.OverrideFieldsPurchase.GetLowerBound(0) To doc.OverrideFieldsPurchase.GetUpperBound(0)
                    ' test to ensure field has been set as present
                    If (doc.OverridePresPurchase(lLine) = True) AndAlso _
                      (Not (String.IsNullOrEmpty(doc.OverrideFieldsPurchase(lLine)))) Then
                        If lRtnStatus Then
                            ' some basic validation here - truncate to 30 chars
                            lRtnStatus = objPurchaseOrder.nSetValue(doc.OverrideFieldsPurchase(lLine), Left(doc.OverrideValuesPurchase(lLine), 30))
                        End If
                    End If
                Next
            End If

            If lRtnStatus Then
                ' The document date goes through the session's date formatter before being set.
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseOrderDate$", m_ss.sGetFormattedDate(CStr(doc.DocumentDate)))
            End If

            If lRtnStatus Then
                ' The text fields are cut with Left to fixed widths: 30 for names and address
                ' lines, 20 for city, 15 for FOB and 17 for fax. State, zip and country codes are
                ' passed uncut.
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseName$", Left(doc.LineItems(lLineToUse).Vendor.CompanyName, 30))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseAddress1$", Left(doc.LineItems(lLineToUse).Vendor.Address1, 30))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseAddress2$", Left(doc.LineItems(lLineToUse).Vendor.Address2, 30))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseAddress3$", Left(doc.LineItems(lLineToUse).Vendor.Address3, 30))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseCity$", Left(doc.LineItems(lLineToUse).Vendor.Address4, 20))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseState$", doc.LineItems(lLineToUse).Vendor.Address5)
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseZipCode$", doc.LineItems(lLineToUse).Vendor.Postcode)
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("PurchaseCountryCode$", doc.LineItems(lLineToUse).Vendor.CountryCode)
            End If

            ' The ship-to block comes from the document's delivery contact, not from the supplier
            ' line.
            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipToName$", Left(doc.ContactDelAddress.CompanyName, 30))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipToAddress1$", Left(doc.ContactDelAddress.Address1, 30))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipToAddress2$", Left(doc.ContactDelAddress.Address2, 30))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipToAddress3$", Left(doc.ContactDelAddress.Address3, 30))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipToCity$", Left(doc.ContactDelAddress.Address4, 20))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipToState$", doc.ContactDelAddress.Address5)
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipToZipCode$", doc.ContactDelAddress.Postcode)
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipToCountryCode$", doc.ContactDelAddress.CountryCode)
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("FOB$", Left(doc.FOB, 15))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("Comment$", Left(doc.PurchaseNotes01, 30))
            End If

            ' Terms are set only when the document has a purchase terms code, so an empty code
            ' leaves the object's own terms in place.
            If Not (lRtnStatus = pcPVXFailure) And Not (String.IsNullOrEmpty(doc.TermsCodePurchase)) Then
                lRtnStatus = objPurchaseOrder.nSetValue("TermsCode$", doc.TermsCodePurchase)
            End If

            If lRtnStatus Then
                ' A fax extension is appended as " x" plus the extension before the 17-character
                ' cut. For example, "555-0100" with extension "12" becomes "555-0100 x12".
                lRtnStatus = objPurchaseOrder.nSetValue("FaxNo$", Left(doc.ContactAddress.Fax & IIf(String.IsNullOrEmpty(doc.ContactAddress.FaxExt), "", " x" & doc.ContactAddress.FaxExt), 17))
            End If

            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("ConfirmTo$", Left(doc.ContactAddress.FullName, 30))
            End If

            ' When requested, a comment line with the caller's code and text is written before any
            ' document lines, so it appears first on the order. The return value of nAddLine is
            ' not checked.
            If Not (lRtnStatus = pcPVXFailure) And bFirstLineComment Then
                objPurchaseOrder.oLines().nAddLine()

                If lRtnStatus Then
                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("ItemCode$", sFirstLineCommentCode)
                End If

                If lRtnStatus Then
                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("CommentText$", Left(sFirstLineCommentText, 2048))
                End If

                If lRtnStatus Then
                    lRtnStatus = objPurchaseOrder.oLines().nWrite()
                End If

            End If

            If lRtnStatus Then
                ' Product lines go through a series of filters that can only clear bvTransferLine.
                ' A line is transferred only if none of the filters reject it.
                For lLine = 0 To doc.NumLineItems - 1
                    Select Case doc.LineItems(lLine).LineType
                        Case Document.hitLineType.ProductService
                            ' test this line against criteria to check if we should transfer it
                            bvTransferLine = True
                            If doc.LineItems(lLine).Exclude And bStopExcludeLines Then
                                bvTransferLine = False
                            End If

                            If doc.LineItems(lLine).DontPrint And bStopDontPrintLines Then
                                bvTransferLine = False
                            End If

                            ' A zero quantity line is dropped unless bTransferZeroQuantity is set.
                            If doc.LineItems(lLine).Quantity = 0 And Not bTransferZeroQuantity Then
                                bvTransferLine = False
                            End If

                            ' The zero-price test uses NetCost, or AlternateUnitCost when
                            ' bUseAlternateCost is set. Either way, bTransferZeroPrice keeps
                            ' zero-cost lines.
                            If Not bUseAlternateCost And doc.LineItems(lLine).NetCost = 0 And Not bTransferZeroPrice Then
                                bvTransferLine = False
                            End If

                            If bUseAlternateCost And doc.LineItems(lLine).AlternateUnitCost = 0 And Not bTransferZeroPrice Then
                                bvTransferLine = False
                            End If

                            ' Here the supplier match ignores case, so a line for "abc" is kept
                            ' when sVendor is "ABC". Lines for other suppliers on the same
                            ' document are skipped.
                            If String.Compare(doc.LineItems(lLine).VendorName, sVendor, True) <> 0 Then
                                bvTransferLine = False
                            End If

                            If bvTransferLine Then
                                objPurchaseOrder.oLines().nAddLine()

                                If lRtnStatus Then
                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("ItemCode$", doc.LineItems(lLine).Code)
                                End If

                                If lRtnStatus Then
                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("QuantityOrdered", doc.LineItems(lLine).Quantity)
                                End If

                                If lRtnStatus Then
                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("ItemCodeDesc$", Left(doc.LineItems(lLine).ShortNameSales, 30))
                                End If

                                If lRtnStatus Then
                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("CommentText$", Left(doc.LineItems(lLine).LongNameSales, 2048))
                                End If

                                ' When bUseSageProductTaxClass is set, no TaxClass is sent,
                                ' leaving the value the object assigns for the item. Otherwise the
                                ' alternate purchase tax code or the line tax code is used,
                                ' following bUseAlternateCost.
                                If Not bUseSageProductTaxClass Then
                                    sTaxCode = IIf(bUseAlternateCost, doc.LineItems(lLine).AlternatePurchaseTaxCode, doc.LineItems(lLine).TaxCode)

                                    If lRtnStatus Then
                                        lRtnStatus = objPurchaseOrder.oLines().nSetValue("TaxClass$", sTaxCode)
                                    End If
                                End If

                                If lRtnStatus Then
                                    ' The cost sent is UnitCost, or AlternateUnitCost with
                                    ' bUseAlternateCost. bChangeSign negates it, so a cost of 12.5
                                    ' is sent as -12.5.
                                    sngNetCost = IIf(bUseAlternateCost, doc.LineItems(lLine).AlternateUnitCost, doc.LineItems(lLine).UnitCost)

                                    If bChangeSign Then
                                        '  change the sign of the cost if required
                                        sngNetCost = -sngNetCost
                                    End If

                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("UnitCost", sngNetCost)
                                End If

                                ' Every non-empty line override is set before the first line
                                ' write. Field names ending in "$" receive the text value. Other
                                ' fields receive the value converted with CSng, and a non-numeric
                                ' value there raises an exception that ends the whole order in the
                                ' catch.
                                If doc.LineItems(lLine).NumOverridesPurchase > 0 Then
                                    For o = doc.LineItems(lLine).OverrideFieldsPurchase.GetLowerBound(0) To doc.LineItems(lLine).OverrideFieldsPurchase.GetUpperBound(0)
                                        If Not (String.IsNullOrEmpty(doc.LineItems(lLine).OverrideFieldsPurchase(o))) Then
                                            If String.Compare(Microsoft.VisualBasic.Right$(doc.LineItems(lLine).OverrideFieldsPurchase(o), 1), "$", True) = 0 Then
                                                If lRtnStatus Then
                                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue(doc.LineItems(lLine).OverrideFieldsPurchase(o), doc.LineItems(lLine).OverrideValuesPurchase(o))
                                                End If
                                            Else
                                                If lRtnStatus Then
                                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue(doc.LineItems(lLine).OverrideFieldsPurchase(o), CSng(doc.LineItems(lLine).OverrideValuesPurchase(o)))
                                                End If
                                            End If
                                        End If
                                    Next
                                End If

                                If lRtnStatus Then
                                    ' After the line is written, only overrides whose names start
                                    ' with "UDF_" (ignoring case) are set again, followed by a
                                    ' second write of the same line.
                                    lRtnStatus = objPurchaseOrder.oLines().nWrite()

                                    If doc.LineItems(lLine).NumOverridesPurchase > 0 Then
                                        For o = doc.LineItems(lLine).OverrideFieldsPurchase.GetLowerBound(0) To doc.LineItems(lLine).OverrideFieldsPurchase.GetUpperBound(0)
                                            If Not (String.IsNullOrEmpty(doc.LineItems(lLine).OverrideFieldsPurchase(o))) Then
                                                If String.Compare(Microsoft.VisualBasic.Left(doc.LineItems(lLine).OverrideFieldsPurchase(o), 4), "UDF_", True) = 0 Then
                                                    If String.Compare(Microsoft.VisualBasic.Right$(doc.LineItems(lLine).OverrideFieldsPurchase(o), 1), "$", True) = 0 Then
                                                        If lRtnStatus Then
                                                            lRtnStatus = objPurchaseOrder.oLines().nSetValue(doc.LineItems(lLine).OverrideFieldsPurchase(o), doc.LineItems(lLine).OverrideValuesPurchase(o))
                                                        End If
                                                    Else
                                                        If lRtnStatus Then
                                                            lRtnStatus = objPurchaseOrder.oLines().nSetValue(doc.LineItems(lLine).OverrideFieldsPurchase(o), CSng(doc.LineItems(lLine).OverrideValuesPurchase(o)))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next

                                        If lRtnStatus Then
                                            lRtnStatus = objPurchaseOrder.oLines().nWrite()
                                        End If
                                    End If
                                End If

                                ' if we are summing the freight then do it here !
                                sngFreightAmt = sngFreightAmt + doc.LineItems(lLine).ShippingCost

                            End If
                        ' Comment lines are not filtered by supplier, so with bTransferComments
                        ' every comment line on the document goes onto each supplier's order. Each
                        ' one uses item code "/C" and the ShortNameSales text.
                        Case Document.hitLineType.Comment
                            If bTransferComments Then
                                objPurchaseOrder.oLines().nAddLine()

                                If lRtnStatus Then
                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("ItemCode$", "/C")
                                End If

                                If lRtnStatus Then
                                    lRtnStatus = objPurchaseOrder.oLines().nSetValue("CommentText$", Left(doc.LineItems(lLine).ShortNameSales, 2048))
                                End If

                                If lRtnStatus Then
                                    lRtnStatus = objPurchaseOrder.oLines().nWrite()
                                End If
                            End If
                    End Select
                    ' Stops processing further lines as soon as any line step reports failure,
                    ' leaving the status for the checks below.
                    If lRtnStatus = pcPVXFailure Then
                        Exit For
                    End If
                Next
            End If

            ' Ship via is sent only when the document has a code, matching the way terms are
            ' handled.
            If Not (lRtnStatus = pcPVXFailure) And Not (String.IsNullOrEmpty(doc.ShipViaCode)) Then
                lRtnStatus = objPurchaseOrder.nSetValue("ShipVia$", doc.ShipViaCode)
            End If

            ' Freight is set after the line loop because it depends on the sum built there.
            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nSetValue("FreightAmt", sngFreightAmt)
            End If

            ' Header overrides not flagged as present come last, after freight, so no later
            ' assignment in this function follows them.
            If doc.NumOverridesPurchase > 0 Then
                For lLine = doc.OverrideFieldsPurchase.GetLowerBound(0) To doc.OverrideFieldsPurchase.GetUpperBound(0)
                    If (doc.OverridePresPurchase(lLine) = False) AndAlso _
                      (Not (String.IsNullOrEmpty(doc.OverrideFieldsPurchase(lLine)))) Then
                        If lRtnStatus Then
                            ' some basic validation here - truncate to 30 chars
                            lRtnStatus = objPurchaseOrder.nSetValue(doc.OverrideFieldsPurchase(lLine), Left(doc.OverrideValuesPurchase(lLine), 30))
                        End If
                    End If
                Next
            End If

            ' Nothing reaches the stored order until this header write. The earlier steps only
            ' build it up on the object.
            If lRtnStatus Then
                lRtnStatus = objPurchaseOrder.nWrite()
            End If

            ' A failed status is turned into an exception so that it goes through the same catch
            ' and error reporting as any other failure.
            If lRtnStatus = pcPVXFailure Then
                Throw New System.ApplicationException("An error occurred creating the P/O Purchase Order document in " & "Sage MAS.")
            Else
                bvSuccess = True
            End If

        Catch ex As Exception
            Dim sMsg As String
            sMsg = "Fatal Error creating P/O Purchase Order in Sage MAS."
            If bvOpenedAutomation Then
                ' The object's last error number and message are added only when the object was
                ' created, since before that there is no object to ask.
                sMsg = sMsg & vbCrLf & vbCrLf & objPurchaseOrder.sLastErrorNum & " - " & objPurchaseOrder.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            If bvOpenedAutomation Then
                ' DropObject runs on both success and failure whenever the object was created, so
                ' each call releases the object it made.
                objPurchaseOrder.DropObject()
            End If
            objPurchaseOrder = Nothing
        End Try

        ' bvSuccess is still False here when any exception, including the ones thrown above, went
        ' through the catch.
        Return bvSuccess

    End Function

End Class
