' Builds one Sales Order invoice in Sage MAS from a hit.Document by driving the session object
' m_ss and a business object made through m_script. The session gets its date and module first,
' then the invoice business object is created, keyed by a document number and given header fields,
' then one line at a time for products, comments and percentage charges or discounts, and finally
' discount, freight and late overrides before the header is written. Each Sage call returns a
' status code held in lRetCode, and every later step is skipped once a call reports failure. Any
' failure ends in an exception that is reported through ErrorHandler and makes the function return
' False.
Imports hit.Document
Imports hit.Shared

Partial Public Class Functions
	Inherits Connection

#Region "S/O Inovice Functions"

	''' <summary>
	''' Create a Sales Order Invoice in Sage MAS
	''' </summary>
	''' <param name="doc">The hit.Document object to pass in.</param>
	''' <param name="sDocNo">The document number, complete to post, blank to get next available number.</param>
	''' <param name="bChangeSign">Change if the quantites are minus to positive and contrary.</param>
	''' <param name="bStopExcludeLines">Leave out line items that are marked as excluded.</param>
	''' <param name="bStopDontPrintLines">Leave out line items that are marked as not printed.</param>
	''' <param name="bTransferComments">Include comment line items in the posting.</param>
	''' <param name="bTransferZeroQuantity">Include zero quantity lines item in the posting.</param>
	''' <param name="bTransferZeroPrice">Include zero price lines item in the posting.</param>
	''' <param name="bUseSummaryCharge">Post taxable summary charges through the header discount amount instead of as lines.</param>
	''' <param name="bUseSummaryDiscount">Post taxable summary discounts through the header discount amount instead of as lines.</param>
	''' <param name="bOverrideTaxCode">Override the tax code of the header or not.</param>
	''' <param name="bUseAlternateCost">Use alternate cost.</param>
	''' <param name="bUseAlternatePrice">Use alternate price.</param>
	''' <param name="bFirstLineComment">Include a first line comment before the posting.</param>
	''' <param name="sFirstLineCommentCode">The product code of the comment line.</param>
	''' <param name="sFirstLineCommentText">The comment in the comment line.</param>
	''' <returns>True or False</returns>
	Public Function SOInvoiceCreate(ByRef doc As hit.Document.Document, _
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
									Optional ByRef bUseSageCustomerTermsCode As Boolean = False _
								   ) As Boolean
		Dim oBus As Object = Nothing
		Dim bConObjectCreated As Boolean = False
		' The header tax schedule comes from the customer address when bOverrideTaxCode is set,
		' and otherwise from the document's own schedule code.
		Dim sTaxScheduleCode As String = CStr(IIf(bOverrideTaxCode, doc.ContactAddress.TaxCode, doc.DocTaxScheduleCode))
		Dim bReturnCode As Boolean = False

		Try
			Dim unitCost, unitPrice, totalDiscount As Single
			Dim i, lRetCode, lProgCode, lFieldCode As Integer
			Dim taxClass As String
			Dim bWriteLine As Boolean

			' Starting at -1 makes the first guarded call run; after that, each "If lRetCode" step
			' runs only while the last returned code is nonzero, so the session date and module
			' are set before anything else.
			lRetCode = -1 : bWriteLine = False


			'Push the date to the session
			If lRetCode Then lRetCode = m_ss.nSetDate("S/O", m_moduleDate)

			'Set the module name
			If lRetCode Then lRetCode = m_ss.nSetModule("S/O")

			' The program code lookup and the creation of the invoice business object depend on
			' the session setup having succeeded.
			If lRetCode Then
				'Look up program code
				lProgCode = m_ss.nLookupTask("SO_Invoice_ui")

				'Set the program code
				m_ss.nSetProgram(lProgCode)

				'Create a business object
				oBus = m_script.NewObject("SO_Invoice_bus", m_ss)

				' Marks that oBus exists, so the error handler and the Finally block touch it only
				' when it was really created.
				bConObjectCreated = True
			End If

			' When the caller passes no number, Sage supplies the next invoice number; because
			' sDocNo is ByRef, that number also goes back to the caller.
			If lRetCode <> pcPVXFailure And String.IsNullOrEmpty(sDocNo) Then
				'Get the next available document number
				lRetCode = oBus.nGetNextInvoiceNo(sDocNo)
			End If

			' The document records the Sage number before the key is set, so it holds the number
			' even if a later step fails.
			doc.SageSalesDocNo = sDocNo

			' Setting the key opens the invoice record that all following header and line values
			' are written into.
			If lRetCode Then lRetCode = oBus.nSetKey(sDocNo)

			If lRetCode Then lRetCode = oBus.nSetValue("InvoiceDate$", m_ss.sGetFormattedDate(CStr(doc.DocumentDate)))

			If lRetCode Then lRetCode = oBus.nSetValue("InvoiceType$", "IN")

			If lRetCode Then lRetCode = oBus.nSetValue("ARDivisionNo$", doc.ContactAddress.CompanyDivision)

			If lRetCode Then lRetCode = oBus.nSetValue("CustomerNo$", doc.ContactAddress.CompanyAccount)

			' OVERRIDE FIELDS
			If doc.NumOverridesSales > 0 Then
				' Header overrides are applied in two passes. Fields whose OverridePresSales flag
				' is True are set here, before the standard header fields, and each value is cut
				' to 30 characters.
				For i = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
					If doc.OverridePresSales(i) AndAlso Not String.IsNullOrEmpty(doc.OverrideFieldsSales(i)) Then
						If lRetCode Then lRetCode = oBus.nSetValue(doc.OverrideFieldsSales(i), Left(doc.OverrideValuesSales(i), 30))
					End If
				Next
			End If

			If lRetCode Then lRetCode = oBus.nSetValue("CustomerPONo$", Left(doc.CustomerPO, 15))

			' The bill-to block is sent only when the address did not come from Sage. Most text
			' fields are cut to 30 characters and the city to 20, while state, zip and country are
			' passed uncut.
			If Not doc.ContactAddress.AddressFromSage Then
				If lRetCode Then lRetCode = oBus.nSetValue("BillToName$", Left(doc.ContactAddress.CompanyName, 30))
				If lRetCode Then lRetCode = oBus.nSetValue("BillToAddress1$", Left(doc.ContactAddress.Address1, 30))
				If lRetCode Then lRetCode = oBus.nSetValue("BillToAddress2$", Left(doc.ContactAddress.Address2, 30))
				If lRetCode Then lRetCode = oBus.nSetValue("BillToAddress3$", Left(doc.ContactAddress.Address3, 30))
				If lRetCode Then lRetCode = oBus.nSetValue("BillToCity$", Left(doc.ContactAddress.Address4, 20))
				If lRetCode Then lRetCode = oBus.nSetValue("BillToState$", doc.ContactAddress.Address5)
				If lRetCode Then lRetCode = oBus.nSetValue("BillToZipCode$", doc.ContactAddress.Postcode)
				If lRetCode Then lRetCode = oBus.nSetValue("BillToCountryCode$", doc.ContactAddress.CountryCode)
			End If

			' The ship-to block follows the same rule and the same length limits, using the
			' delivery address.
			If Not doc.ContactDelAddress.AddressFromSage Then
				If lRetCode Then lRetCode = oBus.nSetValue("ShipToName$", Left(doc.ContactDelAddress.CompanyName, 30))
				If lRetCode Then lRetCode = oBus.nSetValue("ShipToAddress1$", Left(doc.ContactDelAddress.Address1, 30))
				If lRetCode Then lRetCode = oBus.nSetValue("ShipToAddress2$", Left(doc.ContactDelAddress.Address2, 30))
				If lRetCode Then lRetCode = oBus.nSetValue("ShipToAddress3$", Left(doc.ContactDelAddress.Address3, 30))
				If lRetCode Then lRetCode = oBus.nSetValue("ShipToCity$", Left(doc.ContactDelAddress.Address4, 20))
				If lRetCode Then lRetCode = oBus.nSetValue("ShipToState$", doc.ContactDelAddress.Address5)
				If lRetCode Then lRetCode = oBus.nSetValue("ShipToZipCode$", doc.ContactDelAddress.Postcode)
				If lRetCode Then lRetCode = oBus.nSetValue("ShipToCountryCode$", doc.ContactDelAddress.CountryCode)
			End If

			If lRetCode Then lRetCode = oBus.nSetValue("FOB$", Left(doc.FOB, 15))

			' The document's terms code is set only when bUseSageCustomerTermsCode is off and a
			' code is present. This step is guarded by comparison with pcPVXFailure rather than by
			' a nonzero result.
			If Not bUseSageCustomerTermsCode AndAlso (lRetCode <> pcPVXFailure And Not String.IsNullOrEmpty(doc.TermsCodeSales)) Then lRetCode = oBus.nSetValue("TermsCode$", doc.TermsCodeSales)

			If lRetCode Then lRetCode = oBus.nSetValue("Comment$", Left(doc.SalesNotes01, 30))

			' The fax extension is appended as " x" plus the extension, and the whole value is cut
			' to 17 characters. For example, "12345678" with extension "9" becomes "12345678 x9".
			If lRetCode Then lRetCode = oBus.nSetValue("FaxNo$", Left(doc.ContactAddress.Fax & CStr(IIf(String.IsNullOrEmpty(doc.ContactAddress.FaxExt), "", " x" & doc.ContactAddress.FaxExt)), 17))

			If lRetCode Then lRetCode = oBus.nSetValue("ConfirmTo$", Left(doc.ContactAddress.FullName, 30))

			If lRetCode Then lRetCode = oBus.nSetValue("EmailAddress$", Left(doc.ContactAddress.Email, 50))

			' The salesperson division and number are sent only when present, so an empty value
			' leaves whatever Sage has already filled in.
			If lRetCode <> pcPVXFailure And Not String.IsNullOrEmpty(doc.SoldByDivision) Then lRetCode = oBus.nSetValue("SalespersonDivisionNo$", doc.SoldByDivision)

			If lRetCode <> pcPVXFailure And Not String.IsNullOrEmpty(doc.SoldByCode) Then lRetCode = oBus.nSetValue("SalespersonNo$", doc.SoldByCode)

			If lRetCode Then lRetCode = oBus.nSetValue("TaxSchedule$", sTaxScheduleCode)

			If lRetCode <> pcPVXFailure And Not String.IsNullOrEmpty(CStr(doc.DueDate)) Then lRetCode = oBus.nSetValue("InvoiceDueDate$", m_ss.sGetFormattedDate(CStr(doc.DueDate)))

			' An optional leading comment line goes in ahead of all document lines, using the
			' caller's item code and text of up to 2048 characters.
			If lRetCode <> pcPVXFailure And bFirstLineComment Then
				oBus.oLines.nAddLine()
				If lRetCode Then lRetCode = oBus.oLines.nSetValue("ItemCode$", sFirstLineCommentCode)
				If lRetCode Then lRetCode = oBus.oLines.nSetValue("CommentText$", Left(sFirstLineCommentText, 2048))
				If lRetCode Then lRetCode = oBus.oLines.nWrite()
			End If

			If lRetCode Then

				' Line items are processed in document order, and each kind of line is added,
				' filled and written on oBus.oLines.
				For i = 0 To doc.NumLineItems - 1

					Select Case doc.LineItems(i).LineType

						Case hitLineType.ProductService
							bWriteLine = True

							' A product line is dropped when it is excluded or not printed (each
							' only if its flag asks for that), when its quantity is zero, or when
							' its price is zero, unless the matching transfer flag allows it. For
							' example, a line with quantity 0 and bTransferZeroQuantity False is
							' skipped.
							If doc.LineItems(i).Exclude And bStopExcludeLines Then bWriteLine = False
							If doc.LineItems(i).DontPrint And bStopDontPrintLines Then bWriteLine = False
							If doc.LineItems(i).Quantity = 0 And Not bTransferZeroQuantity Then bWriteLine = False

							' The zero-price test checks the alternate unit price or the net
							' price, whichever source bUseAlternatePrice selects.
							If Not bUseAlternatePrice And doc.LineItems(i).NetPrice = 0 And Not bTransferZeroPrice Then bWriteLine = False
							If bUseAlternatePrice And doc.LineItems(i).AlternateUnitPrice = 0 And Not bTransferZeroPrice Then bWriteLine = False

							If bWriteLine Then
								oBus.oLines.nAddLine()
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("QuantityOrdered", doc.LineItems(i).Quantity)
								' Each product line is marked with valuation "1" and with price,
								' cost and discount overridden, so the cost and price sent below
								' are kept as given.
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("Valuation$", "1")
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
								If Not bUseSageProductTaxClass Then
									' The line's tax class is chosen by bUseAlternateCost, not by
									' the price flag, and is sent only when Sage's own product tax
									' class is not in use.
									taxClass = CStr(IIf(bUseAlternateCost, doc.LineItems(i).AlternateSalesTaxCode, doc.LineItems(i).TaxCode))
									If lRetCode Then lRetCode = oBus.oLines.nSetValue("TaxClass$", taxClass)
								End If
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("PriceOverridden$", "Y")
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("CostOverridden$", "Y")
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("Discount$", "Y")

								If lRetCode Then
									' Cost and price are picked from the alternate or standard
									' fields and narrowed to Single. With bChangeSign both are
									' negated, so a price of 5 is posted as -5.
									unitCost = CSng(IIf(bUseAlternateCost, doc.LineItems(i).AlternateUnitCost, doc.LineItems(i).UnitCost))
									unitPrice = CSng(IIf(bUseAlternatePrice, doc.LineItems(i).AlternateUnitPrice, doc.LineItems(i).UnitPrice))
									If bChangeSign Then
										unitCost = -unitCost
										unitPrice = -unitPrice
									End If

									lRetCode = oBus.oLines.nSetValue("UnitCost", unitCost)
									If lRetCode Then lRetCode = oBus.oLines.nSetValue("UnitPrice", unitPrice)
								End If

								'UDF LINE HORIZONTAL
								If doc.LineItems(i).NumOverridesSales > 0 Then
									' Every non-empty override field is set on the line before its
									' first write. Names ending in "$" get the raw text, and all
									' others go through CSng, which throws on non-numeric text and
									' so fails the whole invoice.
									For lFieldCode = doc.LineItems(i).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(i).OverrideFieldsSales.GetUpperBound(0)
										If Not String.IsNullOrEmpty(doc.LineItems(i).OverrideFieldsSales(lFieldCode)) Then
											If String.Compare(Right(doc.LineItems(i).OverrideFieldsSales(lFieldCode), 1), "$", True) = 0 Then
												If lRetCode Then
													lRetCode = oBus.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(lFieldCode), doc.LineItems(i).OverrideValuesSales(lFieldCode))
												End If
											Else
												If lRetCode Then
													lRetCode = oBus.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(lFieldCode), CSng(doc.LineItems(i).OverrideValuesSales(lFieldCode)))
												End If
											End If
										End If
									Next
								End If

								If lRetCode Then
									' After the first write, any override field whose name starts
									' with "UDF_" is set again, and the line is written a second
									' time, but only when the line has overrides.
									lRetCode = oBus.oLines.nWrite()

									'UDF LINE VERTICAL
									If doc.LineItems(i).NumOverridesSales > 0 Then
										For lFieldCode = doc.LineItems(i).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(i).OverrideFieldsSales.GetUpperBound(0)
											If Not String.IsNullOrEmpty(doc.LineItems(i).OverrideFieldsSales(lFieldCode)) Then
												If String.Compare(Left(doc.LineItems(i).OverrideFieldsSales(lFieldCode), 4), "UDF_", True) = 0 Then
													If String.Compare(Right(doc.LineItems(i).OverrideFieldsSales(lFieldCode), 1), "$", True) = 0 Then
														If lRetCode Then
															lRetCode = oBus.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(lFieldCode), doc.LineItems(i).OverrideValuesSales(lFieldCode))
														End If
													Else
														If lRetCode Then
															lRetCode = oBus.oLines.nSetValue(doc.LineItems(i).OverrideFieldsSales(lFieldCode), CSng(doc.LineItems(i).OverrideValuesSales(lFieldCode)))
														End If
													End If
												End If
											End If
										Next
										If lRetCode Then lRetCode = oBus.oLines.nWrite()
									End If
								End If
							End If

						Case hitLineType.Comment
							If bTransferComments Then
								oBus.oLines.nAddLine()
								' Comment lines use the item code "/C" and carry the short name as
								' their text.
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("ItemCode$", "/C")
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).ShortNameSales, 2048))
								If lRetCode Then lRetCode = oBus.oLines.nWrite()
							End If

						Case hitLineType.PercentCharge
							' A percentage charge becomes its own line unless it is taxable and
							' bUseSummaryCharge is set. In that case it is left out here and goes
							' into the header discount amount instead.
							If Not doc.LineItems(i).Taxable Or Not bUseSummaryCharge Then
								oBus.oLines.nAddLine()
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("SalesAcctKey$", doc.LineItems(i).SalesNominalCode)
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
								If Not bUseSageProductTaxClass Then
									If lRetCode Then lRetCode = oBus.oLines.nSetValue("TaxClass$", doc.LineItems(i).TaxCode)
								End If
								If bChangeSign Then
									' The charge posts its total price as ExtensionAmt, negated
									' under bChangeSign.
									If lRetCode Then lRetCode = oBus.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(i).TotalPrice))
								Else
									If lRetCode Then lRetCode = oBus.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(i).TotalPrice))
								End If
								If lRetCode Then lRetCode = oBus.oLines.nWrite()
							End If

						Case hitLineType.PercentDiscount
							' Percentage discounts follow the same rule, with bUseSummaryDiscount
							' deciding whether taxable discounts go into the header instead of
							' becoming lines.
							If Not doc.LineItems(i).Taxable Or Not bUseSummaryDiscount Then
								oBus.oLines.nAddLine()
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("ItemCode$", doc.LineItems(i).Code)
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("SalesAcctKey$", doc.LineItems(i).SalesNominalCode)
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(i).ShortNameSales, 30))
								If lRetCode Then lRetCode = oBus.oLines.nSetValue("CommentText$", Left(doc.LineItems(i).LongNameSales, 2048))
								If Not bUseSageProductTaxClass Then
									If lRetCode Then lRetCode = oBus.oLines.nSetValue("TaxClass$", doc.LineItems(i).TaxCode)
								End If
								If bChangeSign Then
									If lRetCode Then lRetCode = oBus.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(i).TotalPrice))
								Else
									If lRetCode Then lRetCode = oBus.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(i).TotalPrice))
								End If
								If lRetCode Then lRetCode = oBus.oLines.nWrite()
							End If

					End Select

					' The loop stops at the first failed line, so no more lines are added after an
					' error.
					If lRetCode = pcPVXFailure Then Exit For
				Next
			End If

			' The header discount holds the summary amounts that were left out as lines, with
			' charges counted as negative discount. Without bChangeSign, a charge of 10 and a
			' discount of 30 give 20. With bChangeSign both signs flip, giving -20.
			totalDiscount = 0
			If bChangeSign Then
				If bUseSummaryCharge Then totalDiscount = doc.NetChargeT + totalDiscount
				If bUseSummaryDiscount Then totalDiscount = totalDiscount - doc.NetDiscountT
			Else
				If bUseSummaryCharge Then totalDiscount = totalDiscount - doc.NetChargeT
				If bUseSummaryDiscount Then totalDiscount = doc.NetDiscountT + totalDiscount
			End If

			' The rate is the discount as a percentage of the pre-discount total. For example, a
			' net price of 180 and a discount of 20 give 20 / 200 * 100 = 10. The rate is skipped
			' when the net price is zero.
			If lRetCode <> pcPVXFailure And doc.NetPrice <> 0 Then lRetCode = oBus.nSetValue("DiscountRate", totalDiscount / (doc.NetPrice + totalDiscount) * 100)

			If lRetCode Then lRetCode = oBus.nSetValue("DiscountAmt", totalDiscount)

			If lRetCode <> pcPVXFailure And Not String.IsNullOrEmpty(doc.ShipViaCode) Then lRetCode = oBus.nSetValue("ShipVia$", doc.ShipViaCode)

			' Freight is taken from the document's sales carriage amount.
			If lRetCode Then lRetCode = oBus.nSetValue("FreightAmt", doc.CarriageSales)

			' OVERRIDE FIELDS
			If doc.NumOverridesSales > 0 Then
				' This is the second override pass: fields whose flag is False are applied last,
				' after the lines and totals, so they can replace values set earlier.
				For i = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
					If Not doc.OverridePresSales(i) AndAlso Not String.IsNullOrEmpty(doc.OverrideFieldsSales(i)) Then
						If lRetCode Then lRetCode = oBus.nSetValue(doc.OverrideFieldsSales(i), Left(doc.OverrideValuesSales(i), 30))
					End If
				Next
			End If

			' The header is written, then reopened by the same number, and freight and discount
			' are set again before a second write.
			If lRetCode Then lRetCode = oBus.nWrite()

			If lRetCode Then lRetCode = oBus.nSetKey(sDocNo)

			If lRetCode Then lRetCode = oBus.nSetValue("FreightAmt", doc.CarriageSales)

			If lRetCode Then lRetCode = oBus.nSetValue("DiscountAmt", totalDiscount)

			If lRetCode Then lRetCode = oBus.nWrite()

			' Any failure code left at the end becomes an exception, so all failures go through
			' the same Catch path.
			If lRetCode = pcPVXFailure Then Throw New ApplicationException("An error occurred creating the S/O Invoice document in Sage MAS.")

			bReturnCode = True

		Catch ex As Exception
			Dim strError As String = "Fatal Error creating S/O Invoice in Sage MAS."
			If bConObjectCreated Then
				' Sage's last error number and message are added to the report only when the
				' business object exists to supply them.
				strError &= vbCrLf & vbCrLf & oBus.sLastErrorNum & " - " & oBus.sLastErrorMsg
			End If
			ErrorHandler(strError, ex)
		Finally
			' The business object is dropped on both success and failure paths when it was
			' created.
			If bConObjectCreated Then oBus.DropObject()
			oBus = Nothing
		End Try

		' The function returns True only if every step succeeded. Errors are reported through
		' ErrorHandler instead of being rethrown.
		Return bReturnCode

	End Function

#End Region

End Class
