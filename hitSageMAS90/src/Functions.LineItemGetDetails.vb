' Checks each line item of a document against the Sage MAS item catalog, flags lines whose item is
' missing or not allowed in the given module, and fills in tax codes plus alternate cost, price
' and tax-class fields. LineItemGetDetails walks the lines once, opening and dropping a
' "ci_itemcode_svc" object for each looked-up line. A missing product code can optionally be found
' through an alias, auto-created, or replaced by default taxable or non-taxable codes. A progress
' form tracks the walk, and its sub-process visibility is restored at the end.
Imports hit.Document
Imports hit.Shared
Imports hit.CRM

Partial Public Class Functions
    Inherits Connection

    ''' <summary>
    ''' Returns True only when no line was flagged with LineError; any exception is passed to
    ''' ErrorHandler and the result stays False.
    ''' </summary>
    Public Function LineItemGetDetails(ByRef sSalesModule As String, ByRef bCheckPurchase As Boolean, ByRef doc As hit.Document.Document, ByRef bNotExistingAllowed As Boolean, ByRef sDefCodeTax As String, ByRef sDefCodeNonTax As String, ByRef frm As frmProgress, Optional ByRef bBlankAllowed As Boolean = False, Optional ByVal sAltUnitCost As String = "StandardUnitCost", Optional ByVal sAltUnitPrice As String = "StandardUnitPrice", Optional ByRef bRemoveSpaces As Boolean = False, Optional ByRef bAutoCreate As Boolean = False, Optional ByRef sProductLineDefault As String = "", Optional ByRef sProductTypeDefault As String = "", Optional ByRef bUseCostForCreate As Boolean = False, Optional ByRef bUseSellingForCreate As Boolean = False, Optional ByRef bSearchAlias As Boolean = False) As Boolean
        Dim objItem As Object
        Dim bCreated As Boolean
        Dim bReturn As Boolean
        Dim bDefCodeFound As Boolean
        Dim i As Integer
        Dim iRet As Integer
        Dim iErrorCount As Integer
        Dim sUseIn As String
        Dim sValue As String
        Dim sItemCode As String
        Dim bFound As Boolean
        Dim bUsable As Boolean
        Dim bPurchasable As Boolean
        Dim sMsg As String
        Dim bSubVisible As Boolean
        Dim sProductLine As String
        Dim sProductType As String

        bReturn = False
        bCreated = False
        ' The current visibility is saved so the Finally block can restore it whether the loop
        ' finishes or throws.
        bSubVisible = frm.GetSubProcessVisible

        Try
            iRet = -1
            iErrorCount = 0
            ' The module name has its slashes removed to form the field name, e.g. "S/O" gives
            ' "UseInSO$".
            sUseIn = "UseIn" & Replace(sSalesModule, "/", "") & "$"
            sValue = ""
            bDefCodeFound = False

            ' An empty field name falls back to the standard cost or price field.
            If sAltUnitCost = "" Then sAltUnitCost = "StandardUnitCost"
            If sAltUnitPrice = "" Then sAltUnitPrice = "StandardUnitPrice"

            With frm
                .SetSubProcessMin(0)
                ' The bar's maximum is the line count, and IncrementSubProcess(1) runs once per
                ' line, so it ends at the maximum.
                .SetSubProcessMax(doc.NumLineItems)
                .SetSubProcessValue(.GetSubProcessMin)
                .SetSubProcessVisible(True)
            End With

            For i = 0 To doc.NumLineItems - 1
                bFound = False
                bUsable = False
                bPurchasable = False

                ' Tax code and rate are set on every line, whatever its type, before any catalog
                ' lookup.
                If doc.LineItems(i).Taxable Then
                    doc.LineItems(i).TaxCode = "TX"
                    doc.LineItems(i).TaxRate = doc.DocTaxRate
                Else
                    doc.LineItems(i).TaxCode = "NT"
                    doc.LineItems(i).TaxRate = 0
                End If

                ' Product/service lines get the full search with alias, upper case, space removal,
                ' auto-create and default codes. Percent discount and charge lines get only an
                ' upper-case retry. Every other line type is treated as usable and purchasable.
                If doc.LineItems(i).LineType = hitLineType.ProductService Then

                    ' A blank code skips the catalog lookup entirely.
                    If doc.LineItems(i).Code = "" Then

                        If bBlankAllowed Then bFound = True

                    Else

                        ' Each looked-up line gets its own service object, and bCreated records
                        ' that it must be dropped.
                        objItem = m_script.NewObject("ci_itemcode_svc", m_ss)
                        bCreated = True
                        iRet = objItem.nFind(doc.LineItems(i).Code)
                        bFound = iRet <> pcPVXFailure
                        sItemCode = ""
                        ' The alias lookup runs only when the code as entered is not found, and
                        ' only if bSearchAlias is set. If it returns nothing, the document code is
                        ' used instead.
                        If bFound = False And bSearchAlias Then sItemCode = Me.IMAliasItemGetItemCode(doc.LineItems(i).Code, "AliasItemNo$")

                        If String.IsNullOrEmpty(sItemCode) Then sItemCode = doc.LineItems(i).Code

                        ' The retries build on one another. For example, "ab 12" that fails as
                        ' entered becomes "AB 12", and then, when bRemoveSpaces is set, "AB12".
                        If bFound = False Then
                            sItemCode = sItemCode.ToUpper
                            iRet = objItem.nFind(sItemCode)
                            bFound = iRet <> pcPVXFailure
                        End If

                        If bFound = False And bRemoveSpaces Then
                            sItemCode = Replace(sItemCode, " ", "")
                            iRet = objItem.nFind(sItemCode)
                            bFound = iRet <> pcPVXFailure
                        End If

                        ' The usable flag reads the module field built in sUseIn. For example,
                        ' "P/O" gives "UseInPO$".
                        iRet = objItem.nGetValue(sUseIn, sValue)
                        If iRet <> pcPVXFailure Then bUsable = sValue = "Y"

                        If bUsable = False Then
                            iRet = objItem.nGetValue(sUseIn, sValue)
                        End If
                        If iRet <> pcPVXFailure Then bUsable = sValue = "Y"

                        iRet = objItem.nGetValue("UseInPO$", sValue)
                        If iRet <> pcPVXFailure Then
                            bPurchasable = sValue = "Y"
                        End If

                        ' Auto-create uses the document's original code rather than the
                        ' upper-cased or space-stripped one. The product type is cut to
                        ' LenIMProductTypeCode characters, and cost and price are passed only when
                        ' their flags allow.
                        If bUsable = False And bAutoCreate Then
                            sProductLine = doc.LineItems(i).ProductLine
                            sProductType = doc.LineItems(i).ProductType

                            If String.IsNullOrEmpty(sProductLine) Then sProductLine = sProductLineDefault
                            If String.IsNullOrEmpty(sProductType) Then sProductType = sProductTypeDefault

                            bUsable = Me.CIItemCreate(doc.LineItems(i).Code, doc.LineItems(i).ShortNameSales, False, True, True, True, "", "", "", sProductLine, Left(sProductType, LenIMProductTypeCode), IIf(bUseCostForCreate, doc.LineItems(i).UnitCost, 0), IIf(bUseSellingForCreate, doc.LineItems(i).UnitPrice, 0), 0, 0, "", "", 0, "", "", "", "", "", "", False, False, False, False)
                            bPurchasable = bUsable
                        End If

                        ' This applies only when the item is still unusable after any auto-create.
                        ' Both default codes are checked on the first such line, and bDefCodeFound
                        ' skips the check on later lines. A missing default code throws, which
                        ' ends the whole call through the Catch block.
                        If bUsable = False And bNotExistingAllowed Then
                            If bDefCodeFound = False Then
                                iRet = objItem.nFind(sDefCodeTax)
                                bUsable = iRet <> pcPVXFailure
                                If bUsable Then
                                    iRet = objItem.nFind(sDefCodeNonTax)
                                Else
                                    Throw New System.ApplicationException("Default Product Code '" & sDefCodeTax & "' could not be found in Sage MAS.")

                                End If
                                bUsable = iRet <> pcPVXFailure
                                If bUsable Then
                                    bDefCodeFound = True
                                Else
                                    Throw New System.ApplicationException("Default Product Code '" & sDefCodeNonTax & "' could not be found in Sage MAS.")

                                End If
                            End If
                            bUsable = bDefCodeFound

                            ' The line keeps bFound False, so no alternate costs, prices or
                            ' tax classes are read for a substituted code.
                            If doc.LineItems(i).Taxable Then
                                doc.LineItems(i).Code = sDefCodeTax
                            Else
                                doc.LineItems(i).Code = sDefCodeNonTax
                            End If
                        End If

                        ' Alternate values are read from whichever record the last successful
                        ' nFind left current.
                        If bFound Then
                            iRet = objItem.nGetValue(sAltUnitCost, sValue)
                            If iRet <> pcPVXFailure Then
                                If sValue = "" Then objItem.nGetValue(sAltUnitCost, sValue)
                                If sValue <> "" Then doc.LineItems(i).AlternateUnitCost = sValue
                            End If
                            iRet = objItem.nGetValue(sAltUnitPrice, sValue)
                            If iRet <> pcPVXFailure Then
                                If sValue = "" Then objItem.nGetValue(sAltUnitPrice, sValue)
                                If sValue <> "" Then doc.LineItems(i).AlternateUnitPrice = sValue
                            End If
                            iRet = objItem.nGetValue("TaxClass$", sValue)
                            If iRet <> pcPVXFailure Then doc.LineItems(i).AlternateSalesTaxCode = sValue
                            iRet = objItem.nGetValue("PurchasesTaxClass$", sValue)
                            If iRet <> pcPVXFailure Then doc.LineItems(i).AlternatePurchaseTaxCode = sValue
                        End If

                    End If

                ElseIf doc.LineItems(i).LineType = hitLineType.PercentDiscount Or doc.LineItems(i).LineType = hitLineType.PercentCharge Then

                    objItem = m_script.NewObject("ci_itemcode_svc", m_ss)
                    bCreated = True
                    iRet = objItem.nFind(doc.LineItems(i).Code)
                    bFound = iRet <> pcPVXFailure

                    If bFound = False Then
                        ' Unlike product lines, this upper-cases the code stored on the document
                        ' itself.
                        doc.LineItems(i).Code = doc.LineItems(i).Code.ToUpper
                        iRet = objItem.nFind(doc.LineItems(i).Code)
                        bFound = iRet <> pcPVXFailure
                    End If

                    iRet = objItem.nGetValue(sUseIn, sValue)
                    If iRet <> pcPVXFailure Then bUsable = sValue = "Y"

                    If bUsable = False Then
                        iRet = objItem.nGetValue(sUseIn, sValue)
                    End If
                    If iRet <> pcPVXFailure Then bUsable = sValue = "Y"

                    iRet = objItem.nGetValue("UseInPO$", sValue)

                    If iRet <> pcPVXFailure Then
                        bPurchasable = sValue = "Y"
                    End If


                Else
                    bFound = True
                    bUsable = True
                    bPurchasable = True
                End If

                ' Because And binds tighter than Or, a line is flagged when it is unusable, or
                ' when it is not purchasable and bCheckPurchase is set.
                If bUsable = False Or bPurchasable = False And bCheckPurchase Then
                    doc.LineItems(i).LineError = True
                    iErrorCount = iErrorCount + 1
                End If

                ' The object is dropped per line, and bCreated is cleared so the Finally block
                ' does not drop it a second time.
                If bCreated Then objItem.DropObject()
                bCreated = False
                objItem = Nothing
                frm.IncrementSubProcess(1)
            Next

            bReturn = iErrorCount = 0
        Catch exx As Exception
            sMsg = "Fatal Error getting the Product Line Item information from Sage MAS."

            ' The service object's last error number and message are added only while an object is
            ' live for the current line.
            If bCreated Then
                sMsg = sMsg & vbCrLf & vbCrLf & objItem.sLastErrorNum & " - " & objItem.sLastErrorMsg
            End If

            Call ErrorHandler(sMsg, exx)
        Finally

            ' This covers an exception raised between creating a line's object and dropping it in
            ' the loop.
            If bCreated Then objItem.DropObject()
            objItem = Nothing

            ' This puts the sub-process bar back to the visibility it had before the call.
            frm.SetSubProcessVisible(bSubVisible)
        End Try

        LineItemGetDetails = bReturn

    End Function

End Class
