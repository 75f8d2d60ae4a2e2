Imports hit.Document
Imports hit.CRM

Partial Public Class Functions
    Inherits Connection

#Region " Main Functions "

#Region " A/R Credits "

    ''' <summary>
    '''     Create a new A/R credit using the supplied <see cref="Document"/> object.
    ''' </summary>
    ''' <param name="doc">Document</param>
    ''' <param name="sDocNo">Ref Number/Credit Note Number (usually encountered missing documents are empty)</param>
    ''' <param name="sBatchNo">Required.  Valid batch number for the document.</param>
    ''' <param name="bChangeSign">Optional default = False.  Pass True to change the sign of each line item.</param>
    ''' <param name="bStopExcludeLines">Optional default = False.  Pass True to skip line items marked as excluded.</param>
    ''' <param name="bStopDontPrintLines">Optional default = False.  Pass True to skip line items marked as not printed.</param>
    ''' <param name="bTransferComments">Optional default = False.  Pass True to produce Commment Type Line Items.</param>
    ''' <param name="bTransferZeroQuantity">Optional default = False.  Only pertains to regular line items.  Pass True to
    ''' produce line items with zero quantities.</param>
    ''' <param name="bTransferZeroPrice">Optional default = False.  Only pertains to regular line items.  Pass True to
    ''' produce line items with zero prices.</param>
    ''' <param name="bUseAlternateCost">Optional default = False.  Pass True to use Alternate Cost.  Only pertains to regular line items.</param>
    ''' <param name="bUseAlternatePrice">Optional default = False.  Pass True to use Alternate Price.  Only pertains to regular line items.</param>
    ''' <param name="bFirstLineComment">Optional default = False.  Pass True to include first line comment.</param>
    ''' <param name="sFirstLineCommentCode">Optional.  First line comment line item item code.</param>
    ''' <param name="sFirstLineCommentText">Optional.  First line comment line item comment text.</param>
    ''' <param name="bUseSageProductTaxClass">Optional default = False.  Pass True to use Product Tax Class assigned in
    ''' Sage product record.  Defaults to TalsaTo's Line Item Tax Code.  Pass True when using automatic tax calculation in Sage. </param>
    Public Function ARCreditCreate(ByRef doc As Document.Document,
                                   Optional ByRef sDocNo As String = "",
                                    Optional ByRef sBatchNo As String = "",
                                    Optional ByRef bChangeSign As Boolean = False,
                                    Optional ByRef bStopExcludeLines As Boolean = False,
                                    Optional ByRef bStopDontPrintLines As Boolean = False,
                                    Optional ByRef bTransferComments As Boolean = False,
                                    Optional ByRef bTransferZeroQuantity As Boolean = False,
                                    Optional ByRef bTransferZeroPrice As Boolean = False,
                                    Optional ByRef bUseAlternateCost As Boolean = False,
                                    Optional ByRef bUseAlternatePrice As Boolean = False,
                                    Optional ByRef bFirstLineComment As Boolean = False,
                                    Optional ByRef sFirstLineCommentCode As String = "",
                                    Optional ByRef sFirstLineCommentText As String = "",
                                   Optional ByRef bUseSageProductTaxClass As Boolean = False) As Boolean
        ' This flag turns True only after NewObject returns. Catch and Finally check it before
        ' touching oAR, so a failure during setup never calls members on Nothing.
        Dim bObjectCreated As Boolean = False

        Dim oAR As Object = Nothing

        ' The result stays False unless the final write succeeds. Exceptions are passed to
        ' ErrorHandler and not rethrown, so callers must check this value.
        ARCreditCreate = False

        Try
            Dim sTaxClass As String, fUnitCost As Single, fUnitPrice As Single, bTransferLine As Boolean, nCtr As Integer, nRet As Integer,
                nLUBoundCtr As Integer

            ' nRet starts at -1 so the first step runs. Each later step runs only while nRet is
            ' nonzero, so the first zero status skips every call after it.
            nRet = -1
            bTransferLine = False

            ' The module date and module must be set before the task lookup and before the
            ' business object is created below.
            If nRet Then nRet = m_ss.nSetDate("A/R", m_moduleDate)
            If nRet Then nRet = m_ss.nSetModule("A/R")

            If nRet Then
                Dim nTaskHandle As Integer

                nTaskHandle = m_ss.nLookupTask("AR_Invoice_ui")      '   This is the ID string passed to the Sage Interface
                m_ss.nSetProgram(nTaskHandle)

                '   *** At this point, the Sage Interface is positioned properly.

                oAR = m_script.NewObject("AR_Invoice_bus", m_ss)                   'This is the ID string passed to the Sage Interface
                bObjectCreated = True
            End If

            If nRet Then
                If String.IsNullOrEmpty(sBatchNo) Then
                    ' sBatchNo is ByRef, so any value this call places in it reaches the caller.
                    nRet = oAR.nSelectNewBatch(sBatchNo, "N", "Created by TalsaTo " + Date.Today.ToShortDateString)
                Else
                    nRet = oAR.nSelectBatch(sBatchNo)
                End If
            End If

            ' With no number supplied, the next invoice number is stored on doc without a suffix.
            ' "CM" is added for the key, as A/R invoices add "IN": "0001234" gives "0001234CM".
            ' Because sDocNo is ByRef, the caller gets the suffixed value.
            If nRet And String.IsNullOrEmpty(sDocNo) Then
                nRet = oAR.nGetNextInvoiceNo(sDocNo)
                doc.SageSalesDocNo = sDocNo
            End If
            sDocNo &= "CM"
            ' The key must be set before any header field is written.
            If nRet Then nRet = oAR.nSetKey(sDocNo)

            '   *** Populate header fields
            If nRet Then nRet = oAR.nSetValue("InvoiceDate$", m_ss.sGetFormattedDate(CStr(doc.DocumentDate)))
            If nRet Then nRet = oAR.nSetValue("ARDivisionNo$", doc.ContactAddress.CompanyDivision)
            If nRet Then nRet = oAR.nSetValue("CustomerNo$", doc.ContactAddress.CompanyAccount)

            '   No ordinary STD Sage fields have yet been modified as per Header User Fields setting, use for UDF_ fields
            If doc.NumOverridesSales > 0 Then
                For nCtr = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If doc.OverridePresSales(nCtr) AndAlso Not String.IsNullOrEmpty(doc.OverrideFieldsSales(nCtr)) Then
                        If nRet Then nRet = oAR.nSetValue(doc.OverrideFieldsSales(nCtr), Left(doc.OverrideValuesSales(nCtr), 30))
                    End If
                Next
            End If

            If nRet Then nRet = oAR.nSetValue("SoldTo$", Left(doc.ContactAddress.CompanyName, 30))
            If nRet Then nRet = oAR.nSetValue("CustomerPONo$", Left(doc.CustomerPO, 15))

            If nRet And Not String.IsNullOrEmpty(doc.TermsCodeSales) Then nRet = oAR.nSetValue("TermsCode$", doc.TermsCodeSales)
            If nRet And Not String.IsNullOrEmpty(doc.SoldByDivision) Then nRet = oAR.nSetValue("SalespersonDivisionNo$", doc.SoldByDivision)
            If nRet And Not String.IsNullOrEmpty(doc.SoldByCode) Then nRet = oAR.nSetValue("SalespersonNo$", doc.SoldByCode)

            If nRet Then nRet = oAR.nSetValue("Comment$", Left(doc.SalesNotes01, 30))
            ' The extension is appended before the cut to 17 characters. For example, a
            ' 14-character fax with extension "123" gives 18 characters, so the last digit is
            ' lost.
            If nRet Then nRet = oAR.nSetValue("FaxNo$", Left(doc.ContactAddress.Fax & IIf(String.IsNullOrEmpty(doc.ContactAddress.FaxExt), "", " x" + doc.ContactAddress.FaxExt), 17))

            If nRet Then nRet = oAR.nSetValue("TaxSchedule$", doc.DocTaxScheduleCode)
            If nRet And Not String.IsNullOrEmpty(doc.DueDate) Then nRet = oAR.nSetValue("InvoiceDueDate$", m_ss.sGetFormattedDate(CStr(doc.DueDate)))

            'First line comment Order Number Indication
            If nRet And bFirstLineComment Then
                ' The return value of nAddLine is not checked. Only the sets and the write that
                ' follow feed nRet.
                oAR.oLines.nAddLine()
                If nRet Then nRet = oAR.oLines.nSetValue("ItemCode$", sFirstLineCommentCode)
                If nRet Then nRet = oAR.oLines.nSetValue("CommentText$", Left(sFirstLineCommentText, 2048))
                If nRet Then nRet = oAR.oLines.nWrite()
            End If

            '   *** Write Detail Lines
            If nRet Then
                '   *** Cycle through the LineItems arrays in the passed doc object
                For nCtr = 0 To doc.NumLineItems - 1
                    Select Case doc.LineItems(nCtr).LineType
                        Case hit.Document.hitLineType.ProductService
                            bTransferLine = True
                            ' Regular items pass through these filters in turn, and any single
                            ' rule can drop the line. The zero-price test uses NetPrice, or
                            ' AlternateUnitPrice when bUseAlternatePrice is set.
                            If doc.LineItems(nCtr).Exclude And bStopExcludeLines Then bTransferLine = False
                            If doc.LineItems(nCtr).DontPrint And bStopDontPrintLines Then bTransferLine = False
                            If doc.LineItems(nCtr).Quantity = 0 And Not bTransferZeroQuantity Then bTransferLine = False
                            If Not bUseAlternatePrice And doc.LineItems(nCtr).NetPrice = 0 And Not bTransferZeroPrice Then bTransferLine = False
                            If bUseAlternatePrice And doc.LineItems(nCtr).AlternateUnitPrice = 0 And Not bTransferZeroPrice Then bTransferLine = False
                            If bTransferLine Then

                                '   *** This is where we start to make the body of the document ***
                                '   *** Header up through terms is the setup of the document     ***
                                oAR.oLines.nAddLine()

                                'Part Number entered by user
                                If nRet Then nRet = oAR.oLines.nSetValue("ItemCode$", doc.LineItems(nCtr).Code)
                                If nRet Then nRet = oAR.oLines.nSetValue("ItemType$", "5")
                                If nRet Then nRet = oAR.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nCtr).ShortNameSales, 30))
                                If nRet Then nRet = oAR.oLines.nSetValue("Quantity", doc.LineItems(nCtr).Quantity)
                                If nRet Then nRet = oAR.oLines.nSetValue("CommentText$", Left(doc.LineItems(nCtr).LongNameSales, 2048))

                                If bUseSageProductTaxClass = False Then
                                    sTaxClass = IIf(bUseAlternateCost, doc.LineItems(nCtr).AlternateSalesTaxCode, doc.LineItems(nCtr).TaxCode)
                                    If nRet Then nRet = oAR.oLines.nSetValue("TaxClass$", sTaxClass)
                                End If

                                If nRet Then
                                    ' IIf evaluates both branches, so both the alternate and the
                                    ' standard values are read. bChangeSign negates cost and price
                                    ' but not quantity. For example, a unit price of 12.50 is sent
                                    ' as -12.50.
                                    fUnitCost = CSng(IIf(bUseAlternateCost, doc.LineItems(nCtr).AlternateUnitCost, doc.LineItems(nCtr).UnitCost))
                                    fUnitPrice = CSng(IIf(bUseAlternatePrice, doc.LineItems(nCtr).AlternateUnitPrice, doc.LineItems(nCtr).UnitPrice))
                                    If bChangeSign Then
                                        fUnitCost = -fUnitCost
                                        fUnitPrice = -fUnitPrice
                                    End If
                                    nRet = oAR.oLines.nSetValue("Cost", fUnitCost)
                                    If nRet Then nRet = oAR.oLines.nSetValue("Price", fUnitPrice)
                                End If

                                '   *** Checking overrides for varying OR fields on each lineitem
                                If doc.LineItems(nCtr).NumOverridesSales > 0 Then
                                    ' Field names ending in "$" receive the value as text. Any
                                    ' other name gets the value converted with CSng, so a
                                    ' non-numeric value throws and is reported by Catch.
                                    For nLUBoundCtr = doc.LineItems(nCtr).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(nCtr).OverrideFieldsSales.GetUpperBound(0)
                                        If Not String.IsNullOrEmpty(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr)) Then
                                            If String.Compare(Right(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr), 1), "$", True) = 0 Then
                                                If nRet Then nRet = oAR.oLines.nSetValue(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr), doc.LineItems(nCtr).OverrideValuesSales(nLUBoundCtr))
                                            Else
                                                If nRet Then nRet = oAR.oLines.nSetValue(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr), CSng(doc.LineItems(nCtr).OverrideValuesSales(nLUBoundCtr)))
                                            End If
                                        End If
                                    Next
                                End If
                                If nRet Then
                                    ' After the first write, fields whose names start with "UDF_"
                                    ' (in any case) are set again and the line is written a second
                                    ' time. This happens only for lines that have overrides.
                                    nRet = oAR.oLines.nWrite()
                                    If doc.LineItems(nCtr).NumOverridesSales > 0 Then
                                        For nLUBoundCtr = doc.LineItems(nCtr).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(nCtr).OverrideFieldsSales.GetUpperBound(0)
                                            If Not String.IsNullOrEmpty(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr)) AndAlso String.Compare(Left(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr), 4), "UDF_", True) = 0 Then
                                                If String.Compare(Right(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr), 1), "$", True) = 0 Then
                                                    If nRet Then nRet = oAR.oLines.nSetValue(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr), doc.LineItems(nCtr).OverrideValuesSales(nLUBoundCtr))
                                                Else
                                                    If nRet Then nRet = oAR.oLines.nSetValue(doc.LineItems(nCtr).OverrideFieldsSales(nLUBoundCtr), CSng(doc.LineItems(nCtr).OverrideValuesSales(nLUBoundCtr)))
                                                End If
                                            End If
                                        Next
                                        If nRet Then nRet = oAR.oLines.nWrite()
                                    End If
                                End If
                            End If

                        ' Comment lines are dropped entirely unless bTransferComments is set. They
                        ' always use item code "/C", with ShortNameSales as the text.
                        Case hit.Document.hitLineType.Comment
                            If bTransferComments Then
                                oAR.oLines.nAddLine()
                                If nRet Then nRet = oAR.oLines.nSetValue("ItemCode$", "/C")
                                If nRet Then nRet = oAR.oLines.nSetValue("CommentText$", Left(doc.LineItems(nCtr).ShortNameSales, 2048))
                                If nRet Then nRet = oAR.oLines.nWrite()
                            End If

                        ' Charge lines bypass the exclude, don't-print and zero filters. They carry
                        ' an amount through ExtensionAmt, not through quantity and price, and
                        ' bChangeSign negates it.
                        Case hit.Document.hitLineType.PercentCharge

                            ' Place Sage Internal Memo text in the Comment Text field.
                            oAR.oLines.nAddLine()
                            If nRet Then nRet = oAR.oLines.nSetValue("ItemCode$", doc.LineItems(nCtr).Code)
                            If nRet Then nRet = oAR.oLines.nSetValue("SalesAcctKey$", doc.LineItems(nCtr).SalesNominalCode)

                            If nRet Then nRet = oAR.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nCtr).ShortNameSales, 30))

                            If nRet Then nRet = oAR.oLines.nSetValue("CommentText$", Left(doc.LineItems(nCtr).LongNameSales, 2048))

                            If Not bUseSageProductTaxClass AndAlso nRet Then nRet = oAR.oLines.nSetValue("TaxClass$", doc.LineItems(nCtr).TaxCode)

                            If bChangeSign Then
                                If nRet Then nRet = oAR.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(nCtr).TotalPrice))
                            Else
                                If nRet Then nRet = oAR.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(nCtr).TotalPrice))
                            End If

                            If nRet Then nRet = oAR.oLines.nWrite()

                        ' This case matches the charge case field for field. A change to one will
                        ' usually need the same change in the other.
                        Case hit.Document.hitLineType.PercentDiscount

                            oAR.oLines.nAddLine()
                            If nRet Then nRet = oAR.oLines.nSetValue("ItemCode$", doc.LineItems(nCtr).Code)

                            If nRet Then nRet = oAR.oLines.nSetValue("SalesAcctKey$", doc.LineItems(nCtr).SalesNominalCode)

                            If nRet Then nRet = oAR.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nCtr).ShortNameSales, 30))

                            If nRet Then nRet = oAR.oLines.nSetValue("CommentText$", Left(doc.LineItems(nCtr).LongNameSales, 2048))

                            If Not bUseSageProductTaxClass AndAlso nRet Then nRet = oAR.oLines.nSetValue("TaxClass$", doc.LineItems(nCtr).TaxCode)

                            If bChangeSign Then
                                If nRet Then nRet = oAR.oLines.nSetValue("ExtensionAmt", -CDbl(doc.LineItems(nCtr).TotalPrice))
                            Else
                                If nRet Then nRet = oAR.oLines.nSetValue("ExtensionAmt", CDbl(doc.LineItems(nCtr).TotalPrice))
                            End If

                            If nRet Then nRet = oAR.oLines.nWrite()

                    End Select
                    ' The loop stops at the first failed line, and no further lines are added. The
                    ' header write is then skipped, and the zero status becomes an exception
                    ' below.
                    If nRet = pcPVXFailure Then Exit For
                Next
            End If

            '   *** Write Header Lines
            If nRet AndAlso Not String.IsNullOrEmpty(doc.ShipViaCode) Then nRet = oAR.nSetValue("ShipMethod$", doc.ShipViaCode)
            ' Freight and ship method are set after the lines are written.
            If nRet Then nRet = oAR.nSetValue("FreightAmt", doc.CarriageSales)

            '   *** Checking overrides for varying Header Level Sage fields OR UDF_ fields
            If doc.NumOverridesSales > 0 Then
                ' This second header pass covers the unflagged entries. Because it runs last, it
                ' overrides any earlier value for the same field name. Values are again cut to 30
                ' characters.
                For nCtr = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If Not doc.OverridePresSales(nCtr) AndAlso Not String.IsNullOrEmpty(doc.OverrideFieldsSales(nCtr)) Then
                        If nRet Then nRet = oAR.nSetValue(doc.OverrideFieldsSales(nCtr), Left(doc.OverrideValuesSales(nCtr), 30))
                    End If
                Next
            End If

            ' Nothing is written for the header until this call. Line writes happen earlier, on
            ' the lines object.
            If nRet Then nRet = oAR.nWrite()

            ' A zero status is turned into an exception, so Catch can report the last error number
            ' and message from the business object.
            If nRet = pcPVXFailure Then
                Throw New ApplicationException("An error occurred creating the A/R Credit document in Sage MAS.")
            Else
                ARCreditCreate = True
            End If

        Catch ex As Exception
            Dim sErrString As String = "Fatal Error creating A/R Credit in Sage MAS."
            ' oAR is read only when it was created. Otherwise the report carries only the generic
            ' text.
            If bObjectCreated Then sErrString &= ControlChars.CrLf & ControlChars.CrLf & oAR.sLastErrorNum & " - " & oAR.sLastErrorMsg
            ErrorHandler(sErrString, ex)

        Finally
            ' Once the object exists, it is dropped on both success and failure.
            If bObjectCreated Then oAR.DropObject()

            oAR = Nothing

        End Try

    End Function

#End Region

#End Region

End Class
