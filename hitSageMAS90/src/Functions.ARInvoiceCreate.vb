' Creates one accounts-receivable invoice in the Sage business layer from a document, through a
' late-bound invoice business object built by m_script on the session m_ss. The session is first
' set to the A/R module, date and invoice task. A batch and an invoice key are then chosen and the
' header fields set, and each qualifying document line is added and written through the object's
' oLines collection. The remaining header fields are then set and the header is written. One
' status variable gates every call, so the order of steps is the order of writes; any failure ends
' in ErrorHandler, and the object is dropped in every case.
Partial Public Class Functions

    Inherits Connection

    ''' <summary>
    ''' Create an A/R Invoice in SageMAS90.
    ''' </summary>
    Public Function ARInvoiceCreate(ByRef doc As hit.Document.Document, Optional ByRef sDocNo As String = "", Optional ByRef sBatchNo As String = "", Optional ByRef bChangeSign As Boolean = False, Optional ByRef bStopExcludeLines As Boolean = False, Optional ByRef bStopDontPrintLines As Boolean = False, Optional ByRef bTransferComments As Boolean = False, Optional ByRef bTransferZeroQuantity As Boolean = False, Optional ByRef bTransferZeroPrice As Boolean = False, Optional ByRef bOverrideTaxCode As Boolean = False, Optional ByRef bUseAlternateCost As Boolean = False, Optional ByRef bUseAlternatePrice As Boolean = False, Optional ByRef bFirstLineComment As Boolean = False, Optional ByRef sFirstLineCommentCode As String = "", Optional ByRef sFirstLineCommentText As String = "", Optional ByRef bUseSageProductTaxClass As Boolean = False) As Boolean

        ' Late-bound, so each member call is resolved at run time. A misspelt member or a wrong
        ' argument type shows up only as an exception caught below.
        Dim oAR_Ic_Transaction_Entry_bus As Object
        ' Set just after the object is created. It decides whether the error message can ask the
        ' object for its last error and whether Finally must drop it.
        Dim bScriptObjectPresent As Boolean = False
        ' Holds the status of the most recent call only. Each gated step compares it with
        ' pcPVXFailure before it runs, so one failed call turns every later guarded call into a
        ' no-op.
        Dim nRet As Integer
        Dim nLine As Integer
        ' Used twice: first for the task handle from nLookupTask, later as the index into a line's
        ' override arrays.
        Dim nAttrib As Integer
        Dim bOutput As Boolean
        Dim strEntityAddressTaxSchedule As String
        ' Single keeps about seven significant digits, so large amounts are rounded before they
        ' reach the business object; 1234567.89 becomes 1234567.875.
        Dim fLineUnitCost As Single
        Dim fLineUnitPrice As Single

        ' With bOverrideTaxCode the tax schedule comes from the contact address; otherwise it
        ' comes from the document. IIf evaluates both arguments, so both properties are read
        ' either way, and the Object result is converted to String on assignment.
        strEntityAddressTaxSchedule = IIf(bOverrideTaxCode, doc.ContactAddress.TaxCode, doc.DocTaxScheduleCode)

        ' This only becomes True after the header write and every earlier step return nonzero.
        ARInvoiceCreate = False

        ' Every step below runs only while nRet is nonzero. The first zero return skips all later
        ' steps, and the check at the end turns it into an exception.
        Try
            ' set module date 
            nRet = m_ss.nSetDate("A/R", m_moduleDate)

            ' set module
            If nRet <> pcPVXFailure Then
                nRet = m_ss.nSetModule("A/R")
            End If

            ' set program
            If nRet <> pcPVXFailure Then
                ' The handle of the invoice entry task is looked up and passed to nSetProgram.
                ' nSetProgram's return value is what gates object creation.
                nAttrib = m_ss.nLookupTask("AR_Invoice_ui")
                nRet = m_ss.nSetProgram(nAttrib)
            End If

            ' start script
            If nRet <> pcPVXFailure Then
                ' Reached only when date, module and program all succeeded, so the object is
                ' created under that context.
                oAR_Ic_Transaction_Entry_bus = m_script.NewObject("AR_Invoice_bus", m_ss)
                ' Set even if NewObject returns Nothing. Only an exception from NewObject leaves
                ' it False.
                bScriptObjectPresent = True
            End If

            ' find a batch 
            If (nRet <> pcPVXFailure) Then
                ' An empty sBatchNo asks for a new batch; any other value selects that existing
                ' batch.
                If (String.IsNullOrEmpty(sBatchNo)) Then
                    ' sBatchNo is passed as the variable itself, so a batch number written into it
                    ' by this call reaches the caller through the ByRef parameter. The batch
                    ' description ends with today's short date in the current culture.
                    nRet = oAR_Ic_Transaction_Entry_bus.nSelectNewBatch(sBatchNo, "N", "Created by TalsaTo " & DateTime.Today.ToShortDateString)
                Else
                    nRet = oAR_Ic_Transaction_Entry_bus.nSelectBatch(sBatchNo)
                End If
            End If

            ' find first new InvoiceNo
            If ((nRet <> pcPVXFailure) And String.IsNullOrEmpty(sDocNo)) Then
                ' Runs only when the caller gave no number. The fetched number is stored on the
                ' document before the suffix is added, so doc.SageSalesDocNo never carries the
                ' suffix. A number supplied by the caller is not copied to the document.
                nRet = oAR_Ic_Transaction_Entry_bus.nGetNextInvoiceNo(sDocNo)
                doc.SageSalesDocNo = sDocNo
            End If
            ' Runs whether or not earlier steps failed, and also for a caller-supplied number, and
            ' it changes the caller's variable. For example "0012345" becomes "0012345IN", and
            ' passing that value back in would give "0012345ININ".
            sDocNo = sDocNo & "IN"
            If (nRet <> pcPVXFailure) Then
                ' The key is the number plus the suffix, so the header written at the end is
                ' stored under that key.
                nRet = oAR_Ic_Transaction_Entry_bus.nSetKey(sDocNo)
            End If

            ' Invoice Date 
            If nRet <> pcPVXFailure Then
                ' Dates go through the session's formatter before being sent, here and for the due
                ' date below.
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("InvoiceDate$", m_ss.sGetFormattedDate(doc.DocumentDate))
            End If

            ' Customer account
            If nRet <> pcPVXFailure Then
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("ARDivisionNo$", doc.ContactAddress.CompanyDivision)
            End If
            If nRet <> pcPVXFailure Then
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("CustomerNo$", doc.ContactAddress.CompanyAccount)
            End If

            ' set up any user defined fields
            If doc.NumOverridesSales > 0 Then
                ' Header overrides flagged in OverridePresSales go out here, before any line; the
                ' rest go out after the lines. OverridePresSales and OverrideValuesSales are
                ' indexed with the bounds of OverrideFieldsSales, so they must be at least as
                ' long.
                For nLine = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If doc.OverridePresSales(nLine) Then
                        If (Not String.IsNullOrEmpty(doc.OverrideFieldsSales(nLine))) Then
                            If (nRet <> pcPVXFailure) Then
                                ' Every header override value is cut to 30 characters and sent as
                                ' a string, whatever the field's type.
                                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue(doc.OverrideFieldsSales(nLine), Left(doc.OverrideValuesSales(nLine), 30))
                            End If
                        End If
                    End If
                Next
            End If

            '  SoldTo name
            If nRet <> pcPVXFailure Then
                ' The name is cut to 30 characters and the PO number below to 15, so longer values
                ' are silently truncated.
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("SoldTo$", Left(doc.ContactAddress.CompanyName, 30))
            End If
            If nRet <> pcPVXFailure Then
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("CustomerPONo$", Left(doc.CustomerPO, 15))
            End If

            ' header - Terms
            If ((nRet <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.TermsCodeSales))) Then
                ' An empty terms code leaves TermsCode$ untouched by this code. The salesperson
                ' division and number below follow the same rule, each checked on its own.
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("TermsCode$", doc.TermsCodeSales)
            End If


            ' header - Salesperson
            If ((nRet <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.SoldByDivision))) Then
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("SalespersonDivisionNo$", doc.SoldByDivision)
            End If

            ' detail
            If ((nRet <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.SoldByCode))) Then
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("SalespersonNo$", doc.SoldByCode)
            End If

            '   Order notes
            If nRet <> pcPVXFailure Then
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("Comment$", Left(doc.SalesNotes01, 30))
            End If

            '   Fax
            If nRet <> pcPVXFailure Then
                ' The extension is appended as " x" plus its value only when one is present, and
                ' the result is cut to 17 characters. A 15-character fax with extension "123"
                ' gives 20 characters, so only the fax and " x" survive.
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("FaxNo$", Left((doc.ContactAddress.Fax & IIf(String.IsNullOrEmpty(doc.ContactAddress.FaxExt), "", " x" & doc.ContactAddress.FaxExt)), 17))
            End If


            ' header - SalesTax
            If nRet <> pcPVXFailure Then
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("TaxSchedule$", strEntityAddressTaxSchedule)
            End If


            ' detail date
            If ((nRet <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.DueDate))) Then
                ' DueDate is tested as a string. When it is empty, this code sends no
                ' InvoiceDueDate$.
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("InvoiceDueDate$", m_ss.sGetFormattedDate(doc.DueDate))
            End If

            ' first line comment
            If ((nRet <> pcPVXFailure) And bFirstLineComment) Then
                ' Added before the loop, so this comment becomes the first detail line. Its item
                ' code is used exactly as the caller passed it.
                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nAddLine()
                If nRet <> pcPVXFailure Then
                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemCode$", sFirstLineCommentCode)
                End If
                If nRet <> pcPVXFailure Then
                    ' Comment text on every kind of line is cut to 2048 characters.
                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("CommentText$", Left(sFirstLineCommentText, 2048))
                End If
                If nRet <> pcPVXFailure Then
                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nWrite
                End If
            End If

            ' now add line items
            If nRet <> pcPVXFailure Then
                ' Lines go out in document order. The first zero return ends the loop.
                For nLine = 0 To doc.NumLineItems - 1
                    ' Reset for every line; only product lines use it.
                    bOutput = False
                    Select Case doc.LineItems(nLine).LineType
                        Case Document.hitLineType.ProductService
                            ' Product lines start as output, and each filter below can only clear
                            ' the flag, so a line must pass all of them. For example, a line with
                            ' Quantity 0 and bTransferZeroQuantity False is dropped even when its
                            ' price is nonzero.
                            bOutput = True
                            ' decide if we output this one 
                            If doc.LineItems(nLine).Exclude And bStopExcludeLines Then
                                bOutput = False
                            End If
                            If doc.LineItems(nLine).DontPrint And bStopDontPrintLines Then
                                bOutput = False
                            End If
                            If (doc.LineItems(nLine).Quantity = 0) And Not bTransferZeroQuantity Then
                                bOutput = False
                            End If
                            ' The zero-price test reads NetPrice without bUseAlternatePrice and
                            ' AlternateUnitPrice with it.
                            If Not bUseAlternatePrice And (doc.LineItems(nLine).NetPrice = 0) And Not bTransferZeroPrice Then
                                bOutput = False
                            End If
                            If bUseAlternatePrice And (doc.LineItems(nLine).AlternateUnitPrice = 0) And Not bTransferZeroPrice Then
                                bOutput = False
                            End If
                            If bOutput Then
                                ' Each line is added, filled and written in turn. A failed
                                ' nAddLine or nSetValue skips the rest of this line's guarded
                                ' calls.
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nAddLine()
                                If (nRet <> pcPVXFailure) Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemCode$", doc.LineItems(nLine).Code)
                                End If
                                If nRet <> pcPVXFailure Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemType$", "5")
                                End If
                                If nRet <> pcPVXFailure Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nLine).ShortNameSales, 30))
                                End If
                                If nRet <> pcPVXFailure Then
                                    ' The quantity is converted to Single before it is sent, with
                                    ' the precision limit noted for fLineUnitCost.
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("Quantity", CSng(doc.LineItems(nLine).Quantity))
                                End If
                                If nRet <> pcPVXFailure Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("CommentText$", Left(doc.LineItems(nLine).LongNameSales, 2048))
                                End If
                                ' With bUseSageProductTaxClass set, this code sends no TaxClass$
                                ' for the line.
                                If Not bUseSageProductTaxClass Then
                                    ' The tax code follows bUseAlternateCost, not
                                    ' bUseAlternatePrice, so using the alternate price alone still
                                    ' sends the line's TaxCode.
                                    Dim lineTaxCode As String = IIf(bUseAlternateCost, doc.LineItems(nLine).AlternateSalesTaxCode, doc.LineItems(nLine).TaxCode)
                                    If nRet <> pcPVXFailure Then
                                        nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("TaxClass$", lineTaxCode)
                                    End If
                                End If
                                If nRet <> pcPVXFailure Then
                                    ' set up monetary values
                                    fLineUnitCost = CSng(IIf(bUseAlternateCost, doc.LineItems(nLine).AlternateUnitCost, doc.LineItems(nLine).UnitCost))
                                    ' Cost and price are each chosen by their own flag.
                                    fLineUnitPrice = CSng(IIf(bUseAlternatePrice, doc.LineItems(nLine).AlternateUnitPrice, doc.LineItems(nLine).UnitPrice))
                                    ' bChangeSign negates both chosen values; a UnitPrice of 12.5
                                    ' and a UnitCost of 8 are sent as -12.5 and -8.
                                    If bChangeSign Then
                                        fLineUnitCost = -fLineUnitCost
                                        fLineUnitPrice = -fLineUnitPrice
                                    End If
                                    ' Cost is set before price, and price is skipped if the cost
                                    ' call fails.
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("Cost", fLineUnitCost)

                                    If nRet <> pcPVXFailure Then nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("Price", fLineUnitPrice)

                                End If

                                ' now do fields that must be set after monetary values, such as user defined fields
                                If doc.LineItems(nLine).NumOverridesSales > 0 Then
                                    ' Line overrides are applied after cost and price, before the
                                    ' first write. Names ending in "$" get the raw string, and
                                    ' other names get the value converted with CSng under the
                                    ' current culture. "UDF_WEIGHT" with "2.5" sends 2.5, while a
                                    ' non-numeric value throws and ends the whole invoice in the
                                    ' Catch.
                                    For nAttrib = doc.LineItems(nLine).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(nLine).OverrideFieldsSales.GetUpperBound(0)
                                        If Not String.IsNullOrEmpty(doc.LineItems(nLine).OverrideFieldsSales(nAttrib)) Then
                                            If String.Compare(Right(doc.LineItems(nLine).OverrideFieldsSales(nAttrib), 1), "$", True) = 0 Then
                                                If nRet <> pcPVXFailure Then
                                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue(doc.LineItems(nLine).OverrideFieldsSales(nAttrib), doc.LineItems(nLine).OverrideValuesSales(nAttrib))
                                                End If
                                            Else
                                                If nRet <> pcPVXFailure Then
                                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue(doc.LineItems(nLine).OverrideFieldsSales(nAttrib), CSng(doc.LineItems(nLine).OverrideValuesSales(nAttrib)))
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                                If nRet <> pcPVXFailure Then
                                    ' The line is written once here. Its result is not checked
                                    ' before the UDF pass, but each call in that pass is guarded.
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nWrite
                                    If doc.LineItems(nLine).NumOverridesSales > 0 Then
                                        ' After the write, only overrides whose names start with
                                        ' "UDF_" in any case are sent again, under the same
                                        ' string-or-Single rule, and the line is written a second
                                        ' time. Other overrides are not repeated.
                                        For nAttrib = doc.LineItems(nLine).OverrideFieldsSales.GetLowerBound(0) To doc.LineItems(nLine).OverrideFieldsSales.GetUpperBound(0)
                                            If (Not String.IsNullOrEmpty(doc.LineItems(nLine).OverrideFieldsSales(nAttrib))) Then
                                                If String.Compare(Left(doc.LineItems(nLine).OverrideFieldsSales(nAttrib), 4), "UDF_", True) = 0 Then
                                                    If String.Compare(Right(doc.LineItems(nLine).OverrideFieldsSales(nAttrib), 1), "$", True) = 0 Then
                                                        If (nRet <> pcPVXFailure) Then
                                                            nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue(doc.LineItems(nLine).OverrideFieldsSales(nAttrib), doc.LineItems(nLine).OverrideValuesSales(nAttrib))
                                                        End If
                                                    Else
                                                        If (nRet <> pcPVXFailure) Then
                                                            nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue(doc.LineItems(nLine).OverrideFieldsSales(nAttrib), CSng(doc.LineItems(nLine).OverrideValuesSales(nAttrib)))
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                        If (nRet <> pcPVXFailure) Then
                                            ' This second write happens whenever the line has
                                            ' overrides, even when none of them starts with
                                            ' "UDF_".
                                            nRet = oAR_Ic_Transaction_Entry_bus.oLines.nWrite
                                        End If
                                    End If
                                End If
                            End If

                        Case Document.hitLineType.Comment
                            ' With bTransferComments off, comment lines add nothing and leave nRet
                            ' as it was.
                            If bTransferComments Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nAddLine()
                                If (nRet <> pcPVXFailure) Then
                                    ' Comment lines use the fixed item code "/C" and send
                                    ' ShortNameSales as the text, not LongNameSales as product
                                    ' lines do.
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemCode$", "/C")
                                End If
                                If (nRet <> pcPVXFailure) Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("CommentText$", Left(doc.LineItems(nLine).ShortNameSales, 2048))
                                End If
                                If (nRet <> pcPVXFailure) Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nWrite
                                End If
                            End If

                        Case Document.hitLineType.PercentCharge
                            ' Charge lines bypass every product filter, so Exclude, DontPrint,
                            ' zero quantity and zero price never stop them. No quantity, cost or
                            ' price is sent, only the extension amount.
                            nRet = oAR_Ic_Transaction_Entry_bus.oLines.nAddLine()
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemCode$", doc.LineItems(nLine).Code)
                            End If
                            If (nRet <> pcPVXFailure) Then
                                ' The sales account comes from the line's SalesNominalCode.
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("SalesAcctKey$", doc.LineItems(nLine).SalesNominalCode)
                            End If
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nLine).ShortNameSales, 30))
                            End If
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("CommentText$", Left(doc.LineItems(nLine).LongNameSales, 2048))
                            End If
                            If Not bUseSageProductTaxClass Then
                                If (nRet <> pcPVXFailure) Then
                                    ' This is always the line's TaxCode; bUseAlternateCost does
                                    ' not apply to charge or discount lines.
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("TaxClass$", doc.LineItems(nLine).TaxCode)
                                End If
                            End If
                            If (bChangeSign) Then
                                If (nRet <> pcPVXFailure) Then
                                    ' bChangeSign negates TotalPrice itself, so 15 is sent as -15.
                                    ' TotalPrice is passed without conversion to Single.
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ExtensionAmt", (-doc.LineItems(nLine).TotalPrice))
                                End If
                            Else
                                If (nRet <> pcPVXFailure) Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ExtensionAmt", doc.LineItems(nLine).TotalPrice)
                                End If
                            End If
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nWrite
                            End If
                        ' Discount lines are built exactly like charge lines,
                        ' including the account, tax class and extension amount.
                        Case Document.hitLineType.PercentDiscount
                            nRet = oAR_Ic_Transaction_Entry_bus.oLines.nAddLine()
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemCode$", doc.LineItems(nLine).Code)
                            End If
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("SalesAcctKey$", doc.LineItems(nLine).SalesNominalCode)
                            End If
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ItemCodeDesc$", Left(doc.LineItems(nLine).ShortNameSales, 30))
                            End If
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("CommentText$", Left(doc.LineItems(nLine).LongNameSales, 2048))
                            End If
                            If Not bUseSageProductTaxClass Then
                                If (nRet <> pcPVXFailure) Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("TaxClass$", doc.LineItems(nLine).TaxCode)
                                End If
                            End If
                            ' The discount amount goes out with the sign TotalPrice already has,
                            ' and only bChangeSign flips it, so a positive TotalPrice is sent as a
                            ' positive amount.
                            If (bChangeSign) Then
                                If (nRet <> pcPVXFailure) Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ExtensionAmt", (-doc.LineItems(nLine).TotalPrice))
                                End If
                            Else
                                If (nRet <> pcPVXFailure) Then
                                    nRet = oAR_Ic_Transaction_Entry_bus.oLines.nSetValue("ExtensionAmt", doc.LineItems(nLine).TotalPrice)
                                End If
                            End If
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.oLines.nWrite
                            End If
                        ' Any other line type produces no detail line and leaves nRet unchanged.
                        Case Else
                            ' Invalid and ignore
                    End Select
                    ' A failed line stops the loop and leaves nRet zero. The ship method,
                    ' freight, remaining overrides and header write are then skipped, and the
                    ' check at the end throws.
                    If nRet = pcPVXFailure Then
                        Exit For
                    End If
                Next
            End If

            ' ship via code
            If (nRet <> pcPVXFailure) And (Not String.IsNullOrEmpty(doc.ShipViaCode)) Then
                ' The ship method is set after the lines, and only when a code is present.
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("ShipMethod$", doc.ShipViaCode)
            End If


            ' Transport
            If nRet <> pcPVXFailure Then
                ' Freight is always sent, even when CarriageSales is zero.
                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue("FreightAmt", doc.CarriageSales)
            End If


            ' set up any user defined fields additional to line level
            If doc.NumOverridesSales > 0 Then
                ' This pass picks up exactly the non-empty header overrides skipped before the
                ' lines, so each one goes out once. Values are again cut to 30 characters.
                For nLine = doc.OverrideFieldsSales.GetLowerBound(0) To doc.OverrideFieldsSales.GetUpperBound(0)
                    If Not doc.OverridePresSales(nLine) Then
                        If (Not String.IsNullOrEmpty(doc.OverrideFieldsSales(nLine))) Then
                            If (nRet <> pcPVXFailure) Then
                                nRet = oAR_Ic_Transaction_Entry_bus.nSetValue(doc.OverrideFieldsSales(nLine), Left(doc.OverrideValuesSales(nLine), 30))
                            End If
                        End If
                    End If
                Next
            End If
            If (nRet <> pcPVXFailure) Then
                ' The header write comes last, after every line was written, and only its success
                ' lets the method report True.
                nRet = oAR_Ic_Transaction_Entry_bus.nWrite
            End If

            If nRet <> pcPVXFailure Then
                ' This is the only place where the result becomes True.
                ARInvoiceCreate = True
            Else
                ' ouch ! 
                Throw New ApplicationException("An error occurred creating the A/R Invoice document in Sage MAS.")
            End If

        Catch ex As Exception
            ' The ApplicationException thrown above also lands here, so callers see only
            ' ErrorHandler's handling, and the result is still False at this point.
            Dim msg As String = "Fatal Error creating A/R Invoice in Sage MAS."
            If bScriptObjectPresent Then
                ' The object's last error number and message are added only when the object
                ' exists; they describe its most recent failing call.
                msg = msg & ControlChars.CrLf & ControlChars.CrLf & oAR_Ic_Transaction_Entry_bus.sLastErrorNum & " - " & oAR_Ic_Transaction_Entry_bus.sLastErrorMsg
            End If
            ' What ErrorHandler does with the message and exception decides whether the caller
            ' sees an exception or just a False result.
            ErrorHandler(msg, ex)
        Finally

            If bScriptObjectPresent Then
                ' Runs on success and on failure, so the business object is released once per
                ' call. It is skipped when creation never happened or threw.
                oAR_Ic_Transaction_Entry_bus.DropObject()
            End If
            oAR_Ic_Transaction_Entry_bus = Nothing
        End Try


    End Function

End Class
