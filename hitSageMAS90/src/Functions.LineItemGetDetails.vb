Imports hit.Document
Imports hit.Shared
Imports hit.CRM

Partial Public Class Functions
    Inherits Connection

    Public Function LineItemGetDetails(ByRef sSalesModule As String, ByRef bCheckPurchase As Boolean, ByRef doc As hit.Document.Document, ByRef bNotExistingAllowed As Boolean, ByRef sDefCodeTax As String, ByRef sDefCodeNonTax As String, ByRef frm As frmProgress, Optional ByRef bBlankAllowed As Boolean = False, Optional ByVal sAltUnitCost As String = "StandardUnitCost", Optional ByVal sAltUnitPrice As String = "StandardUnitPrice", Optional ByRef bRemoveSpaces As Boolean = False, Optional ByRef bAutoCreate As Boolean = False, Optional ByRef sProductLineDefault As String = "", Optional ByRef sProductTypeDefault As String = "", Optional ByRef bUseCostForCreate As Boolean = False, Optional ByRef bUseSellingForCreate As Boolean = False, Optional ByRef bSearchAlias As Boolean = False) As Boolean
        Dim objItem As Object
        Dim bCreated As Boolean
        Dim bReturn As Boolean
        Dim bDefCodeFound As Boolean
        Dim i As Integer
        Dim iProductLines As Integer
        Dim iCount As Integer
        Dim sUseIn As String
        Dim sUseInPO As String
        Dim sItemCode As String
        Dim bCheckSync As Boolean
        Dim bCheckPO As Boolean
        Dim bPurchasable As Boolean
        Dim sMsg As String
        Dim bSubVisible As Boolean
        Dim sProductLine As String
        Dim sProductType As String

        bReturn = False
        bCreated = False
        ' Remembered so the sub-progress bar is put back to its earlier visibility in Finally,
        ' even after an error.
        bSubVisible = frm.GetSubProcessVisible

        Try
            iProductLines = -1
            iCount = 0
            ' The module name has its slashes removed to form the field name, e.g. "S/O" gives
            ' "UseInSO$".
            sUseIn = "UseIn" & Replace(sSalesModule, "/", "") & "$"
            sUseInPO = ""
            bDefCodeFound = False

            ' Empty field names fall back to the standard cost and price fields.
            If sAltUnitCost = "" Then sAltUnitCost = "StandardUnitCost"
            If sAltUnitPrice = "" Then sAltUnitPrice = "StandardUnitPrice"

            With frm
                .SetSubProcessMin(0)
                ' One increment per line, so the bar ends full when every line has been handled.
                .SetSubProcessMax(doc.NumLineItems)
                .SetSubProcessValue(.GetSubProcessMin)
                .SetSubProcessVisible(True)
            End With

            For i = 0 To doc.NumLineItems - 1
                bCheckSync = False
                bCheckPO = False
                bPurchasable = False

                ' The tax code is set for every line type, before any catalog lookup.
                If doc.LineItems(i).Taxable Then
                    doc.LineItems(i).TaxCode = "TX"
                    doc.LineItems(i).TaxRate = doc.DocTaxRate
                Else
                    doc.LineItems(i).TaxCode = "NT"
                    doc.LineItems(i).TaxRate = 0
                End If

                If doc.LineItems(i).LineType = hitLineType.ProductService Then

                    If doc.LineItems(i).Code = "" Then

                        If bBlankAllowed Then bCheckSync = True

                    Else

                        objItem = m_script.NewObject("ci_itemcode_svc", m_ss)
                        bCreated = True
                        ' Lookup order is: code as given, then alias, then upper case, then
                        ' without spaces. Each step runs only if the one before found nothing, and
                        ' a nonzero nFind result means found.
                        iProductLines = objItem.nFind(doc.LineItems(i).Code)
                        bCheckSync = iProductLines <> 0
                        sItemCode = ""
                        ' An alias hit becomes the code for the later upper-case and no-space
                        ' attempts.
                        If bCheckSync = False And bSearchAlias Then sItemCode = Me.IMAliasItemGetItemCode(doc.LineItems(i).Code, "AliasItemNo$")

                        If String.IsNullOrEmpty(sItemCode) Then sItemCode = doc.LineItems(i).Code

                        If bCheckSync = False Then
                            sItemCode = sItemCode.ToUpper
                            iProductLines = objItem.nFind(sItemCode)
                            bCheckSync = iProductLines <> 0
                        End If

                        If bCheckSync = False And bRemoveSpaces Then
                            sItemCode = Replace(sItemCode, " ", "")
                            iProductLines = objItem.nFind(sItemCode)
                            bCheckSync = iProductLines <> 0
                        End If

                        iProductLines = objItem.nGetValue(sUseIn, sUseInPO)
                        If iProductLines <> 0 Then bCheckPO = sUseInPO = "Y"

                        If bCheckPO = False Then
                            iProductLines = objItem.nGetValue(sUseIn, sUseInPO)
                        End If
                        If iProductLines <> 0 Then bCheckPO = sUseInPO = "Y"

                        iProductLines = objItem.nGetValue("UseInPO$", sUseInPO)
                        If iProductLines <> 0 Then
                            bPurchasable = sUseInPO = "Y"
                        End If

                        ' Auto-create runs only when the item is not usable in this module. A
                        ' missing product line or type on the line falls back to the defaults, and
                        ' the type is cut to LenIMProductTypeCode characters. Cost and price are
                        ' passed only when their flags are set, otherwise 0.
                        If bCheckPO = False And bAutoCreate Then
                            sProductLine = doc.LineItems(i).ProductLine
                            sProductType = doc.LineItems(i).ProductType

                            If String.IsNullOrEmpty(sProductLine) Then sProductLine = sProductLineDefault
                            If String.IsNullOrEmpty(sProductType) Then sProductType = sProductTypeDefault

                            bCheckPO = Me.CIItemCreate(doc.LineItems(i).Code, doc.LineItems(i).ShortNameSales, False, True, True, True, "", "", "", sProductLine, Left(sProductType, LenIMProductTypeCode), IIf(bUseCostForCreate, doc.LineItems(i).UnitCost, 0), IIf(bUseSellingForCreate, doc.LineItems(i).UnitPrice, 0), 0, 0, "", "", 0, "", "", "", "", "", "", False, False, False, False)
                            ' A newly created item counts as purchasable too.
                            bPurchasable = bCheckPO
                        End If

                        If bCheckPO = False And bNotExistingAllowed Then
                            ' Both default codes are checked only once per call. If either is
                            ' missing, the exception ends the whole run and the function returns
                            ' False.
                            If bDefCodeFound = False Then
                                iProductLines = objItem.nFind(sDefCodeTax)
                                bCheckPO = iProductLines <> 0
                                If bCheckPO Then
                                    iProductLines = objItem.nFind(sDefCodeNonTax)
                                Else
                                    Throw New System.ApplicationException("Default Product Code '" & sDefCodeTax & "' could not be found in Sage MAS.")

                                End If
                                bCheckPO = iProductLines <> 0
                                If bCheckPO Then
                                    bDefCodeFound = True
                                Else
                                    Throw New System.ApplicationException("Default Product Code '" & sDefCodeNonTax & "' could not be found in Sage MAS.")

                                End If
                            End If
                            bCheckPO = bDefCodeFound

                            ' The line keeps bCheckSync False, so no alternate costs, prices or
                            ' tax classes are read for a substituted code.
                            If doc.LineItems(i).Taxable Then
                                doc.LineItems(i).Code = sDefCodeTax
                            Else
                                doc.LineItems(i).Code = sDefCodeNonTax
                            End If
                        End If

                        If bCheckSync Then
                            ' The field is read a second time when the first read returns an empty
                            ' value. The line is set only when a value comes back.
                            iProductLines = objItem.nGetValue(sAltUnitCost, sUseInPO)
                            If iProductLines <> 0 Then
                                If sUseInPO = "" Then objItem.nGetValue(sAltUnitCost, sUseInPO)
                                If sUseInPO <> "" Then doc.LineItems(i).AlternateUnitCost = sUseInPO
                            End If
                            iProductLines = objItem.nGetValue(sAltUnitPrice, sUseInPO)
                            If iProductLines <> 0 Then
                                If sUseInPO = "" Then objItem.nGetValue(sAltUnitPrice, sUseInPO)
                                If sUseInPO <> "" Then doc.LineItems(i).AlternateUnitPrice = sUseInPO
                            End If
                            iProductLines = objItem.nGetValue("TaxClass$", sUseInPO)
                            If iProductLines <> 0 Then doc.LineItems(i).AlternateSalesTaxCode = sUseInPO
                            iProductLines = objItem.nGetValue("PurchasesTaxClass$", sUseInPO)
                            If iProductLines <> 0 Then doc.LineItems(i).AlternatePurchaseTaxCode = sUseInPO
                        End If

                    End If

                ElseIf doc.LineItems(i).LineType = hitLineType.PercentDiscount Or doc.LineItems(i).LineType = hitLineType.PercentCharge Then

                    ' Unlike product lines, the upper-cased code is written back to the document
                    ' line.
                    objItem = m_script.NewObject("ci_itemcode_svc", m_ss)
                    bCreated = True
                    iProductLines = objItem.nFind(doc.LineItems(i).Code)
                    bCheckSync = iProductLines <> 0

                    If bCheckSync = False Then
                        doc.LineItems(i).Code = doc.LineItems(i).Code.ToUpper
                        iProductLines = objItem.nFind(doc.LineItems(i).Code)
                        bCheckSync = iProductLines <> 0
                    End If

                    iProductLines = objItem.nGetValue(sUseIn, sUseInPO)
                    If iProductLines <> 0 Then bCheckPO = sUseInPO = "Y"

                    If bCheckPO = False Then
                        iProductLines = objItem.nGetValue(sUseIn, sUseInPO)
                    End If
                    If iProductLines <> 0 Then bCheckPO = sUseInPO = "Y"

                    iProductLines = objItem.nGetValue("UseInPO$", sUseInPO)

                    If iProductLines <> 0 Then
                        bPurchasable = sUseInPO = "Y"
                    End If


                Else
                    ' Lines that are neither product, discount nor other are never flagged.
                    bCheckSync = True
                    bCheckPO = True
                    bPurchasable = True
                End If

                ' And binds tighter than Or. A line is flagged when it is not usable in the
                ' module, or when it is not purchasable and purchase checking is on.
                If bCheckPO = False Or bPurchasable = False And bCheckPurchase Then
                    doc.LineItems(i).LineError = True
                    iCount = iCount + 1
                End If

                If bCreated Then objItem.DropObject()
                ' Reset so Finally does not drop an object already dropped here.
                bCreated = False
                objItem = Nothing
                frm.IncrementSubProcess(1)
            Next

            ' True only when no line was flagged.
            bReturn = iCount = 0
        Catch exx As Exception
            sMsg = "Fatal Error getting the Product Line Item information from Sage MAS."

            ' Error details come from the catalog object only while it exists.
            If bCreated Then
                sMsg = sMsg & vbCrLf & vbCrLf & objItem.sLastErrorNum & " - " & objItem.sLastErrorMsg
            End If

            Call ErrorHandler(sMsg, exx)
        Finally

            If bCreated Then objItem.DropObject()
            objItem = Nothing

            frm.SetSubProcessVisible(bSubVisible)
        End Try

        LineItemGetDetails = bReturn

    End Function

End Class
