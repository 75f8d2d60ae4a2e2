Option Explicit On

Imports hit.Shared
Imports hit.Shared.Config
Imports hit.SageMAS90

''' <summary>
''' This module drives one run from start to finish. Every step is guarded by bResult, so the first
''' failing check or declined prompt skips everything after it except completion messages and the
''' Sage MAS logoff.
''' </summary>
Module modMain
    ''' <summary>
    ''' These are set in Main from the active document before ValidateQuoteWerksDoc runs, and that
    ''' function reads them.
    ''' </summary>
    Private psQWDocumentType As String
    Private psQWDocumentStatus As String
    Private psSageDocumentType As String

    ' The number of override fields in the conf(Main/Doc)_ settings file
    Private pcNumOverrideFields As Integer = 5
    Private um As New Response.UserMessaging

    ''' <summary>
    ''' cmdArgs(0) must be the number of the saved QuoteWerks document that launched the run. It is
    ''' used to confirm the same document is still active before loading and before writing back.
    ''' </summary>
    Public Sub Main(ByVal cmdArgs() As String)

        Try

            Dim oReg As Registration.Control = Registration.Control.FromQuoteWerks()
            Dim bResult As Boolean = True
            Dim sCheckDocNo As String = ""

            'Initialise the ProgressForm
            Dim pbar As frmProgress = New frmProgress("TalsaTo-MAS90/200")
            pbar.SetMessageText("Initialising...")
            pbar.SetMainProcessMin(0)
            ' The maximum of 10 matches the number of main increments when vendor collation runs.
            ' The bar is set to the maximum on exit either way.
            pbar.SetMainProcessMax(10)
            pbar.SetMainProcessValue(pbar.GetMainProcessMin)
            pbar.Show()

            pbar.IncrementMainProcess(1)
            If bResult = True Then
                'Verify that a command line argument has been received
                bResult = ValidateCmdArgs(cmdArgs)
            End If
            If bResult = True Then
                'If we have got this far, then we can be quite confident that cmdArgs[0] has a meaningful value; save it
                sCheckDocNo = cmdArgs(0)
            End If
            If bResult = True Then
                'Confirm that the application has been registered. The validity of any particular feature is handled when the CIT settings are encrypted through the CITUI.
                If oReg.getRegistrationStatus >= 10 Then
                    bResult = False
                End If
            End If

            If bResult = True Then
                CreateDocument(sCheckDocNo, pbar)
            End If

        Catch ex As Exception
            um.FatalErrorMessage("An error occured running the " & My.Application.Info.ProductName & " utility:" & vbNewLine & vbNewLine & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The run behind the licence check, for the QuoteWerks document numbered sCheckDocNo, with the
    ''' progress form that Main shows.
    ''' </summary>
    Public Sub CreateDocument(ByVal sCheckDocNo As String, ByVal pbar As frmProgress)

        Dim bSageLoggedOn As Boolean = False
        Dim SDO As Functions

        Try

            Dim bResult As Boolean = True
            Dim bStopExcludeLines As Boolean
            Dim bStopDontPrintLines As Boolean
            Dim bChangeSignSales As Boolean
            Dim bTransferComments As Boolean
            Dim bTransferCommentsPurchase As Boolean
            Dim bTransferZeroQtySales As Boolean
            Dim bTransferZeroQtyPurchase As Boolean
            Dim bTransferZeroPriceSales As Boolean
            Dim bTransferZeroPricePurchase As Boolean
            Dim bTransferCharges As Boolean
            Dim bTransferDiscounts As Boolean
            Dim bOverrideCostSales As Boolean
            Dim bOverridePriceSales As Boolean
            Dim bOverridePricePurchase As Boolean
            Dim bUseVendorTaxSchedule As Boolean
            Dim bPurchaseDocNoForMAS As Boolean
            Dim bSalesDocNoForMAS As Boolean
            Dim sSagePurchaseDocNo As String
            Dim sSalesDocNoIncr As String
            Dim sPurchaseDocNoIncr As String
            Dim iSalesDocNoIncr As Integer
            Dim iPurchDocNoIncr As Integer
            Dim bCreatePO() As Boolean
            Dim optHeaderField As String
            Dim bTransferDocHeaderSales As Boolean
            Dim bTransferDocHeaderPurchase As Boolean
            Dim sDocHeaderSalesCode As String
            Dim sDocHeaderSalesValue As String
            Dim sDocHeaderPurchaseCode As String
            Dim sDocHeaderPurchaseValue As String
            Dim bUseCustomerTaxSched As Boolean
            Dim bUseCustomerTermsCode As Boolean
            Dim bUseProductTaxClassSales As Boolean
            Dim bUseProductTaxClassPurchase As Boolean
            Dim bSuppressValidationCheckDirty As Boolean

            'Declare Settings file(s)
            Dim confMain As Settings
            Dim confDoc As Settings

            Dim doc As hit.Document.Document
            Dim QWApp As hit.QuoteWerks.Application

            If bResult = True Then
                pbar.IncrementMainProcess(1)
                QWApp = New hit.QuoteWerks.Application
            End If

            If bResult = True Then
                pbar.IncrementMainProcess(1)
                Try
                    ' If the setting is blank, the default file is looked for in the application's
                    ' own directory.
                    confMain = New Settings(IIf(String.IsNullOrEmpty(My.Settings.ConfigFileNameMain), My.Application.Info.DirectoryPath & "\cit_main.xml", My.Settings.ConfigFileNameMain))
                    confDoc = New Settings(IIf(String.IsNullOrEmpty(My.Settings.ConfigFileNameDoc), My.Application.Info.DirectoryPath & "\cit_doc.xml", My.Settings.ConfigFileNameDoc))
                    bResult = confMain.Initialised And confDoc.Initialised
                Catch ex As Exception
                    bResult = False
                    um.ErrorMessage("Retrieving the configuration settings failed." & vbCrLf & vbCrLf & ex.Message)
                End Try
            End If

            If bResult = True Then
                pbar.SetMessageText("Validating QuoteWerks document...")
                pbar.IncrementMainProcess(1)

                Dim sReadDocNo As String = QWApp.GetActiveDocValue("DocNo")
                ' The case-insensitive comparison against the launch argument is repeated before
                ' loading and again in Complete. The user can switch documents at any point while
                ' this runs.
                If StrComp(sCheckDocNo, sReadDocNo, CompareMethod.Text) <> 0 Then
                    ' The Active Document has changed - don't create anything as any Sage docs will be created against the incorrect document
                    ' Hopefully this will trap cases where an APP is used that changes the Focus when a QW doc is saved.
                    bResult = False
                    um.ErrorMessage("The active document has changed since you clicked the 'Create document in MAS' menu option." & vbCrLf & vbCrLf &
                                    "TalsaTo will now exit. Please click the 'Create document in MAS' menu option and wait for TalsaTo to complete before switching to a different document in QuoteWerks.")
                Else
                    psQWDocumentType = QWApp.GetActiveDocValue("DocType")
                    psQWDocumentStatus = QWApp.GetActiveDocValue("DocStatus")
                    ' The Sage MAS document type comes from the QuoteWerks type and status pair.
                    ' An empty result means no mapping exists, and ValidateQuoteWerksDoc reports
                    ' it.
                    psSageDocumentType = confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "SageDocumentType")
                    ' The option text is converted implicitly to Boolean. "True" or "False"
                    ' convert, and other text throws into the outer handler.
                    bSuppressValidationCheckDirty = confMain.GetOption("SuppressValidationCheckDirty")
                    bResult = ValidateQuoteWerksDoc(QWApp, bSuppressValidationCheckDirty)
                End If
            End If

            If bResult = True Then
                pbar.SetMessageText("Validating connection to Sage MAS...")
                pbar.IncrementMainProcess(1)
                Try
                    SDO = New Functions(confMain.GetOption("SageLogon"), confMain.GetOption("SagePassword"), confMain.GetOption("SageMASHomePath"), confMain.GetOption("SageDefaultCompany"), psSageDocumentType)
                    ' bSageLoggedOn is set whenever the constructor and Connect did not throw,
                    ' even if Connect returned False. Disconnect at the end therefore runs in that
                    ' case too.
                    bResult = SDO.Connect("SY_Session")
                    bSageLoggedOn = True
                Catch ex As Exception
                    bResult = False
                    um.ErrorMessage("Logon to Sage MAS failed." & vbCrLf & "Please check the Sage MAS Logon details in TalsaTo Configuration and try again." & vbCrLf & vbCrLf & ex.Message)
                End Try
            End If

            'Load the information from QuoteWerks to memory
            If bResult = True Then
                pbar.SetMessageText("Loading information from document...")
                pbar.IncrementMainProcess(1)

                Dim sReadDocNo As String = QWApp.GetActiveDocValue("DocNo")
                ' This is checked again here because the Sage MAS logon above can take long enough
                ' for the active document to change.
                If StrComp(sCheckDocNo, sReadDocNo, CompareMethod.Text) <> 0 Then
                    ' The Active Document has changed - don't create anything as any Sage docs will be created against the incorrect document
                    ' Hopefully this will trap cases where an APP is used that changes the Focus when a QW doc is saved.
                    bResult = False
                    um.ErrorMessage("The active document has changed since you clicked the 'Create document in MAS' menu option." & vbCrLf & vbCrLf &
                                    "TalsaTo will now exit. Please click the 'Create document in MAS' menu option and wait for TalsaTo to complete before switching to a different document in QuoteWerks.")
                Else
                    Try
                        ' Update the Document Date - if required
                        If confMain.GetOption("UpdateQWDocDate") Then
                            QWApp.SetActiveDocValue("DocDate", Now.Date)
                        End If

                        ' Loading the document also applies the macro parsing and overrides in
                        ' UpdateDocValues. This includes the vendor sort that the vendor selector
                        ' below relies on.
                        doc = New hit.Document.Document(QWApp, confMain, confDoc, pbar)
                        bResult = UpdateDocValues(doc, confMain, QWApp, SDO)

                        'Save the original CompanyID from QW - as this may be overwritten by an update from SAGE if the CRM name is used
                        If confMain.GetOption("SageCustAccountInQW") Then
                            doc.ContactAddress.CompanyID = QWApp.GetActiveDocValue(confMain.GetOption("SageCustAccountQWField"))
                        End If

                    Catch ex As ApplicationException
                        bResult = False
                        um.FatalErrorMessage("Error loading the document to memory." & vbCrLf & vbCrLf & ex.Message)
                    Catch ex As Exception
                        bResult = False
                        um.FatalErrorMessage("Fatal Error loading the document to memory." & vbCrLf & vbCrLf & ex.Message)
                    End Try
                End If
            End If

            Dim bMultiVendorDoc As Boolean = False
            If bResult = True Then
                'Check not just the confMain MultVendorAllowed flag but also the confDoc settings against the SageDocType
                If (psSageDocumentType = "P/O Purchase Order" Or psSageDocumentType = "S/O Quote & P/O Purchase Order" Or _
                   psSageDocumentType = "S/O Sales Order & P/O Purchase Order" Or psSageDocumentType = "S/O Invoice & P/O Purchase Order" Or _
                   psSageDocumentType = "A/R Invoice & P/O Purchase Order") Then
                    bMultiVendorDoc = True
                End If
                ' Boolean.Parse accepts only "True" or "False", ignoring case and surrounding
                ' spaces. A blank or other value throws and ends the run through the outer
                ' handler.
                If Boolean.Parse(confMain.GetOption("MultiVendorAllowed")) = False And bMultiVendorDoc = True AndAlso doc.NumVendors > 1 Then
                    'Do not create a multi-vendor document if the configuration settings do not permit it
                    bResult = False
                    um.ErrorMessage("The Vendor Names on the Product/Service Line Items of this QuoteWerks document do not match each other. TalsaTo is set up to allow single Vendor documents only and is unable to create the Sage MAS " & psSageDocumentType & " document(s)." & vbCrLf & vbCrLf &
                        "TalsaTo will now exit without creating the document in Sage MAS. Please check the QuoteWerks document details and/or TalsaTo Configuration and try again.")
                End If
            End If

            If bResult = True Then
                If Boolean.Parse(confMain.GetOption("SuppressValidationCheckUnsupported")) = False Then
                    'Warn the user if there are any Unsupported Document lines
                    If doc.UnsupportedLines Then
                        bResult = um.YesNoMessage("Unsupported line types appear on the QuoteWerks document." & vbCrLf &
                                                  "These lines WILL NOT be added to the document when it is created in Sage MAS." & vbCrLf & vbCrLf &
                                                  "Do you want to continue?", MsgBoxStyle.DefaultButton2) = vbYes
                    End If
                End If
            End If

            ' Check which settings to use for Document
            If bResult = True Then
                bStopExcludeLines = Boolean.Parse(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "StopExclude"))
                bStopDontPrintLines = Boolean.Parse(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "StopDontPrint"))
                ' For these options any text other than "True" (case-insensitive), including
                ' blank, counts as False.
                bTransferComments = IIf(String.Compare(confMain.GetOption("TransferCommentsSales"), "True", True) = 0, True, False)
                ' The "ProductNotZero..." options are negative. "True" means zero-quantity or
                ' zero-price lines are not transferred, so the transfer flag becomes False.
                bTransferZeroQtySales = IIf(String.Compare(confMain.GetOption("ProductNotZeroQuantitySales"), "True", True) = 0, False, True)
                bTransferZeroPriceSales = IIf(String.Compare(confMain.GetOption("ProductNotZeroPriceSales"), "True", True) = 0, False, True)
                bOverrideCostSales = IIf(String.Compare(confMain.GetOption("OverrideCostSales"), "True", True) = 0, True, False)
                bOverridePriceSales = IIf(String.Compare(confMain.GetOption("OverridePriceSales"), "True", True) = 0, True, False)
                bTransferCommentsPurchase = IIf(String.Compare(confMain.GetOption("TransferCommentsPurchase"), "True", True) = 0, True, False)
                bTransferZeroQtyPurchase = IIf(String.Compare(confMain.GetOption("ProductNotZeroQuantityPurchase"), "True", True) = 0, False, True)
                bTransferZeroPricePurchase = IIf(String.Compare(confMain.GetOption("ProductNotZeroPricePurchase"), "True", True) = 0, False, True)
                bOverridePricePurchase = IIf(String.Compare(confMain.GetOption("OverridePricePurchase"), "True", True) = 0, True, False)
                bUseVendorTaxSchedule = IIf(String.Compare(confMain.GetOption("UseVendorTaxSchedule"), "True", True) = 0, True, False)
                bTransferDiscounts = IIf(String.Compare(confMain.GetOption("UseSummaryDiscount"), "True", True) = 0, True, False)
                bTransferCharges = IIf(String.Compare(confMain.GetOption("UseSummaryCharge"), "True", True) = 0, True, False)

                If Boolean.Parse(confMain.GetOption("SuppressValidationCheckHidden")) = False Then
                    'Warn the user if there are Exclude or Don't Print Document lines
                    If doc.ExcludeLines Then
                        'Transaction will be created but lines will not be copied to the sales doc
                        If bStopExcludeLines Then
                            bResult = um.YesNoMessage("'Exclude' lines appear on the QuoteWerks document." & vbCrLf &
                                                      "These lines WILL NOT be added to the document when it is created in Sage MAS." & vbCrLf & vbCrLf &
                                                      "Do you want to continue?", MsgBoxStyle.DefaultButton2) = vbYes
                        Else
                            bResult = um.YesNoMessage("'Exclude' lines appear on the QuoteWerks document." & vbCrLf &
                                                  "These lines WILL be added to the document when it is created in Sage MAS." & vbCrLf & vbCrLf &
                                                  "Do you want to continue?", MsgBoxStyle.DefaultButton2) = vbYes
                        End If
                    End If

                    If bResult And doc.DontPrintLines Then
                        'Transaction will be created but lines will not be copied to the sales doc
                        If bStopDontPrintLines Then
                            bResult = um.YesNoMessage("'Don't Print' lines appear on the QuoteWerks document." & vbCrLf &
                                                      "These lines WILL NOT be added to the document when it is created in Sage MAS." & vbCrLf & vbCrLf &
                                                      "Note that if these lines have cost or price values associated to them, then could result in differences between the totals on the QuoteWerks and Sage MAS document(s)." & vbCrLf & vbCrLf &
                                                      "Do you want to continue?", MsgBoxStyle.DefaultButton2) = vbYes
                        Else
                            bResult = um.YesNoMessage("'Don't Print' lines appear on the QuoteWerks document." & vbCrLf &
                                                      "These lines WILL be added to the document when it is created in Sage MAS." & vbCrLf & vbCrLf &
                                                      "Do you want to continue?", MsgBoxStyle.DefaultButton2) = vbYes
                        End If
                    End If
                End If
            End If

            If bResult = True Then
                If Boolean.Parse(confMain.GetOption("SuppressValidationCheckNegative")) = False Then
                    ' With ChangeSign on, positive QuoteWerks lines are the ones that arrive
                    ' negative in Sage MAS. So PositiveLines triggers the same warning that
                    ' NegativeLines triggers when ChangeSign is off.
                    If (Boolean.Parse(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "ChangeSign")) = False And doc.NegativeLines) Or _
                       (Boolean.Parse(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "ChangeSign")) And doc.PositiveLines) Then

                        bResult = um.YesNoMessage("Line items with negative values appear on the QuoteWerks document." &
                                                  "These lines will be added to the document when it is created in Sage MAS." & vbCrLf & vbCrLf &
                                                  "Note that lines with negative values should be reconciled in Sage MAS before updating the document to the ledgers; Sage MAS may not transfer line items with negative values when updating to the ledgers." & vbCrLf & vbCrLf &
                                                  "Do you want to continue?", MsgBoxStyle.DefaultButton2) = vbYes
                    End If
                End If
            End If

            If bResult = True Then
                'Warn the user if there are price modifier item(s) on the document that will not be evaluated when the sales order is converted
                If doc.IsPriceModifierOnGroupHeader Then
                    bResult = um.YesNoMessage("Group Header line(s) with a Price Modifer appear on the QuoteWerks document." & vbCrLf & vbCrLf &
                                              "These lines WILL NOT be added to the document when it is created in Sage MAS and so may cause differences between the total on the QuoteWerks document and the Sage MAS document." & vbCrLf & vbCrLf &
                                              "Do you want to continue?", MsgBoxStyle.DefaultButton2) = vbYes
                End If
            End If

            ' A one-element array keeps bCreatePO non-Nothing when no vendor selection happens. It
            ' is only read by GetSageInfo and CreatePOs on the multi-vendor document types, where
            ' it has been replaced by the selector's array.
            ReDim bCreatePO(0)     'Dimension and populate array of bool to indicate that we want to create PO for the specified vendor index
            If bMultiVendorDoc = True And bResult = True Then
                pbar.SetMessageText("Collating Vendors to create Purchase Orders for...")
                pbar.IncrementMainProcess(1)

                Dim sColNames() As String = {"Vendor Name", "Create PO"}
                Dim fVendSelect As New frmSelector(doc.Vendors, sColNames, "Select Vendors", "Please select the Vendors that you would like to create Purchase Orders for", "&Ok", "&Cancel", True)
                fVendSelect.IsSupplierSelect = True
                fVendSelect.IgnoreNoSuppliers = True
                ' When MultiVendorSelect is not "True", no dialog is shown and cannot be
                ' cancelled. The selector's initial isSelected values then decide which vendors
                ' get a purchase order.
                If String.Compare(confMain.GetOption("MultiVendorSelect"), "True", True) = 0 Then
                    fVendSelect.ShowDialog()
                    bResult = Not fVendSelect.Cancelled
                End If
                bCreatePO = fVendSelect.isSelected
            End If

            'Collate info from Sage
            If bResult = True Then
                pbar.SetMessageText("Collating information from Sage MAS:")
                pbar.IncrementMainProcess(1)
                ' bMultiVendorDoc tells GetSageInfo whether vendors must be resolved. bCreatePO
                ' chooses which ones.
                bResult = GetSageInfo(SDO, doc, confMain, pbar, bMultiVendorDoc, QWApp, bCreatePO)
            End If

            If bResult = True Then
                pbar.SetMessageText("Validating information from Sage MAS:")
                pbar.IncrementMainProcess(1)

                Dim bCustomerFailCreditHold As Boolean
                Dim bCustomerFailCurrentBalance As Boolean
                Dim bCustomerFailCurrentBalancePlus As Boolean
                Dim bCustomerFailOpenOrders As Boolean
                Dim bCustomerFailOpenOrdersPlus As Boolean
                Dim bCustomerFailDocUpdate As Boolean
                Dim sCustomerFailDocStatus As String

                'Check the Customer Credit limit against the current balance
                bCustomerFailCreditHold = (String.Compare(confMain.GetOption("CustomerFailCreditHold"), "True", True) = 0)
                If bCustomerFailCreditHold = True And doc.ContactAddress.CreditHold = True Then
                    um.ErrorMessage("TalsaTo is not able to transfer the Document because the Customer Account is on Credit Hold." & vbCrLf & vbCrLf &
                                    "Please check the Customer Account details in Sage MAS and try again.")
                    bResult = False
                End If
                ' The balance and open-order checks only run for a positive credit limit. A limit
                ' of 0 or less means no limit. Credit hold above is checked regardless of the
                ' limit.
                If doc.ContactAddress.CreditLimit > 0 Then
                    If bResult = True Then
                        'Check the Current Balance field against the Credit Limit
                        bCustomerFailCurrentBalance = (String.Compare(confMain.GetOption("CustomerFailCurrentBalance"), "True", True) = 0)
                        bCustomerFailCurrentBalancePlus = (String.Compare(confMain.GetOption("CustomerFailCurrentBalancePlus"), "True", True) = 0)
                        If bCustomerFailCurrentBalance = True Then
                            If doc.ContactAddress.CurrentBalance > doc.ContactAddress.CreditLimit Then
                                um.ErrorMessage("TalsaTo is not able to transfer the Document because the Customer Account Current Balance for '" & doc.ContactAddress.CompanyName & "' (" & doc.ContactAddress.CurrentBalance.ToString("$#,##0.00") & ") exceeds their Credit Limit (" & doc.ContactAddress.CreditLimit.ToString("$#,##0.00") & ")." & vbCrLf & vbCrLf &
                                                "Please check '" & doc.ContactAddress.CompanyName & "' Customer Account details in Sage MAS and try again.")
                                bResult = False
                            ElseIf bCustomerFailCurrentBalancePlus = True And (doc.ContactAddress.CurrentBalance + doc.TotalPrice) > doc.ContactAddress.CreditLimit Then
                                um.ErrorMessage("TalsaTo is not able to transfer the Document because the Customer Account Current Balance for '" & doc.ContactAddress.CompanyName & "' (" & doc.ContactAddress.CurrentBalance.ToString("$#,##0.00") & _
                                                ") plus this Document (" & doc.TotalPrice.ToString("$#,##0.00") & ") would exceed their Credit Limit (" & doc.ContactAddress.CreditLimit.ToString("$#,##0.00") & ")." & vbCrLf & vbCrLf &
                                                "Please check '" & doc.ContactAddress.CompanyName & "' Customer Account details in Sage MAS and try again.")
                                bResult = False
                            End If
                        End If
                    End If

                    If bResult = True Then
                        'Check the Open Order field against the Credit Limit
                        bCustomerFailOpenOrders = (String.Compare(confMain.GetOption("CustomerFailOpenOrders"), "True", True) = 0)
                        bCustomerFailOpenOrdersPlus = (String.Compare(confMain.GetOption("CustomerFailOpenOrdersPlus"), "True", True) = 0)
                        If bCustomerFailOpenOrders = True Then
                            If doc.ContactAddress.OpenOrderAmount > doc.ContactAddress.CreditLimit Then
                                um.ErrorMessage("TalsaTo is not able to transfer the Document because the Customer Account Open Order Amount for '" & doc.ContactAddress.CompanyName & "' (" & doc.ContactAddress.OpenOrderAmount.ToString("$#,##0.00") & ") exceeds their Credit Limit (" & doc.ContactAddress.CreditLimit.ToString("$#,##0.00") & ")." & vbCrLf & vbCrLf &
                                                "Please check '" & doc.ContactAddress.CompanyName & "' Customer Account details in Sage MAS and try again.")
                                bResult = False
                            ElseIf bCustomerFailOpenOrdersPlus = True And (doc.ContactAddress.OpenOrderAmount + doc.TotalPrice) > doc.ContactAddress.CreditLimit Then
                                um.ErrorMessage("TalsaTo is not able to transfer the Document because the Customer Account Open Order Amount for '" & doc.ContactAddress.CompanyName & "' (" & doc.ContactAddress.OpenOrderAmount.ToString("$#,##0.00") & _
                                                ") plus this Document (" & doc.TotalPrice.ToString("$#,##0.00") & ") would exceed their Credit Limit (" & doc.ContactAddress.CreditLimit.ToString("$#,##0.00") & ")." & vbCrLf & vbCrLf &
                                                "Please check '" & doc.ContactAddress.CompanyName & "' Customer Account details in Sage MAS and try again.")
                                bResult = False
                            End If
                        End If
                    End If
                End If

                'Update the QuoteWerks document status if we have failed the check
                If bResult = False Then
                    ' bResult was True on entry to this block, so a False here can only come from
                    ' the credit checks above. Only those failures rewrite the QuoteWerks status.
                    bCustomerFailDocUpdate = (String.Compare(confMain.GetOption("CustomerFailDocUpdate"), "True", True) = 0)
                    sCustomerFailDocStatus = confMain.GetOption("CustomerFailDocStatus")
                    If bCustomerFailDocUpdate Then
                        QWApp.SetActiveDocValue("DocStatus", sCustomerFailDocStatus)
                    End If
                End If

            End If

            Dim sPurchaseDocs As String = ""
            'Create the Sage MAS Sales and/or Purchase document(s)
            If bResult = True Then
                pbar.SetMessageText("Creating document(s) in Sage MAS...")
                pbar.IncrementMainProcess(1)
                bChangeSignSales = Boolean.Parse(confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "ChangeSign"))
                bSalesDocNoForMAS = IIf(String.Compare(confMain.GetOption("TransferQWDocNoForMASSales"), "True", True) = 0, True, False)
                sSalesDocNoIncr = confMain.GetOption("TransferQWDocNoForMASSalesIncr")
                ' A non-numeric increment is treated as 0.
                iSalesDocNoIncr = Integer.Parse(IIf(IsNumeric(sSalesDocNoIncr), sSalesDocNoIncr, 0))
                ' Example: QuoteWerks number 1200 with increment 5 gives Sage MAS number "1205".
                ' An empty string is passed when the option is off.
                doc.SageSalesDocNo = IIf(bSalesDocNoForMAS = True, (doc.CodeNumber + iSalesDocNoIncr).ToString, "")
                bPurchaseDocNoForMAS = IIf(String.Compare(confMain.GetOption("TransferQWDocNoForMASPurchase"), "True", True) = 0, True, False)
                sPurchaseDocNoIncr = confMain.GetOption("TransferQWDocNoForMASPurchaseIncr")
                iPurchDocNoIncr = Integer.Parse(IIf(IsNumeric(sPurchaseDocNoIncr), sPurchaseDocNoIncr, 0))
                sSagePurchaseDocNo = IIf(bPurchaseDocNoForMAS = True, (doc.CodeNumber + iPurchDocNoIncr).ToString, "")
                bTransferDocHeaderSales = IIf(String.Compare(confMain.GetOption("TransferDocHeaderSales"), "True", True) = 0, True, False)
                optHeaderField = confMain.GetOption("TransferDocHeaderSalesCode")
                ' A blank code setting falls back to "/C" for the header comment line.
                sDocHeaderSalesCode = IIf(String.IsNullOrEmpty(optHeaderField), "/C", optHeaderField)
                optHeaderField = confMain.GetOption("TransferDocHeaderSalesField")
                sDocHeaderSalesValue = ""
                If Not String.IsNullOrEmpty(optHeaderField) Then
                    sDocHeaderSalesValue = QWApp.GetActiveDocValue(optHeaderField)
                End If
                bTransferDocHeaderPurchase = IIf(String.Compare(confMain.GetOption("TransferDocHeaderPurchase"), "True", True) = 0, True, False)
                optHeaderField = confMain.GetOption("TransferDocHeaderPurchaseCode")
                sDocHeaderPurchaseCode = IIf(String.IsNullOrEmpty(optHeaderField), "/C", optHeaderField)
                optHeaderField = confMain.GetOption("TransferDocHeaderPurchaseField")
                sDocHeaderPurchaseValue = ""
                If Not String.IsNullOrEmpty(optHeaderField) Then
                    sDocHeaderPurchaseValue = QWApp.GetActiveDocValue(optHeaderField)
                End If
                bUseCustomerTaxSched = IIf(String.Compare(confMain.GetOption("UseCustomerTaxSchedule"), "True", True) = 0, True, False)
                bUseCustomerTermsCode = IIf(String.Compare(confMain.GetOption("UseCustomerTermsCode"), "True", True) = 0, True, False)
                bUseProductTaxClassSales = IIf(String.Compare(confMain.GetOption("ProductNotTaxClassSales"), "True", True) = 0, True, False)
                bUseProductTaxClassPurchase = IIf(String.Compare(confMain.GetOption("ProductNotTaxClassPurchase"), "True", True) = 0, True, False)
                ' Each case must match the SageDocumentType text in the document settings exactly.
                ' Anything unmatched falls to the error at the end.
                Select Case psSageDocumentType
                    Case "S/O Quote"
                        bResult = SDO.SOQuoteCreate(doc, doc.SageSalesDocNo, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bTransferCharges, bTransferDiscounts, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales, bUseCustomerTermsCode)
                    Case "S/O Sales Order"
                        bResult = SDO.SOSalesOrderCreate(doc, doc.SageSalesDocNo, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bTransferCharges, bTransferDiscounts, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales, bUseCustomerTermsCode)
                    Case "S/O Invoice"
                        bResult = SDO.SOInvoiceCreate(doc, doc.SageSalesDocNo, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bTransferCharges, bTransferDiscounts, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales, bUseCustomerTermsCode)
                    Case "S/O Credit Memo"
                        bResult = SDO.SOCreditCreate(doc, doc.SageSalesDocNo, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bTransferCharges, bTransferDiscounts, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales, bUseCustomerTermsCode)
                    Case "A/R Invoice"
                        bResult = SDO.ARInvoiceCreate(doc, doc.SageSalesDocNo, confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "BatchNo"), bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales)
                    Case "A/R Credit Memo"
                        bResult = SDO.ARCreditCreate(doc, doc.SageSalesDocNo, confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "BatchNo"), bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales)
                    Case "P/O Purchase Order"
                        bResult = CreatePOs(doc, SDO, sPurchaseDocs, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferCommentsPurchase, bTransferZeroQtyPurchase, bTransferZeroPricePurchase, bTransferCharges, bTransferDiscounts, bCreatePO, bOverridePricePurchase, bPurchaseDocNoForMAS, sSagePurchaseDocNo, bTransferDocHeaderPurchase, sDocHeaderPurchaseCode, sDocHeaderPurchaseValue, bUseProductTaxClassPurchase)
                    Case Else
                        If psSageDocumentType = "S/O Quote & P/O Purchase Order" Then
                            ' The next number is only fetched when the QuoteWerks number is not
                            ' used. Otherwise doc.SageSalesDocNo already holds the derived number
                            ' from above.
                            If Not bSalesDocNoForMAS Then
                                'Get the next SO DocNo from Sage - as the Sage No can differ from the QW No - then use this for the Purchase Orders
                                'Because the Sales document is not actually transferred, seed the document number sequence ready for when the Sales Quote is being transferred
                                'The default Sage MAS behaviour is that the next DocNo to be used in the sequence is the one that is returned.
                                doc.SageSalesDocNo = SDO.SOSalesOrderGetNextNo()

                                ' A negative number from the number call signals failure. Nothing
                                ' has been created in Sage MAS yet at this point.
                                If CDbl(doc.SageSalesDocNo) < 0 Then
                                    bResult = False
                                    um.FatalErrorMessage("TalsaTo was unable to get the Sage MAS document number." & vbCrLf & vbCrLf & _
                                                         "TalsaTo will now exit without creating the document in Sage MAS. Please check the Sage MAS configuration details and try again.")
                                End If
                            End If
                            ' Purchase orders are created before the sales document so that their
                            ' numbers, collected in sPurchaseDocs, can go into SalesNotes03. The
                            ' sales document is created last, using the number fetched above.
                            If bResult Then
                                'A P/O is going to be created, if this is the first time that the PurchaseNotes03 field has been used, then make it the same as the SageDocNo
                                If String.IsNullOrEmpty(doc.PurchaseNotes03) Then
                                    doc.PurchaseNotes03 = doc.SageSalesDocNo.ToString
                                Else
                                    'Parse the Active document for any field values in the input string and replace - in this case we don't know if the Sales Doc Ref has been defined
                                    doc.PurchaseNotes03 = doc.DocParseMacroString(doc.PurchaseNotes03)
                                End If

                                'Create the Purchase Order(s) and link the Sales Doc Ref to the Purchase Order number(s)
                                bResult = CreatePOs(doc, SDO, sPurchaseDocs, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferCommentsPurchase, bTransferZeroQtyPurchase, bTransferZeroPricePurchase, bTransferCharges, bTransferDiscounts, bCreatePO, bOverridePricePurchase, bPurchaseDocNoForMAS, sSagePurchaseDocNo, bTransferDocHeaderPurchase, sDocHeaderPurchaseCode, sDocHeaderPurchaseValue, bUseProductTaxClassPurchase)
                            End If
                            ' This runs only if the purchase orders succeeded. A failed purchase
                            ' order therefore leaves no quote in Sage MAS.
                            If bResult Then
                                'A S/O Sales Quote is going to be created, if this is the first time that the SalesNotes03 field has been used, then make it the same as the sPurchaseDocs
                                If String.IsNullOrEmpty(doc.SalesNotes03) Then
                                    doc.SalesNotes03 = sPurchaseDocs
                                Else
                                    'Parse the Active document for any field values in the input string and replace - in this case we don't know if the Purchase Doc Ref has been defined
                                    doc.SalesNotes03 = doc.DocParseMacroString(doc.SalesNotes03)
                                End If
                                bResult = SDO.SOQuoteCreate(doc, doc.SageSalesDocNo, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bTransferCharges, bTransferDiscounts, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales, bUseCustomerTermsCode)
                            End If

                        ElseIf psSageDocumentType = "S/O Sales Order & P/O Purchase Order" Then
                            If Not bSalesDocNoForMAS Then
                                'Get the next SO DocNo from Sage - as the Sage No can differ from the QW No - then use this for the Purchase Orders
                                'Because the Sales document is not actually transferred, seed the document number sequence ready for when the Sales Order is being transferred
                                'The default Sage MAS behaviour is that the next DocNo to be used in the sequence is the one that is returned.
                                doc.SageSalesDocNo = SDO.SOSalesOrderGetNextNo()
                                If CDbl(doc.SageSalesDocNo) < 0 Then
                                    bResult = False
                                    um.FatalErrorMessage("TalsaTo was unable to get the Sage MAS document number." & vbCrLf & vbCrLf & _
                                                         "TalsaTo will now exit without creating the document in Sage MAS. Please check the Sage MAS configuration details and try again.")
                                End If
                            End If
                            ' Same order as for the quote: purchase orders first, so their numbers
                            ' are known when the sales order is created.
                            If bResult Then
                                'A P/O is going to be created, if this is the first time that the PurchaseNotes03 field has been used, then make it the same as the SageDocNo
                                If String.IsNullOrEmpty(doc.PurchaseNotes03) Then
                                    doc.PurchaseNotes03 = doc.SageSalesDocNo.ToString
                                Else
                                    'Parse the Active document for any field values in the input string and replace - in this case we don't know if the Sales Doc Ref has been defined
                                    doc.PurchaseNotes03 = doc.DocParseMacroString(doc.PurchaseNotes03)
                                End If

                                'Create the Purchase Order(s) and link the Sales Doc Ref to the Purchase Order number(s)
                                bResult = CreatePOs(doc, SDO, sPurchaseDocs, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferCommentsPurchase, bTransferZeroQtyPurchase, bTransferZeroPricePurchase, bTransferCharges, bTransferDiscounts, bCreatePO, bOverridePricePurchase, bPurchaseDocNoForMAS, sSagePurchaseDocNo, bTransferDocHeaderPurchase, sDocHeaderPurchaseCode, sDocHeaderPurchaseValue, bUseProductTaxClassPurchase)
                            End If
                            ' The sales order is only created after the purchase orders succeed.
                            ' SalesNotes03 takes their number list unless it already holds text.
                            If bResult Then
                                'A S/O Sales order is going to be created, if this is the first time that the SalesNotes03 field has been used, then make it the same as the sPurchaseDocs
                                If String.IsNullOrEmpty(doc.SalesNotes03) Then
                                    doc.SalesNotes03 = sPurchaseDocs
                                Else
                                    'Parse the Active document for any field values in the input string and replace - in this case we don't know if the Purchase Doc Ref has been defined
                                    doc.SalesNotes03 = doc.DocParseMacroString(doc.SalesNotes03)
                                End If

                                bResult = SDO.SOSalesOrderCreate(doc, doc.SageSalesDocNo, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bTransferCharges, bTransferDiscounts, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales, bUseCustomerTermsCode)
                            End If

                        ElseIf psSageDocumentType = "S/O Invoice & P/O Purchase Order" Then
                            If Not bSalesDocNoForMAS Then
                                'Get the next SO DocNo from Sage - as the Sage No can differ from the QW No - then use this for the Purchase Orders
                                'Because the Sales document is not actually transferred, seed the document number sequence ready for when the Sales Invoice is being transferred
                                'The default Sage MAS behaviour is that the next DocNo to be used in the sequence is the one that is returned.
                                doc.SageSalesDocNo = SDO.SOInvoiceGetNextNo()
                                If CDbl(doc.SageSalesDocNo) < 0 Then
                                    bResult = False
                                    um.FatalErrorMessage("TalsaTo was unable to get the Sage MAS document number." & vbCrLf & vbCrLf & _
                                                         "TalsaTo will now exit without creating the document in Sage MAS. Please check the Sage MAS configuration details and try again.")
                                End If
                            End If
                            ' Same order as for the quote, with the invoice number fetched from
                            ' the invoice sequence rather than the sales order sequence.
                            If bResult Then
                                'A P/O is going to be created, if this is the first time that the PurchaseNotes03 field has been used, then make it the same as the SageDocNo
                                If String.IsNullOrEmpty(doc.PurchaseNotes03) Then
                                    doc.PurchaseNotes03 = doc.SageSalesDocNo.ToString
                                Else
                                    'Parse the Active document for any field values in the input string and replace - in this case we don't know if the Sales Doc Ref has been defined
                                    doc.PurchaseNotes03 = doc.DocParseMacroString(doc.PurchaseNotes03)
                                End If

                                'Create the Purchase Order(s) and link the Sales Doc Ref to the Purchase Order number(s)
                                bResult = CreatePOs(doc, SDO, sPurchaseDocs, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferCommentsPurchase, bTransferZeroQtyPurchase, bTransferZeroPricePurchase, bTransferCharges, bTransferDiscounts, bCreatePO, bOverridePricePurchase, bPurchaseDocNoForMAS, sSagePurchaseDocNo, bTransferDocHeaderPurchase, sDocHeaderPurchaseCode, sDocHeaderPurchaseValue, bUseProductTaxClassPurchase)
                            End If
                            ' The invoice is only created after the purchase orders succeed.
                            If bResult Then
                                'A S/O Sales Invoice is going to be created, if this is the first time that the SalesNotes03 field has been used, then make it the same as the sPurchaseDocs
                                If String.IsNullOrEmpty(doc.SalesNotes03) Then
                                    doc.SalesNotes03 = sPurchaseDocs
                                Else
                                    'Parse the Active document for any field values in the input string and replace - in this case we don't know if the Purchase Doc Ref has been defined
                                    doc.SalesNotes03 = doc.DocParseMacroString(doc.SalesNotes03)
                                End If

                                bResult = SDO.SOInvoiceCreate(doc, doc.SageSalesDocNo, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bTransferCharges, bTransferDiscounts, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales, bUseCustomerTermsCode)
                            End If

                        ElseIf psSageDocumentType = "A/R Invoice & P/O Purchase Order" Then
                            If Not bSalesDocNoForMAS Then
                                'Get the next SO DocNo from Sage - as the Sage No can differ from the QW No - then use this for the Purchase Orders
                                'Because the Sales document is not actually transferred, seed the document number sequence ready for when the Sales Invoice is being transferred
                                'The default Sage MAS behaviour is that the next DocNo to be used in the sequence is the one that is returned.
                                doc.SageSalesDocNo = SDO.ARInvoiceGetNextNo()
                                If CDbl(doc.SageSalesDocNo) < 0 Then
                                    bResult = False
                                    um.FatalErrorMessage("TalsaTo was unable to get the Sage MAS document number." & vbCrLf & vbCrLf & _
                                                         "TalsaTo will now exit without creating the document in Sage MAS. Please check the Sage MAS configuration details and try again.")
                                End If
                            End If
                            ' Same order as for the quote, with the number taken from the A/R
                            ' invoice sequence.
                            If bResult Then
                                'A P/O is going to be created, if this is the first time that the PurchaseNotes03 field has been used, then make it the same as the SageDocNo
                                If String.IsNullOrEmpty(doc.PurchaseNotes03) Then
                                    doc.PurchaseNotes03 = doc.SageSalesDocNo.ToString
                                Else
                                    'Parse the Active document for any field values in the input string and replace - in this case we don't know if the Sales Doc Ref has been defined
                                    doc.PurchaseNotes03 = doc.DocParseMacroString(doc.PurchaseNotes03)
                                End If

                                'Create the Purchase Order(s) and link the Sales Doc Ref to the Purchase Order number(s)
                                bResult = CreatePOs(doc, SDO, sPurchaseDocs, bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferCommentsPurchase, bTransferZeroQtyPurchase, bTransferZeroPricePurchase, bTransferCharges, bTransferDiscounts, bCreatePO, bOverridePricePurchase, bPurchaseDocNoForMAS, sSagePurchaseDocNo, bTransferDocHeaderPurchase, sDocHeaderPurchaseCode, sDocHeaderPurchaseValue, bUseProductTaxClassPurchase)
                            End If
                            ' The A/R invoice is only created after the purchase orders succeed,
                            ' with their numbers in SalesNotes03 unless it already holds text.
                            If bResult Then
                                'An A/R Invoice is going to be created, if this is the first time that the SalesNotes03 field has been used, then make it the same as the sPurchaseDocs
                                If String.IsNullOrEmpty(doc.SalesNotes03) Then
                                    doc.SalesNotes03 = sPurchaseDocs
                                Else
                                    'Parse the Active document for any field values in the input string and replace - in this case we don't know if the Purchase Doc Ref has been defined
                                    doc.SalesNotes03 = doc.DocParseMacroString(doc.SalesNotes03)
                                End If

                                bResult = SDO.ARInvoiceCreate(doc, doc.SageSalesDocNo, confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "BatchNo"), bChangeSignSales, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQtySales, bTransferZeroPriceSales, bUseCustomerTaxSched, bOverrideCostSales, bOverridePriceSales, bTransferDocHeaderSales, sDocHeaderSalesCode, sDocHeaderSalesValue, bUseProductTaxClassSales)
                            End If

                        Else
                            'Unknown document type
                            bResult = False
                            ' This is reached when the mapped type is none of the single or
                            ' combined types handled above.
                            um.FatalErrorMessage("Document type not found '" & psSageDocumentType & "'." & vbCrLf & vbCrLf & _
                                                 "TalsaTo will now exit without creating the document in Sage MAS. Please check TalsaTo Configuration Document Transfer Details settings and try again. " & _
                                                 "TalsaTo will now exit without creating the document in Sage MAS.")
                        End If
                End Select


            End If

            pbar.SetMessageText("Exiting...")
            pbar.SetMainProcessValue(pbar.GetMainProcessMax())

            'Complete
            If bResult = True Then
                ' For a purchase-order-only run, doc.SageSalesDocNo is the derived number or an
                ' empty string. Complete only writes non-empty references, except in the
                ' combined-field case.
                Complete(QWApp, sCheckDocNo, doc.SageSalesDocNo, sPurchaseDocs, confMain, confDoc)
            End If

            pbar.Hide()

        Catch ex As Exception
            um.FatalErrorMessage("An error occured running the " & My.Application.Info.ProductName & " utility:" & vbNewLine & vbNewLine & ex.Message)

        Finally
            ' If Sage has been logged on to - then log off, after an error too.
            If bSageLoggedOn = True Then
                ' Disconnect is skipped when logon never got past the constructor or Connect.
                SDO.Disconnect()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Validate the command line args
    ''' </summary>
    ''' <param name="cmdArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateCmdArgs(ByRef cmdArgs() As String) As Boolean

        ' An empty argument array has an upper bound of -1, so no arguments fails here before
        ' cmdArgs(0) is touched.
        Dim bResult As Boolean = (UBound(cmdArgs) >= 0)

        If bResult = True Then
            ' In Visual Basic, comparing a String with Nothing using = treats Nothing as an empty
            ' string. Both tests therefore reject the same values.
            bResult = Not (cmdArgs(0) = "") And Not (cmdArgs(0) = Nothing)
        End If

        If bResult = False Then
            um.ErrorMessage("A QuoteWerks document reference number could not be found." & vbCrLf & vbCrLf & _
                             "TalsaTo will now exit.")
        ElseIf cmdArgs(0) = "UNSAVED" Then
            bResult = False
            um.ErrorMessage("The QuoteWerks document must be saved before it can be created in Sage MAS." & vbCrLf & vbCrLf & _
                            "TalsaTo will now exit.")
        End If
        Return bResult
    End Function

    ''' <summary>
    ''' Validate the passed QWDocRef, QWDocType, QWDocStatus and bSuppressValidationCheckDirty exist, the Doc type is the required type and that the Doc is not dirty
    ''' </summary>
    ''' <param name="QWApp"></param>
    ''' <param name="bSuppressValidationCheckDirty"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateQuoteWerksDoc(ByRef QWApp As hit.QuoteWerks.Application, ByRef bSuppressValidationCheckDirty As Boolean) As Boolean

        Dim bResult As Boolean = False
        Dim bCheckDocDirty As Boolean = False
        Dim sQWDocValue As String
        Dim bValidateFail As Boolean

        ' bResult is only copied to the return value inside the active-document branch. With no
        ' active document, the function returns its default of False after the message.
        bResult = True

        ' Check that there is an active document in QW
        If QWApp.IsDocActive() Then
            ' Check that the type and status has a corresponding option
            If String.IsNullOrEmpty(psSageDocumentType) Then
                um.ErrorMessage("The document is of type '" & psQWDocumentType & _
                              "' with a status '" & psQWDocumentStatus & _
                              "'." & vbCrLf & _
                              "This does not match any of the Document Settings set up in TalsaTo Configuration." & vbCrLf & _
                              "Please check the details and try again." & vbCrLf & vbCrLf & _
                              "TalsaTo will now exit without creating the document in Sage MAS.")
                bResult = False
            End If

            If bResult = True Then
                'Check that the quote date fields are not blank - this seems to occur sometimes
                bValidateFail = False
                sQWDocValue = QWApp.GetActiveDocValue("DocDate")
                ' A blank date passes. Only non-blank text that IsDate cannot parse fails the
                ' check.
                If sQWDocValue <> "" Then
                    bValidateFail = Not IsDate(sQWDocValue)
                End If
                If bValidateFail = False Then
                    sQWDocValue = QWApp.GetActiveDocValue("DocDueDate")
                    If sQWDocValue <> "" Then
                        bValidateFail = Not IsDate(sQWDocValue)
                    End If
                End If
                If bValidateFail Then
                    um.ErrorMessage("The Date and/or Due Date on the Sale Info tab appear to be invalid." & vbCrLf & _
                                  "Please check the details and try again." & vbCrLf & vbCrLf & _
                                  "TalsaTo will now exit without creating the document in Sage MAS.")
                    bResult = False
                End If
            End If

            'Confirm if it is OK to proceed with an unsaved current QW document
            If bResult Then
                ' The dirty check runs last, so the user is only asked about unsaved changes once
                ' the type mapping and dates are valid.
                If bSuppressValidationCheckDirty = False Then
                    bCheckDocDirty = QWApp.IsActiveDocDirty()
                    If bCheckDocDirty = True Then
                        bResult = (um.YesNoMessage("The current active document has been changed since it was last saved." & vbCrLf & _
                                                  vbCrLf & "Do you want to continue?", MsgBoxStyle.DefaultButton2) = vbYes)
                    End If
                End If
            End If
            ValidateQuoteWerksDoc = bResult
        Else
            'If there are no documents we don't even get to this point
            um.ErrorMessage("No documents are open." & vbCrLf & vbCrLf & _
                             "TalsaTo will now exit.")
        End If
    End Function

    ''' <summary>
    ''' Collate the required information from Sage MAS
    ''' </summary>
    ''' <param name="oSage"></param>
    ''' <param name="doc"></param>
    ''' <param name="confMain"></param>
    ''' <param name="frm"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSageInfo(ByRef oSage As Functions, ByRef doc As hit.Document.Document, ByRef confMain As Settings, ByRef frm As frmProgress, ByRef bSupplier As Boolean, ByRef QWApp As hit.QuoteWerks.Application, ByRef aryFindVendor() As Boolean) As Boolean
        'Attempt to search Sage MAS for Account References matching information stored on the QuoteWerks Document

        Dim bResult As Boolean = False
        Dim bProductMatch As Boolean
        Dim bResultCustomer As Boolean = False
        Dim bResultProduct As Boolean = True
        Dim bResultCharge As Boolean = False
        Dim bResultVendor As Boolean = True
        Dim bVendorAccountFound As Boolean = True
        Dim bVendorFound As Boolean = False
        Dim bSupplierInfoFound As Boolean = True
        Dim bCheckAllVendors As Boolean
        Dim sOverrideCostField As String
        Dim bOverrideCost As Boolean
        Dim sOverridePriceField As String
        Dim bRemoveSpaces As Boolean
        Dim bCreateProducts As Boolean
        Dim bUseCost As Boolean
        Dim bUseSelling As Boolean
        Dim sMessage As String
        Dim sProductMessage As String = ""
        Dim ariResult As Integer
        Dim sArray() As String
        Dim sDescArray() As String
        Dim sShipViaField As String
        Dim sProductLine As String
        Dim sProductType As String
        Dim bCustomerNotFound As Boolean = True
        Dim oVendor As hit.CRM.Contact
        Dim oQWDatabase As hit.QuoteWerks.Database
        Dim i As Integer
        Dim iLine As Integer

        sMessage = frm.GetMessageText
        frm.SetMessageText(sMessage & vbCrLf & "    - Customers...")

        'Is there a CompanyID from QW being used (or 'Analysis Code 1 of Account in Sage MAS?)
        If confMain.GetOption("SageCustAccountInQW") Then
            '  Yes - then update the Message
            frm.SetMessageText(sMessage & vbCrLf & "    - Customers account reference search...")

            'First, check if CompanyID is the Customer Number (the Primary Key and search on this field)
            bResultCustomer = oSage.ARCustomerCheckAccount(doc.ContactAddress.CompanyID)
            ' An exact account match is tried first. Only on failure is the upper-cased ID tried,
            ' and the upper-cased ID stays in CompanyID.
            If bResultCustomer Then
                'GetDetails below will populate the correct case
                bCustomerNotFound = False
            Else
                'If Customer Number is not found, then check if the user has used lower case (Sage will not validate against lower case account references)
                If Not String.IsNullOrEmpty(doc.ContactAddress.CompanyID) Then
                    doc.ContactAddress.CompanyID = doc.ContactAddress.CompanyID.ToUpper()
                    bResultCustomer = oSage.ARCustomerCheckAccount(doc.ContactAddress.CompanyID)
                End If
            End If
            If bResultCustomer Then
                bCustomerNotFound = False
                'If the Customer Account is found, then GetDetails will populate the correct Company ID case
                bResultCustomer = oSage.ARCustomerGetAccounts(sArray, sDescArray, "CustomerNo$", doc.ContactAddress.CompanyID)
                ' A single record is taken as is. Several records mean the account search matched
                ' more than one key.
                If sArray.Length = 1 Then
                    ariResult = 0
                Else
                    'If the CustomerNumber search returns >1 record then try and find the specific record
                    bResultCustomer = False

                    ' if nothing found (e.g. an implicit wildcard search has returned >1 record, which includes a '-'  - 
                    '  try a look through list for compare of strings
                    For i = sArray.GetLowerBound(0) To sArray.GetUpperBound(0)
                        ' Each key is compared case-insensitively, first with hyphens removed from
                        ' the QuoteWerks ID and then unchanged. The first hit is used.
                        If StrComp(sArray(i), Replace(doc.ContactAddress.CompanyID, "-", ""), CompareMethod.Text) = 0 Then
                            bResultCustomer = True
                            ariResult = i
                            Exit For
                        ElseIf StrComp(sArray(i), doc.ContactAddress.CompanyID, CompareMethod.Text) = 0 Then      ' last ditch effort
                            bResultCustomer = True
                            ariResult = i
                            Exit For
                        End If
                    Next
                    ' OK still not found - so call SearchArray
                    If bResultCustomer = False Then
                        ' The arrays are passed swapped, so SearchArray's substring test runs
                        ' against the account numbers rather than the names. It returns one index
                        ' that is valid for both arrays, because they are parallel.
                        ariResult = SearchArray(sDescArray, sArray, frm, "Searching for the Customer Account returned more than 1 record:", doc.ContactAddress.CompanyID, -1, True)
                        bResultCustomer = (ariResult >= 0)
                    End If
                End If
            Else
                ' Answering No leaves bCustomerNotFound False, so no name search runs, and
                ' CompanyID is cleared.
                bCustomerNotFound = (um.YesNoMessage("The specified Customer Account Reference '" & doc.ContactAddress.CompanyID & "' could not be found in the Sage MAS Accounts." & vbCrLf & vbCrLf & _
                                "Would you like TalsaTo to search for the Account Reference using the Company Name?") = vbYes)
                doc.ContactAddress.CompanyID = ""
            End If
        End If

        'Try to find the customer using the Sage fast search option
        If bCustomerNotFound Then

            frm.SetMessageText(sMessage & vbCrLf & "    - Customers fast search in Sage MAS...")
            ' This looks up the exact company name. One result is used directly, and several are
            ' offered to the user one at a time.
            bResultCustomer = oSage.ARCustomerGetAccounts(sArray, sDescArray, "CustomerName$", doc.ContactAddress.CompanyName)
            If bResultCustomer Then
                If sArray.Length = 1 Then
                    ariResult = 0
                Else
                    ariResult = SearchArray(sArray, sDescArray, frm, "Searching for the Customer Name returned more than 1 record:", doc.ContactAddress.CompanyName)
                    bResultCustomer = (ariResult >= 0)
                End If
            Else
                'Try to find the customer using the 'n' character first letter search in Sage MAS up to a maximum value (usually 30)
                If CInt(confMain.GetOption("CustNCharacterFind")) < 30 Then
                    'Fast search failed, try to find the customer using the Sage sequential read 'n' character search option
                    frm.SetMessageText(sMessage & vbCrLf & "    - Customers sequential 'n' character search in Sage MAS...")
                    ' An empty name loads every customer so that SearchArray can compare the first
                    ' CustNCharacterFind characters. A setting of 30 or more skips this.
                    bResultCustomer = oSage.ARCustomerGetAccounts(sArray, sDescArray, "CustomerName$", "")
                    ' The result of the load above is replaced by whether the user accepted a
                    ' record.
                    ariResult = SearchArray(sArray, sDescArray, frm, "An exact match for the Customer could not be found, but the first 'n' character Customer Account search found the following:", doc.ContactAddress.CompanyName, CInt(confMain.GetOption("CustNCharacterFind")))
                    bResultCustomer = (ariResult >= 0)
                End If
            End If
        End If
        'Export the Details to the doc object
        If bResultCustomer = True Then
            ' The Sage MAS key is split by the division length reported by oSage. Example: with
            ' LenARDivision 2, "01ACME" gives division "01" and account "ACME".
            doc.ContactAddress.CompanyID = sArray(ariResult)
            doc.ContactAddress.CompanyDivision = Left(sArray(ariResult), oSage.LenARDivision)
            doc.ContactAddress.CompanyAccount = Right(sArray(ariResult), sArray(ariResult).Length - oSage.LenARDivision)
        End If

        ' This overrides every earlier search result. The customer counts as found only if both
        ' the division and the account part are non-empty. For example, a key no longer than the
        ' division length fails here.
        bResultCustomer = (doc.ContactAddress.CompanyDivision <> "" And doc.ContactAddress.CompanyAccount <> "")

        'First check that we have something to work with
        If bResultCustomer = True Then
            'Update the Message
            frm.SetMessageText(sMessage & vbCrLf & "    - Customer Info from Sage MAS...")
            sShipViaField = confMain.GetOption("MatchShipViaField")

            'If the Cust Acc has been found, then get the details from Sage MAS ARCUS into doc
            bResultCustomer = oSage.DocumentGetDetails(doc, sShipViaField)
        End If


        'Update the Message  
        frm.SetMessageText(sMessage & vbCrLf & "    - Products Info from Sage MAS...")

        bOverrideCost = String.Compare(confMain.GetOption("OverrideCostSales"), "True", True) = 0
        sOverrideCostField = confMain.GetOption("OverrideCostFieldSales")
        ' When sales cost override is off, the purchase price override field is used as the cost
        ' field instead.
        sOverrideCostField = IIf(bOverrideCost = True, sOverrideCostField, confMain.GetOption("OverridePriceFieldPurchase"))
        sOverridePriceField = confMain.GetOption("OverridePriceFieldSales")
        bRemoveSpaces = String.Compare(confMain.GetOption("ProductRemoveSpaces"), "True", True) = 0
        bCreateProducts = String.Compare(confMain.GetOption("ProductAutoCreate"), "True", True) = 0
        bUseCost = String.Compare(confMain.GetOption("ProductAutoUseCost"), "True", True) = 0
        bUseSelling = String.Compare(confMain.GetOption("ProductAutoUseSelling"), "True", True) = 0
        sProductLine = confMain.GetOption("ProductProductLine")
        sProductType = confMain.GetOption("ProductProductType")
        bProductMatch = String.Compare(confMain.GetOption("ProductSearchAlias"), "True", True) = 0

        ' The first three characters give the module prefix: "S/O", "A/R" or "P/O". The combined
        ' types all start with their sales module, so "S/O Invoice & P/O Purchase Order" gives
        ' "S/O".
        bResultProduct = oSage.LineItemGetDetails(Left(psSageDocumentType, 3), bSupplier, doc, confMain.GetOption("ProductNotExistAllowed"), confMain.GetOption("ProductDefaultCodeTaxable"), confMain.GetOption("ProductDefaultCodeNonTaxable"), frm, False, sOverrideCostField, sOverridePriceField, bRemoveSpaces, bCreateProducts, sProductLine, sProductType, bUseCost, bUseSelling, bProductMatch)
        ' Charge lines are not checked separately here, so this flag is always True.
        bResultCharge = True

        If bSupplier Then
            bCheckAllVendors = String.Compare(confMain.GetOption("CheckAllVendors"), "True", True) = 0
            For i = 0 To doc.NumVendors - 1
                ' aryFindVendor is indexed by the same position as doc.Vendors. With
                ' CheckAllVendors set, vendors the user did not select are still looked up and
                ' must be found, or the whole run fails.
                If aryFindVendor(i) Or bCheckAllVendors Then
                    oVendor = New hit.CRM.Contact
                    bCustomerNotFound = True
                    frm.SetMessageText(sMessage & vbCrLf & "    - Product Vendors Info from QuoteWerks...")
                    ' A new QuoteWerks database connection is opened for each vendor looked up.
                    oQWDatabase = New hit.QuoteWerks.Database(confMain.GetOption("QWEdition"), CBool(confMain.GetOption("QWRehosted")), confMain.GetOption("QWServerName"), confMain.GetOption("QWLogon"), confMain.GetOption("QWPassword"), confMain.GetOption("QWDatabaseName"), confMain.GetOption("QWDatabaseOwner"))

                    ' With the address held in Sage MAS, only the account reference is read from
                    ' QuoteWerks. Otherwise the full vendor details come from the QuoteWerks
                    ' supplier record.
                    If CBool(confMain.GetOption("SageSuppAddressInSage")) Then
                        If CBool(confMain.GetOption("SageSuppAccountInQW")) Then
                            frm.SetMessageText(sMessage & vbCrLf & "    - Products Vendors Acc Ref in QuoteWerks...")
                            oVendor.CompanyID = oQWDatabase.GetSupplierDetail(doc.Vendors(i), confMain.GetOption("SageSuppAccountQWField"))
                            If oVendor.CompanyID = "" Then
                                If CInt(confMain.GetOption("SuppNCharacterFind")) < 30 Then
                                    frm.SetMessageText(sMessage & vbCrLf & "    - Product Vendors Acc Ref sequential 'n' character search in QuoteWerks...")
                                    oVendor.CompanyID = oQWDatabase.GetSupplierDetail(doc.Vendors(i), confMain.GetOption("SageSuppAccountQWField"), CInt(confMain.GetOption("SuppNCharacterFind")))
                                End If
                            End If
                        End If
                    Else
                        frm.SetMessageText(sMessage & vbCrLf & "    - Products Vendors Info from QuoteWerks...")
                        If CBool(confMain.GetOption("SageSuppAccountInQW")) Then
                            bSupplierInfoFound = oQWDatabase.GetSupplierInfo(oVendor, doc.Vendors(i), confMain.GetOption("SageSuppAccountQWField"))
                        Else
                            bSupplierInfoFound = oQWDatabase.GetSupplierInfo(oVendor, doc.Vendors(i), "AccountNumber")
                        End If
                        If Not bSupplierInfoFound Then
                            If CInt(confMain.GetOption("SuppNCharacterFind")) < 30 Then
                                frm.SetMessageText(sMessage & vbCrLf & "    - Product Vendors Info sequential 'n' character search in QuoteWerks...")
                                If CBool(confMain.GetOption("SageSuppAccountInQW")) Then
                                    bSupplierInfoFound = oQWDatabase.GetSupplierInfo(oVendor, doc.Vendors(i), CInt(confMain.GetOption("SuppNCharacterFind")), confMain.GetOption("SageSuppAccountQWField"))
                                Else
                                    bSupplierInfoFound = oQWDatabase.GetSupplierInfo(oVendor, doc.Vendors(i), CInt(confMain.GetOption("SuppNCharacterFind")), "AccountNumber")
                                End If
                            End If
                        End If
                    End If

                    If bSupplierInfoFound Then
                        ' The Sage MAS account check runs when the details came from QuoteWerks or
                        ' the account reference is stored in QuoteWerks.
                        If Not CBool(confMain.GetOption("SageSuppAddressInSage")) Or CBool(confMain.GetOption("SageSuppAccountInQW")) Then
                            frm.SetMessageText(sMessage & vbCrLf & "    - Products Vendors QW account reference check...")
                            bVendorAccountFound = oSage.APVendorCheckAccount(oVendor.CompanyID)
                            If bVendorAccountFound Then
                                bCustomerNotFound = False
                            Else
                                'Sage will not validate against lower case account references
                                If Not String.IsNullOrEmpty(oVendor.CompanyID) Then
                                    oVendor.CompanyID = oVendor.CompanyID.ToUpper()
                                    bVendorAccountFound = oSage.APVendorCheckAccount(oVendor.CompanyID)
                                End If
                            End If
                            If bVendorAccountFound Then
                                bCustomerNotFound = False
                                ' After the account check passes, the first returned record is
                                ' used.
                                bVendorAccountFound = oSage.APVendorGetAccounts(sArray, sDescArray, "VendorNo$", oVendor.CompanyID)
                                ariResult = 0
                            End If
                            bVendorFound = bVendorAccountFound
                            If Not bVendorAccountFound And CBool(confMain.GetOption("SageSuppAccountInQW")) Then
                                bCustomerNotFound = (um.YesNoMessage("The specified Vendor Account Reference '" & oVendor.CompanyID & "' could not be found in the Sage MAS Accounts." & vbCrLf & vbCrLf & _
                                                "Would you like TalsaTo to search for the Account Reference using the Company Name?") = vbYes)
                                oVendor.CompanyID = ""
                            End If
                        End If

                        'Try to find the vendor using the Sage fast search option
                        If bCustomerNotFound Then
                            frm.SetMessageText(sMessage & vbCrLf & "    - Product Vendors fast search in Sage MAS...")
                            bVendorFound = oSage.APVendorGetAccounts(sArray, sDescArray, "VendorName$", doc.Vendors(i))
                            If bVendorFound Then
                                If sArray.Length = 1 Then
                                    ariResult = 0
                                Else
                                    ariResult = SearchArray(sArray, sDescArray, frm, "Searching for the Vendor Name returned more than 1 record:", doc.Vendors(i))
                                    bVendorFound = (ariResult >= 0)
                                End If
                            Else
                                If CInt(confMain.GetOption("SuppNCharacterFind")) < 30 Then
                                    frm.SetMessageText(sMessage & vbCrLf & "    - Product Vendors sequential 'n' character search in Sage MAS...")
                                    bVendorFound = oSage.APVendorGetAccounts(sArray, sDescArray, "VendorName$", "")
                                    ariResult = SearchArray(sArray, sDescArray, frm, "An exact match for the Vendor could not be found, but the first 'n' character Vendor Account search found the following:", doc.Vendors(i), CInt(confMain.GetOption("SuppNCharacterFind")))
                                    bVendorFound = (ariResult >= 0)
                                End If
                            End If
                        End If
                        If bVendorFound Then
                            oVendor.CompanyID = sArray(ariResult)
                            oVendor.CompanyDivision = Left(sArray(ariResult), oSage.LenAPDivision)
                            oVendor.CompanyAccount = Right(sArray(ariResult), sArray(ariResult).Length - oSage.LenAPDivision)
                        End If
                        ' Details are taken from Sage MAS only when a vendor ID is set. A failed
                        ' read clears the ID, so the vendor is reported as missing below.
                        If CBool(confMain.GetOption("SageSuppAddressInSage")) And Not (oVendor.CompanyID = "") Then
                            frm.SetMessageText(sMessage & vbCrLf & "    - Products Vendors Info from Sage MAS...")
                            bVendorFound = oSage.APVendorGetDetails(oVendor)
                            If Not bVendorFound Then
                                oVendor.CompanyID = ""
                            End If
                        End If
                    End If

                    ' The outcome for each vendor rests only on whether a CompanyID survived the
                    ' lookups above.
                    bVendorAccountFound = Not (oVendor.CompanyID = "")
                    If bVendorAccountFound Then
                        'Assign the vendor to each of its product lines
                        For iLine = 0 To doc.NumLineItems - 1
                            ' Only product lines whose vendor name matches exactly get the Sage
                            ' MAS vendor.
                            If doc.LineItems(iLine).LineType = hit.Document.hitLineType.ProductService AndAlso doc.LineItems(iLine).VendorName = doc.Vendors(i) Then
                                doc.LineItems(iLine).Vendor = oVendor
                            End If
                        Next
                    Else
                        ' One missing vendor fails the whole step. The loop carries on, so every
                        ' missing vendor gets its own message.
                        bResultVendor = False
                        If bSupplierInfoFound Then
                            sProductMessage = "A Vendor Account Reference could not be found in Sage MAS for '" & doc.Vendors(i) & "'." & vbCrLf & vbCrLf & _
                                              "Please create an account in Sage MAS and try again."
                        Else
                            sProductMessage = "A Vendor Account Reference could not be found in QuoteWerks for '" & doc.Vendors(i) & "'." & vbCrLf & vbCrLf & _
                                              "Please create a vendor in QuoteWerks and try again."
                        End If
                        um.ErrorMessage(sProductMessage)
                    End If
                End If
            Next
        End If

        ' All four checks are combined, and each failing area then gets its own message.
        bResult = (bResultCustomer And bResultProduct And bResultCharge And bResultVendor)
        If bResult = False Then
            If bResultCustomer = False Then
                sProductMessage = "A Customer Account Reference could not be found in Sage MAS for '" & doc.ContactAddress.CompanyName & "'." & vbCrLf & vbCrLf & _
                                  "Please create an account in Sage MAS and try again."
                um.ErrorMessage(sProductMessage)
            End If
            If bResultProduct = False Then
                sProductMessage = "The following product(s) could not be found in Sage MAS or are not permitted to be used in the required modules:" & vbCrLf & _
                        doc.ListProductsWithError(vbTab, " - ", vbCrLf) & vbCrLf & _
                        "Please create or update the product(s) in Sage MAS and try again."
                um.ErrorMessage(sProductMessage)
            End If
            If bResultCharge = False Then
                sProductMessage = "Discount &/or Charge line details could not be found in Sage MAS." & vbCrLf & vbCrLf & _
                                "Please create the check Sage MAS and TalsaTo Configuration and try again."
                um.ErrorMessage(sProductMessage)
            End If
            If bResultVendor = False Then
                sProductMessage = "Vendor Account Reference(s) could not be found." & vbCrLf & vbCrLf & _
                                "Please create the account(s) in QuoteWerks and/or Sage MAS and try again."
                um.ErrorMessage(sProductMessage)
            End If

        End If

        Return bResult
    End Function

    ''' <summary>
    ''' Encrypt / decrypt function
    ''' </summary>
    ''' <param name="sData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncryptDecrypt(ByVal sData As String) As String

        ' Exactly the same function called to encrypt and to decrypt
        'if iPosition is Odd then add 26, if iPosition is Even then subtract 26

        Dim iPosition As Integer
        Dim sEncrypt As String = ""
        Dim sEncrypted As String
        Dim [cByte]() As Char
        Dim cData() As Char

        ' Extend encryption string to length of data
        For iPosition = 1 To Len(sData) \ Len("ENCRYPTION_KEY_PLACEHOLDER") + 1
            ' The loop runs Len(sData) \ keyLength + 1 times, so the repeated key is always at
            ' least as long as the data. It is appended once even for empty data. Example: with
            ' data exactly one key length long, it runs twice and gives two key lengths.
            sEncrypt = sEncrypt & "ENCRYPTION_KEY_PLACEHOLDER"
        Next

        ' Convert encryption string to array of chars, do same for data
        [cByte] = Left(sEncrypt, Len(sData)).ToCharArray
        ' The key was cut to the data length above, so cData and [cByte] share the same index
        ' range.
        cData = sData.ToCharArray

        ' Apply XOR encryption on all characters in data string
        For iPosition = LBound(cData) To UBound(cData)
            ' The test is on the zero-based array index, so "odd" here means the second, fourth,
            ' ... character of the string.
            If iPosition Mod 2 Then
                ' Xor binds more loosely than + and -, so the 26 is added to the key character,
                ' not to the result. Each position therefore uses a fixed mask, and applying the
                ' function twice gives back the input. Example: a data code of 65 with a key code
                ' of 100 at an even index gives a mask of 74; 65 Xor 74 = 11, and 11 Xor 74 = 65.
                cData(iPosition) = ChrW(AscW(cData(iPosition).ToString) Xor AscW([cByte](iPosition).ToString) + 26)
            Else
                ' Even zero-based positions (first, third, ... character) use the key character
                ' minus 26. Odd positions use plus 26. The same position always gets the same
                ' mask, which is what makes the call reversible.
                cData(iPosition) = ChrW(AscW(cData(iPosition).ToString) Xor AscW([cByte](iPosition).ToString) - 26)
            End If
        Next

        ' Put encrypted string back together
        sEncrypted = New String(cData)
        Return sEncrypted
    End Function

    ''' <summary>
    ''' Complete the routine
    ''' </summary>
    ''' <param name="QWApp"></param>
    ''' <param name="sCheckDocNo"></param>
    ''' <param name="sSageSalesDocRef"></param>
    ''' <param name="sSagePurchaseDocRef"></param>
    ''' <param name="confMain"></param>
    ''' <param name="confDoc"></param>
    ''' <remarks>Updates the QuoteWerks quote status, locks the QuoteWerks document, writes the Sage MAS DocNo and/or the CreationDate back to QuoteWerks.</remarks>
    Private Sub Complete(ByRef QWApp As hit.QuoteWerks.Application, ByRef sCheckDocNo As String, ByRef sSageSalesDocRef As String, ByRef sSagePurchaseDocRef As String, ByRef confMain As Settings, ByRef confDoc As Settings)
        Dim bLockDocument As Boolean
        Dim sPDField As String
        Dim sSDField As String
        Dim sUpdateStatusValue As String
        Dim sCreationDateDest As String
        Dim sCreationDateValue As String

        Dim sReadDocNo As String = QWApp.GetActiveDocValue("DocNo")
        ' Nothing is written back unless the document that launched the run is still the active
        ' one. Otherwise the user is told to update that document by hand.
        If StrComp(sReadDocNo, sCheckDocNo, CompareMethod.Text) = 0 Then
            'All is cool so we can complete the Quote
            'Get the status value to set the QW document to after creating the MAS doc(s)
            sUpdateStatusValue = confDoc.GetOption(psQWDocumentType, psQWDocumentStatus, "QWEndingStatus")
            ' The ending status is looked up with the type and status read at the start of the
            ' run, not the current values.
            QWApp.SetActiveDocValue("DocStatus", sUpdateStatusValue)

            'Should the document be locked - test the attribute
            bLockDocument = Not (String.Compare(confMain.GetOption("DoNotLockDocument"), "True", True) = 0)
            ' Lock, status, numbers and date are only set in the open document. The user must
            ' still save it, as the message below says.
            If bLockDocument Then
                QWApp.SetActiveDocValue("Locked", True)
            End If

            'Is the DocNo to be transferred to Quote from Sage (and there is no Service call to do this) then use
            If Boolean.Parse(confMain.GetOption("SageDocNumberTransferred")) Then
                sSDField = confMain.GetOption("SageSalesDocNumberDest")
                sPDField = confMain.GetOption("SagePurchaseDocNumberDest")
                ' Both references must be present for the combined write. When both destinations
                ' name the same field, one value carries both, for example "1205, 1205A, 1205B".
                ' Otherwise each goes to its own field.
                If Not String.IsNullOrEmpty(sSageSalesDocRef) And Not String.IsNullOrEmpty(sSagePurchaseDocRef) Then
                    'There are significant businesses that do not use 'Sales Doc' numbering as the Sales and Purchasing documents are interlinked
                    If StrComp(sSDField, sPDField, CompareMethod.Text) = 0 Then
                        QWApp.SetActiveDocValue(sSDField, sSageSalesDocRef + ", " + sSagePurchaseDocRef)
                    Else
                        QWApp.SetActiveDocValue(sPDField, sSagePurchaseDocRef)
                        QWApp.SetActiveDocValue(sSDField, sSageSalesDocRef)
                    End If
                Else
                    'Write the Sage MAS document numbers back the QuoteWerks document if defined and use the QuoteWerks document Read Only field values
                    If Not String.IsNullOrEmpty(sSageSalesDocRef) Then
                        QWApp.SetActiveDocValue(sSDField, sSageSalesDocRef)
                    End If
                    If Not String.IsNullOrEmpty(sSagePurchaseDocRef) Then
                        QWApp.SetActiveDocValue(sPDField, sSagePurchaseDocRef)
                    End If
                End If
            End If

            'write the Sage MAS CreationDate back to the QuoteWerks document - if required
            If Boolean.Parse(confMain.GetOption("SageCreationDateTransferred")) Then
                sCreationDateDest = confMain.GetOption("SageCreationDateDest")
                ' This is today's local date at completion, formatted as a short date in the
                ' current culture. It is not a value read from Sage MAS.
                sCreationDateValue = Now().Date.ToShortDateString
                QWApp.SetActiveDocValue(sCreationDateDest, sCreationDateValue)
            End If

            'Display Completion message
            um.InformationMessage("TalsaTo completed successfully!" & vbCrLf & vbCrLf & _
                                  "The document status has been updated" & IIf(bLockDocument, " and it has been locked", "") & "." & vbCrLf & vbCrLf & _
                                   "PLEASE NOW SAVE THE QUOTEWERKS DOCUMENT to ensure that these changes are not lost.")
        Else
            'The DocNo has changed - the document will not have been updated
            um.InformationMessage("TalsaTo Completed Successfully!" & vbCrLf & vbCrLf & _
                                  "You should now update the document status, lock and save the QuoteWerks document '" & sCheckDocNo & "'.")
        End If
    End Sub

    ''' <summary>
    ''' Creates the Purchase Order using the QuoteWerks document details - several documents can be created if the supplier names do not match
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="SDO"></param>
    ''' <param name="sPOs"></param>
    ''' <param name="bStopExcludeLines"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreatePOs(ByRef doc As hit.Document.Document, ByRef SDO As Functions, ByRef sPOs As String, ByRef bChangeSign As Boolean, ByRef bStopExcludeLines As Boolean, _
                               ByRef bStopDontPrintLines As Boolean, ByRef bTransferComments As Boolean, ByRef bTransferZeroQuantity As Boolean, ByRef bTransferZeroPrice As Boolean, _
                               ByRef bTransferCharges As Boolean, ByRef bTransferDiscounts As Boolean, ByRef aryCreate() As Boolean, ByRef bOverrideCost As Boolean, ByRef bQWDocNoForPurchase As Boolean, ByRef sPurchaseDocNo As String, _
                               ByRef bFirstLineComment As Boolean, ByRef sFirstLineCommentCode As String, ByRef sFirstLineCommentText As String, ByRef bUseProductTaxClass As Boolean, _
                               Optional ByRef sOverrideFields() As String = Nothing, Optional ByRef sOverrideValues() As String = Nothing) As Boolean

        Dim bCreateSuccess As Boolean

        ' If no vendor is selected, nothing is created and False is returned, because
        ' bCreateSuccess keeps its default.
        CreatePOs = False

        Try
            'Loop through the Vendors on the document collating and creating a Purchase document for each Vendor name 
            Dim bCreateAPurchaseOrder As Boolean = False
            ' The counter starts at 64 and is incremented before use, so the first selected vendor
            ' gets Chr(65), "A". Example: sPurchaseDocNo "1205" with three selected vendors gives
            ' 1205A, 1205B and 1205C. Unselected vendors use no letter.
            Dim iSagePurchaseDocNoIncr = 64
            For i = 0 To doc.NumVendors - 1
                If aryCreate(i) Then
                    iSagePurchaseDocNoIncr = iSagePurchaseDocNoIncr + 1
                    If bQWDocNoForPurchase Then
                        ' When the QuoteWerks number is not used, SagePurchaseDocNo(i) is passed
                        ' to Sage MAS as it already stands.
                        doc.SagePurchaseDocNo(i) = sPurchaseDocNo & Chr(iSagePurchaseDocNoIncr)
                    End If
                    bCreateSuccess = SDO.POPurchaseOrderCreate(doc, doc.Vendors(i), doc.SagePurchaseDocNo(i), bChangeSign, bStopExcludeLines, bStopDontPrintLines, bTransferComments, bTransferZeroQuantity, bTransferZeroPrice, bTransferCharges, bTransferDiscounts, bOverrideCost, bFirstLineComment, sFirstLineCommentCode, sFirstLineCommentText, bUseProductTaxClass)
                    If bCreateSuccess Then
                        'We have created at least 1 purchase order
                        bCreateAPurchaseOrder = True
                        ' Each successful number is appended with a trailing ", ". The last
                        ' separator is removed below, so sPOs holds a comma-separated list such as
                        ' "1205A, 1205B".
                        sPOs = sPOs & doc.SagePurchaseDocNo(i).ToString & ", "

                    Else
                        'The document create failed - was this the 1st doc or not
                        If bCreateAPurchaseOrder = True Then
                            '  Failure on a subsequent doc
                            um.ErrorMessage("Creating the Product Purchase Order for " & doc.Vendors(i) & " failed." & vbCrLf & vbCrLf & _
                                            "Other Product Purchase Order documents have already been created using the QuoteWerks document. Please manually create the Purchase Order for " & doc.Vendors(i) & ".")
                        Else
                            '  Failure on the 1st doc
                            um.ErrorMessage("Creating the Product Purchase Order for " & doc.Vendors(i) & " failed. No documents have been created in Sage MAS using this QuoteWerks document. Exiting process without creating documents in Sage MAS." & vbCrLf & vbCrLf &
                                            "Please check the QuoteWerks document and try again.")
                            'Exit process without creating the Purchase Order
                            Exit For
                        End If
                    End If
                End If
            Next

            ' The trim only runs if at least one order was created, so an empty sPOs is never
            ' shortened.
            If bCreateAPurchaseOrder = True Then
                'Tidy the ending of the string.
                sPOs = Left(sPOs, Len(sPOs) - 2)
            End If

        Catch ex As Exception
            bCreateSuccess = False
            um.FatalErrorMessage("Fatal Error creating Product Purchase Order documents in Sage MAS." & vbCrLf & vbCrLf & ex.Message)
        End Try

        Return bCreateSuccess

    End Function

    ''' <summary>
    ''' Load the QuoteWerks Doc into the Doc Object.
    ''' </summary>
    ''' <param name="doc"></param>
    ''' <param name="confMain"></param>
    ''' <param name="QWApp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateDocValues(ByRef doc As hit.Document.Document, ByRef confMain As Settings, ByRef QWApp As hit.QuoteWerks.Application, ByRef SDO As Functions) As Boolean

        Dim sOverrideField As String
        Dim bOverridePresent As Boolean
        Dim sOverrideValue As String
        Dim bResult As Boolean = False
        Dim iOverride As Integer = 0
        Dim iLine As Integer = 0
        Dim iNumLines As Integer
        Dim GF As New hit.Shared.General.Functions

        ' iNumLines is the last line index. A document with no lines gives -1, and the line loop
        ' below does not run.
        iNumLines = QWApp.GetActiveLineItemCount() - 1

        ' the Doc (SalesOrder) SalesNotes fields are generally needed during DocCreate SO calls: convert them first
        doc.SalesNotes01 = QWApp.ParseMacroString(doc.SalesNotes01)
        doc.SalesNotes02 = QWApp.ParseMacroString(doc.SalesNotes02)
        doc.SalesNotes03 = QWApp.ParseMacroString(doc.SalesNotes03)
        doc.PurchaseNotes01 = QWApp.ParseMacroString(doc.PurchaseNotes01)
        doc.PurchaseNotes02 = QWApp.ParseMacroString(doc.PurchaseNotes02)
        doc.PurchaseNotes03 = QWApp.ParseMacroString(doc.PurchaseNotes03)

        ' Loop through Sage defined Doc Overrides
        For iOverride = 1 To pcNumOverrideFields
            ' First check for additional Sales Doc overrides
            sOverrideField = confMain.GetOption("OverrideFieldSales" & iOverride.ToString("00"))
            If Not String.IsNullOrEmpty(sOverrideField) Then
                ' if not empty, we need to work out what we are overriding...
                sOverrideValue = QWApp.ParseMacroString(confMain.GetOption("OverrideValueSales" & iOverride.ToString("00")))
                bOverridePresent = (String.Compare(confMain.GetOption("OverridePreSales" & iOverride.ToString("00")), "True", True) = 0)
                doc.AddOverrideSales(sOverrideField, sOverrideValue, bOverridePresent)
            End If
            ' Then check for additional Purchase Doc overrides
            sOverrideField = confMain.GetOption("OverrideFieldPurchase" & iOverride.ToString("00"))
            If Not String.IsNullOrEmpty(sOverrideField) Then
                ' if not empty, we need to work out what we are overriding...
                sOverrideValue = QWApp.ParseMacroString(confMain.GetOption("OverrideValuePurchase" & iOverride.ToString("00")))
                bOverridePresent = (String.Compare(confMain.GetOption("OverridePrePurchase" & iOverride.ToString("00")), "True", True) = 0)
                doc.AddOverridePurchase(sOverrideField, sOverrideValue, bOverridePresent)
            End If
        Next

        For iLine = 0 To iNumLines

            doc.LineItems(iLine).ShortNameSales = GF.StripUnwantedCharacters(doc.LineItems(iLine).ShortNameSales, " ")
            doc.LineItems(iLine).LongNameSales = GF.StripUnwantedCharacters(doc.LineItems(iLine).LongNameSales, " ")
            doc.LineItems(iLine).ShortNamePurchase = GF.StripUnwantedCharacters(doc.LineItems(iLine).ShortNamePurchase, " ")
            doc.LineItems(iLine).LongNamePurchase = GF.StripUnwantedCharacters(doc.LineItems(iLine).LongNamePurchase, " ")

            ' Loop through Sage Item Overrides
            For iOverride = 1 To pcNumOverrideFields
                ' First check for additional Sales Item overrides
                sOverrideField = confMain.GetOption("OverrideItemFieldSales" & iOverride.ToString("00"))
                If Not String.IsNullOrEmpty(sOverrideField) Then
                    ' if not empty, we need to work out what we are overriding...
                    sOverrideValue = QWApp.ParseMacroStringItem(confMain.GetOption("OverrideItemValueSales" & iOverride.ToString("00")), iLine)
                    doc.LineItems(iLine).AddOverrideSales(sOverrideField, sOverrideValue)
                End If
                ' Then check for additional Purchase Item overrides
                sOverrideField = confMain.GetOption("OverrideItemFieldPurchase" & iOverride.ToString("00"))
                If Not String.IsNullOrEmpty(sOverrideField) Then
                    ' if not empty, we need to work out what we are overriding...
                    sOverrideValue = QWApp.ParseMacroStringItem(confMain.GetOption("OverrideItemValuePurchase" & iOverride.ToString("00")), iLine)
                    doc.LineItems(iLine).AddOverridePurchase(sOverrideField, sOverrideValue)
                End If
            Next
        Next

        ' Alphabetize supplier list
        GF.BubbleSort(doc.Vendors, False)

        ' The vendor sort above runs before Main builds the vendor selector from doc.Vendors. The
        ' selector's isSelected array and the vendor indices used by GetSageInfo and CreatePOs
        ' therefore all refer to the same sorted order. This function always returns True.
        bResult = True

        Return bResult

    End Function

    ''' <summary>
    ''' Searches the passed array for the string passed as the value
    ''' </summary>
    ''' <param name="pbar"></param>
    ''' <returns>returns the array index number value</returns>
    ''' <remarks>If no match is found then the function returns -1</remarks>
    Private Function SearchArray(ByRef sCode() As String, ByRef sDesc() As String, ByRef pbar As frmProgress, ByRef sCaption As String, _
                                 ByVal sFind As String, Optional ByRef iNumChars As Integer = -1, Optional ByRef bInString As Boolean = False) As Integer
        Dim iMax As Integer
        Dim iLoop As Integer
        Dim bChosen As Boolean
        Dim bResult As Boolean = False
        Dim iResult As Integer = -1
        Dim sValue As String
        Dim bVisible As Boolean
        bVisible = pbar.GetSubProcessVisible()
        Try
            ' An empty sCode array has an upper bound of -1, so the loop does not run and -1 comes
            ' back. An exception is reported and also leaves -1.
            iMax = sCode.GetUpperBound(0)
            bChosen = False

            pbar.SetSubProcessMin(0)
            pbar.SetSubProcessMax(iMax)
            pbar.SetSubProcessValue(0)
            pbar.SetSubProcessVisible(True)

            'If iNumChars>0 then this is used as the number of characters to search for.
            'Make the text to find to the relevant length.
            If iNumChars > 0 Then sFind = Left(sFind, iNumChars)

            'Loop round each record/Use 'InStr' or 'StrComp' method
            For iLoop = sCode.GetLowerBound(0) To iMax
                'Reset flag
                bResult = False
                'Get string
                sValue = sDesc(iLoop)
                ' InStr returns the start position for a zero-length search string. An empty sFind
                ' therefore counts as a match for every record, and the user is asked about each
                ' one in turn.
                If bInString Then
                    'If you want to check for a match of a string in a string use
                    'search using 'InStr' fn
                    bResult = (InStr(sValue, sFind, CompareMethod.Text) > 0)
                Else
                    'If you don't want to check for a match of a string in a string use
                    'search using 'StrComp' fn
                    If iNumChars > 0 Then sValue = Left(sValue, iNumChars)
                    ' With iNumChars 4, both sides are cut to four characters. "Acme Tools" and
                    ' "Acme Ltd" both become "Acme" and match, and the user confirms which record
                    ' to use.
                    bResult = (StrComp(sValue, sFind, CompareMethod.Text) = 0)
                End If
                If bResult Then
                    ' Declining a match moves on to the next match. The first record the user
                    ' accepts wins, and only one record can be chosen.
                    If um.YesNoMessage(sCaption & vbCrLf & vbCrLf & vbTab & sCode(iLoop) & " - " & sDesc(iLoop) & vbCrLf & vbCrLf & "Do you want to create the document using this record?") = vbYes Then
                        bChosen = True
                        Exit For
                    End If
                End If
                pbar.IncrementSubProcess(1)
            Next

            ' iLoop only points at the chosen record after Exit For. When the loop runs to the
            ' end, iLoop is iMax + 1, so it is used only when bChosen is set.
            If bChosen Then iResult = iLoop

        Catch ex As Exception
            um.FatalErrorMessage("Fatal Error searching for records in Sage MAS: " & sCaption & vbCrLf & vbCrLf & ex.Message)

        Finally
            ' This restores the sub-progress bar to the visibility it had on entry, including
            ' after an exception.
            pbar.SetSubProcessVisible(bVisible)

        End Try

        Return iResult
    End Function

End Module
