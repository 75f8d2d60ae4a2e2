' Creates an inventory item in Sage MAS 90 Common Information through a late-bound business
' object, using the session m_ss and script host m_script inherited from the connection. The
' session date and module are set and the item-maintenance task is selected before the object is
' created. Then the key and each field are set one call at a time, each gated on the previous
' return code, and the record is written. Errors go to ErrorHandler, and the object is dropped on
' every path.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports hit.CRM, hit.SageMAS90.Functions
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class Functions
    Inherits Connection

    ''' <summary>
    ''' Returns True (as an Object) only after the write completes. After any error it returns
    ''' False, because the exception is passed to ErrorHandler rather than rethrown, so callers must
    ''' check the result.
    ''' </summary>
    Public Function CIItemCreate(ByRef sCode As String, ByRef sDesc As String, ByRef bUseInAR As Boolean, ByRef bUseInSO As Boolean, ByRef bUseInPO As Boolean, ByRef bUseInBM As Boolean, ByRef sSalesUOMCode As String, ByRef sPurchaseUOMCode As String, ByRef sStandardUOMCode As String, ByRef sProductLine As String, ByRef sProductType As String, Optional ByRef sUnitCost As Single = 0, Optional ByRef sUnitPrice As Single = 0, Optional ByRef sUnitRRP As Single = 0, Optional ByRef sVolume As Single = 0, Optional ByRef sSalesTaxClass As String = "", Optional ByRef sPurchaseTaxClass As String = "", Optional ByRef iValuation As Integer = 0, Optional ByRef sDefaultWarehouse As String = "", Optional ByRef sInventoryCycle As String = "", Optional ByRef sProcurementType As String = "", Optional ByRef sPriceCode As String = "", Optional ByRef sWarrantyCode As String = "", Optional ByRef sRestockingMethodCode As String = "", Optional ByRef bAllowReturns As Boolean = False, Optional ByRef bAllowBackOrders As Boolean = False, Optional ByRef bAllowTradeDiscount As Boolean = False, Optional ByRef bAllocateLandedCost As Boolean = False) As Object
        Dim oCIITem As Object = Nothing
        Dim bObjectCreated As Boolean = False
        Dim bResult As Object = False

        Try
            ' Starting at -1 lets the first If test pass. Each later "If iRet" step runs only
            ' while the previous call returned nonzero, so the first zero return skips the
            ' remaining required settings.
            Dim iRet As Integer = -1
            Dim iProgramNo As Integer

            ' Set current session Date and System
            If iRet Then iRet = m_ss.nSetDate("C/I", m_moduleDate)
            If iRet Then iRet = m_ss.nSetModule("C/I")
            ' If setting the date or module fails, no item object is created and bObjectCreated
            ' stays False, so the catch block does not read error details from Nothing.
            If iRet Then
                ' Get current program Code for C/I Item Maintenance
                iProgramNo = m_ss.nLookupTask("ci_ItemCode_ui")
                ' The task number is set on the session before NewObject receives that same
                ' session.
                m_ss.nSetProgram(iProgramNo)
                oCIITem = m_script.NewObject("ci_ItemCode_bus", m_ss)
                bObjectCreated = True
            End If

            If iRet Then iRet = oCIITem.nSetKey(sCode)
            If iRet Then iRet = oCIITem.nSetValue("ItemType$", "1")
            ' Only the first 30 characters are stored, so a 45-character description keeps
            ' characters 1 to 30.
            If iRet Then iRet = oCIITem.nSetValue("ItemCodeDesc$", Left(sDesc, 30))
            If iRet Then iRet = oCIITem.nSetValue("UseInAR$", IIf(bUseInAR, "Y", "N"))
            If iRet Then iRet = oCIITem.nSetValue("UseInSO$", IIf(bUseInSO, "Y", "N"))
            If iRet Then iRet = oCIITem.nSetValue("UseInPO$", IIf(bUseInPO, "Y", "N"))
            If iRet Then iRet = oCIITem.nSetValue("UseInBM$", IIf(bUseInBM, "Y", "N"))
            ' Optional fields use a different test: they are skipped when the argument is null or
            ' empty, and otherwise run whenever iRet differs from pcPVXFailure rather than only
            ' when it is nonzero.
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sProductLine) Then iRet = oCIITem.nSetValue("ProductLine$", Left(sProductLine, LenCIProductLineCode))
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sProductType) Then iRet = oCIITem.nSetValue("ProductType$", Left(sProductType, LenCIProductTypeCode))
            ' Valuation is sent only when positive, as its digit string (3 becomes "3"); zero
            ' leaves the field unset here.
            If iRet <> pcPVXFailure And iValuation > 0 Then iRet = oCIITem.nSetValue("Valuation$", iValuation.ToString())
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sSalesUOMCode) Then iRet = oCIITem.nSetValue("SalesUnitOfMeasure$", sSalesUOMCode)
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sPurchaseUOMCode) Then iRet = oCIITem.nSetValue("PurchaseUnitOfMeasure$", sPurchaseUOMCode)
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sStandardUOMCode) Then iRet = oCIITem.nSetValue("StandardUnitOfMeasure$", sStandardUOMCode)
            If iRet Then iRet = oCIITem.nSetValue("DropShip$", "N")
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sPriceCode) Then iRet = oCIITem.nSetValue("PriceCode$", sPriceCode)
            If iRet Then iRet = oCIITem.nSetValue("AllowTradeDiscount$", IIf(bAllowTradeDiscount, "Y", "N"))
            If iRet Then iRet = oCIITem.nSetValue("AllowReturns$", IIf(bAllowReturns, "Y", "N"))
            If iRet Then iRet = oCIITem.nSetValue("AllowBackOrders$", IIf(bAllowBackOrders, "Y", "N"))
            If iRet Then iRet = oCIITem.nSetValue("AllocateLandedCost$", IIf(bAllocateLandedCost, "Y", "N"))
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sWarrantyCode) Then iRet = oCIITem.nSetValue("WarrantyCode$", sWarrantyCode)
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sSalesTaxClass) Then iRet = oCIITem.nSetValue("TaxClass$", sSalesTaxClass)
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sPurchaseTaxClass) Then iRet = oCIITem.nSetValue("PurchasesTaxClass$", sPurchaseTaxClass)
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sDefaultWarehouse) Then iRet = oCIITem.nSetValue("DefaultWarehouseCode$", sDefaultWarehouse)
            If iRet Then iRet = oCIITem.nSetValue("SaleMethod$", "N")
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sRestockingMethodCode) Then iRet = oCIITem.nSetValue("RestockingMethod$", sRestockingMethodCode)
            ' Unlike the other optional text fields, the inventory cycle is sent even when it is
            ' empty.
            If iRet Then iRet = oCIITem.nSetValue("InventoryCycle$", sInventoryCycle)
            If iRet <> pcPVXFailure And Not String.IsNullOrEmpty(sProcurementType) Then iRet = oCIITem.nSetValue("ProcurementType$", sProcurementType)
            If iRet Then iRet = oCIITem.nSetValue("PlannedByMRP$", "N")
            If iRet Then iRet = oCIITem.nSetValue("SetupCharge$", "N")
            ' Numeric fields use names without the $ suffix and receive the Single values
            ' directly, so omitted amounts are sent as 0.
            If iRet Then iRet = oCIITem.nSetValue("StandardUnitCost", sUnitCost)
            If iRet Then iRet = oCIITem.nSetValue("StandardUnitPrice", sUnitPrice)
            If iRet Then iRet = oCIITem.nSetValue("SuggestedRetailPrice", sUnitRRP)
            If iRet Then iRet = oCIITem.nSetValue("Volume", sVolume)

            If iRet Then iRet = oCIITem.nWrite()

            ' This is the only point where a return code raises an error; the Throw is caught by
            ' the Catch below.
            If iRet = pcPVXFailure Then
                Throw New ApplicationException("An error occurred creating the C/I Item in Sage MAS.")
            End If

            bResult = True

        Catch ex As Exception
            Dim s As String = "Fatal Error creating C/I Item in Sage MAS."
            If bObjectCreated Then
                s &= vbCrLf & vbCrLf & oCIITem.sLastErrorNum & " - " & oCIITem.sLastErrorMsg
            End If
            ' bResult was never set to True on this path, so the function returns False if
            ' ErrorHandler returns.
            ErrorHandler(s, ex)
        Finally
            ' The business object is released on both success and failure; the flag prevents
            ' calling DropObject on Nothing.
            If bObjectCreated Then Call oCIITem.DropObject()
            oCIITem = Nothing
        End Try

        Return bResult

    End Function

End Class
