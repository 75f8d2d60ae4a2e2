' Wraps a late-bound COM automation object for the quoting application and reads or writes the
' header and line-item fields of its active document. Nearly every method first asks DocFunctions
' for the active document index and treats -1 as no document, returning a neutral value (False, an
' empty string or -1) without touching the document further. The two macro parsers replace &QWDH_
' and &QWDI_ tokens in text with live field values. LoadDocument is the main consumer: it reads
' the header, picks the tax code from the ship-to country and config options, fills four contact
' records through GetContactInfo, then turns each line item into a hit Document line. Every call
' goes through m_qwapp, so the constructor must have attached before any other member is used, and
' Dispose only drops that reference.
Imports System.Double
Imports System.IO
Imports System.Runtime.InteropServices
Imports hit.Document
Imports hit.Shared
Imports hit.CRM

Namespace QuoteWerks
Public Class Application

    ''' <summary>
    ''' Declared As Object, so every member call on it is bound at run time, which needs Option
    ''' Strict Off. A misspelled member name compiles and fails only when that line runs.
    ''' </summary>
    Private m_qwapp As Object

    ''' <summary>
    ''' LoadDocument compares this threshold with GetVersionMajor to decide whether to read
    ''' ShippingCost. Nothing in this class assigns it, so it holds the Single default of 0 unless a
    ''' caller sets it first.
    ''' </summary>
    Public Property QWVersionMajor47 As Single
    Public Property QWVersionMajor46 As Single
    Public Property QWVersionMajor45 As Single
    Public Property QWVersionMajor40 As Single

    ''' <summary>
    ''' Attaches to the running QuoteWerks; where no running instance can be attached to, gets the
    ''' application object that its ProgId creates.
    ''' </summary>
    Public Sub New()
        Try
            ' GetObject with an empty path and a ProgId attaches to a running instance. It throws
            ' when there is none, and the Catch turns that into the create path below.
            m_qwapp = GetObject(, "QuoteWerks.Application")
        Catch ex As Exception
            ' A failure here is not caught, so it propagates out of New and no instance is
            ' returned.
            m_qwapp = CreateObject("QuoteWerks.Application")
        End Try
    End Sub

    Public Sub Dispose()
        ' The class does not implement IDisposable, so a Using block will not call this. Any later
        ' member call on the same instance makes a late-bound call on Nothing and throws
        ' NullReferenceException.
        m_qwapp = Nothing
    End Sub

    Public Function IsDocActive() As Boolean
        Dim bret As Boolean

        bret = False
        ' The index comes back untyped from COM, so CInt forces it to a number. Only -1 means no
        ' document is open.
        If CInt(m_qwapp.DocFunctions.GetActiveDocumentIndex) <> -1 Then
            bret = True
        End If

        Return bret
    End Function

    Public Function IsInvoiceActive() As Boolean
        Dim bret As Boolean
        Dim qwdocfunc As Object

        bret = False
        qwdocfunc = m_qwapp.DocFunctions
        If CInt(qwdocfunc.GetActiveDocumentIndex) <> -1 Then
            ' Only a DocType equal to the literal INVOICE counts. Any other type, or no active
            ' document, returns False.
            If qwdocfunc.GetDocumentHeaderValue("DocType") = "INVOICE" Then
                bret = True
            End If
        End If
        qwdocfunc = Nothing

        Return bret
    End Function

    ''' <summary>
    ''' The parameter is ByRef but never changed. Without an active document the result is an empty
    ''' string and no header lookup is made.
    ''' </summary>
    Public Function GetActiveDocValue(ByRef sField As String) As String
        Dim docvalue As String
        docvalue = ""
        Dim qwdocfunc As Object

        qwdocfunc = m_qwapp.DocFunctions
        If CInt(qwdocfunc.GetActiveDocumentIndex) <> -1 Then
            docvalue = qwdocfunc.GetDocumentHeaderValue(sField)
        End If
        qwdocfunc = Nothing

        Return docvalue
    End Function

    ''' <summary>
    ''' The third argument is always True. A return value of 0 counts as success, and any other
    ''' value, or no active document, gives False.
    ''' </summary>
    Public Function SetActiveDocValue(ByRef sField As String, ByRef sValue As String) As Boolean
        Dim bret As Boolean
        Dim qwdocfunc As Object
        Dim oRetVal As Object

        bret = False
        qwdocfunc = m_qwapp.DocFunctions
        If CInt(qwdocfunc.GetActiveDocumentIndex) <> -1 Then
            oRetVal = qwdocfunc.SetDocumentHeaderValue(sField, sValue, True)
            If oRetVal = 0 Then
                bret = True
            End If
        End If
        qwdocfunc = Nothing

        Return bret
    End Function

    ''' <summary>
    ''' The overload is picked from the declared type of the caller's variable. A Boolean variable
    ''' lands here and passes the Boolean straight to SetDocumentHeaderValue.
    ''' </summary>
    Public Function SetActiveDocValue(ByRef sField As String, ByRef bValue As Boolean) As Boolean
        Dim bret As Boolean
        Dim qwdocfunc As Object
        Dim oRetVal As Object

        bret = False
        qwdocfunc = m_qwapp.DocFunctions
        If CInt(qwdocfunc.GetActiveDocumentIndex) <> -1 Then
            oRetVal = qwdocfunc.SetDocumentHeaderValue(sField, bValue, True)
            If oRetVal = 0 Then
                bret = True
            End If
        End If
        qwdocfunc = Nothing

        Return bret
    End Function

    Public Function IsActiveDocDirty() As Boolean
        Dim bret As Boolean

        bret = False
        If CInt(m_qwapp.DocFunctions.GetActiveDocumentIndex) <> -1 Then
            ' DocumentChanged is read only when a document is active. Otherwise the result stays
            ' False, the same as a clean document.
            bret = m_qwapp.DocFunctions.DocumentChanged
        End If

        Return bret
    End Function

    ''' <summary>
    ''' Replaces every &amp;QWDH_name token whose name is in the list below with the current header
    ''' value. Matching is case-insensitive, so &amp;qwdh_docno also works. Tokens whose name is not
    ''' in the list are left unchanged, and the input is returned untouched when no document is
    ''' active.
    ''' </summary>
    Public Function ParseMacroString(ByRef s As String) As String
        Dim str As String
        Dim i As Integer
        Dim qwstr() As String
        Dim sSearch As String
        Dim sValue As String
        Dim qwdocfunc As Object

        ' Where one name begins with another, the longer one comes first (SoldToPhoneExt before
        ' SoldToPhone, CreatedBy before Created). This way &QWDH_SoldToPhoneExt is replaced whole
        ' and not split into the phone value followed by Ext.
        qwstr = Split("DocNo,DocName,DocDate,DocDueDate,DocType,DocStatus,SalesRep,ProjectNo,ShipVia,FOB,Terms,SoldToPONumber,ExchangeRate,IntroductionNotes,ClosingNotes,InternalNotes,PurchasingNotes,SubTotal,LocalTax,GSTTax,TotalTax,CreatedBy,Created,LastModified,ConvertedOn,ConvertedRef,ConvertedBy,CustomText01,CustomText02,CustomText03,CustomText04,CustomText05,CustomText06,CustomText07,CustomText08,CustomText09,CustomText10,CustomText11,CustomText12,CustomText13,CustomText14,CustomText15,CustomText16,CustomNumber01,CustomNumber02,CustomDate01,CustomDate02,SoldToCompany,SoldToContact,SoldToTitle,SoldToAddress1,SoldToAddress2,SoldToAddress3,SoldToCity,SoldToState,SoldToPostalCode,SoldToCountry,SoldToEmail,SoldToPhoneExt,SoldToPhone,SoldToFaxExt,SoldToFax,ShipToCompany,ShipToContact,ShipToTitle,ShipToAddress1,ShipToAddress2,ShipToAddress3,ShipToCity,ShipToState,ShipToPostalCode,ShipToCountry,ShipToEmail,ShipToPhoneExt,ShipToPhone,ShipToFaxExt,ShipToFax,BillToCompany,BillToContact,BillToTitle,BillToAddress1,BillToAddress2,BillToAddress3,BillToCity,BillToState,BillToPostalCode,BillToCountry,BillToEmail,BillToPhoneExt,BillToPhone,BillToFaxExt,BillToFax,ContractStartDate,ContractEndDate", ",")

        Dim qwstr_low As Integer
        Dim qwstr_high As Integer

        qwstr_low = qwstr.GetLowerBound(0)
        qwstr_high = qwstr.GetUpperBound(0)

        str = s

        qwdocfunc = m_qwapp.DocFunctions
        ' The variable i first holds the active index as a no-document check, then is reused as
        ' the loop counter.
        i = qwdocfunc.GetActiveDocumentIndex
        If i <> -1 Then
            For i = qwstr_low To qwstr_high
                sSearch = "&QWDH_" & qwstr(i)
                ' The header is queried only for names whose token appears in the text. Replace
                ' then swaps every occurrence in one pass. The string is rescanned on each later
                ' iteration, so a value that itself contains a later token would also be expanded.
                If InStr(str, sSearch, CompareMethod.Text) > 0 Then
                    sValue = qwdocfunc.GetDocumentHeaderValue(qwstr(i))
                    str = Replace(str, sSearch, sValue, , , CompareMethod.Text)
                End If
            Next
        End If
        qwdocfunc = Nothing

        Return str
    End Function

    ''' <summary>
    ''' Does the same as ParseMacroString for &amp;QWDI_ tokens. It reads values from the given row
    ''' through LineItemGetValue, and LoadDocument addresses rows with this same call, counting from
    ''' 0 to count-1. The row is passed on unchanged.
    ''' </summary>
    Public Function ParseMacroStringItem(ByRef s As String, ByRef row As Integer) As String
        Dim rstr As String
        Dim i As Integer
        Dim qwstr() As String
        Dim sSearch As String
        Dim sValue As String
        Dim qwitemfunc As Object

        ' As in the header list, longer names come before names that are their prefixes:
        ' ManufacturerPartNumber before Manufacturer, UnitOfMeasureFactor before UnitOfMeasure,
        ' VendorPartNumber before Vendor.
        qwstr = Split("AlternateExtendedCost,AlternateExtendedList,AlternateExtendedPrice,AlternateSalesTax,AlternateShippingAmount,AlternateUnitCost,AlternateUnitList,AlternateUnitPrice,AttributesCustom,BackOrderedDate,BackOrderedQty,BackOrderExpectedDate,CloseProbability,CMOppRecID,Comment,CostModifier,CustomDate01,CustomDate02,CustomDate03,CustomDate04,CustomDate05,CustomMemo01,CustomMemo02,CustomMemo03,CustomMemo04,CustomMemo05,CustomNumber01,CustomNumber02,CustomNumber03,CustomNumber04,CustomNumber05,CustomText01,CustomText02,CustomText03,CustomText04,CustomText05,CustomText06,CustomText07,CustomText08,CustomText09,CustomText10,CustomText11,CustomText12,CustomText13,CustomText14,CustomText15,CustomText16,CustomText17,CustomText18,CustomText19,CustomText20,Description,DocID,DUI,ExtendedCost,ExtendedDescription,ExtendedList,ExtendedPrice,ExtendedWeight,ExtraDate01,ExtraDbl01,ExtraLng01,ExtraLogic01,ExtraMemo01,ExtraText01,ExtraText02,FontAttributes,Formula,GroupTag,ID,InternalPartNumber,ItemType,LineAttributes,LineNumber,LineType,ManufacturerPartNumber,Manufacturer,Notes,OrderDate,PONumber,PriceModifier,PriceProfile,QtyBase,QtyGroupMultiplier,QtyMultiplier1,QtyMultiplier2,QtyMultiplier3,QtyMultiplier4,QtyTotal,ReceivedDate,RecLastModified,ReplicationID,Result,SalesTax,SerialNumber,ShippingAmount,Style,Tag,TaxCode,TaxRate,UnitCost,UnitList,UnitOfMeasureFactor,UnitOfMeasure,UnitOfPricingFactor,UnitOfPricing,UnitPrice,UnitWeight,VendorPartNumber,Vendor", ",")
        Dim qwstr_low As Integer
        Dim qwstr_high As Integer

        qwstr_low = qwstr.GetLowerBound(0)
        qwstr_high = qwstr.GetUpperBound(0)

        rstr = s

        qwitemfunc = m_qwapp.ItemFunctions
        i = qwitemfunc.LineItemCount
        ' The guard here tests LineItemCount against -2 rather than the active document index.
        ' Only that exact value skips substitution.
        If i <> -2 Then
            For i = qwstr_low To qwstr_high
                sSearch = "&QWDI_" & qwstr(i)
                If InStr(rstr, sSearch, CompareMethod.Text) > 0 Then
                    sValue = qwitemfunc.LineItemGetValue(row, qwstr(i))
                    rstr = Replace(rstr, sSearch, sValue, , , CompareMethod.Text)
                End If
            Next
        End If
        qwitemfunc = Nothing

        Return rstr
    End Function

    Public Function GetActiveSelectedRows() As String
        Dim selectedRowStr As String
        Dim qwdocfunc As Object
        Dim qwitemfunc As Object

        selectedRowStr = ""
        qwdocfunc = m_qwapp.DocFunctions
        If CInt(qwdocfunc.GetActiveDocumentIndex) <> -1 Then
            qwitemfunc = m_qwapp.ItemFunctions
            ' Returns the selection exactly as the COM call gives it, or an empty string without a
            ' document. LoadDocument stores it on the Document and reads it by line position.
            selectedRowStr = qwitemfunc.LineItemGetSelectedRows
        End If

        Return selectedRowStr
    End Function

    Public Function GetActiveLineItemCount() As Integer
        Dim lineItemCount As Integer
        Dim qwdocfunc As Object
        Dim qwitemfunc As Object

        ' The -1 result when no document is active makes LoadDocument's loop run from 0 to -2, so
        ' no lines are added.
        lineItemCount = -1
        qwdocfunc = m_qwapp.DocFunctions
        If CInt(qwdocfunc.GetActiveDocumentIndex) <> -1 Then
            qwitemfunc = m_qwapp.ItemFunctions
            lineItemCount = qwitemfunc.LineItemCount
        End If

        Return lineItemCount
    End Function

    Public Function GetActiveLineItemValue(ByRef iRow As Integer, ByRef sField As String) As String
        Dim lineItemValue As String
        Dim qwdocfunc As Object
        Dim qwitemfunc As Object

        lineItemValue = ""
        qwdocfunc = m_qwapp.DocFunctions
        If CInt(qwdocfunc.GetActiveDocumentIndex) <> -1 Then
            qwitemfunc = m_qwapp.ItemFunctions
            ' The value is typed as String. LoadDocument assigns it straight to Integer and Single
            ' variables, so text that will not convert, including an empty string, raises
            ' InvalidCastException there.
            lineItemValue = qwitemfunc.LineItemGetValue(iRow, sField)
        End If

        Return lineItemValue
    End Function

    ''' <summary>
    ''' Each field costs one GetActiveDocValue call, which checks the active document again every
    ''' time. With no document every field ends up empty, and the method still returns True. If con
    ''' is Nothing, the first property assignment throws.
    ''' </summary>
    Public Function GetContactInfo(ByRef con As Contact, ByRef prefix As String) As Boolean
        ' Get contact information from currently loaded QuoteWerks Document. Prefix argument can be set to SoldTo, ShipTo or BillTo as required.
        Dim bret As Boolean
        Dim strQW As String
        Dim strHit As String

        bret = False

        ' Due to differing naming conventions between the CRM and QuoteWerks the entire name is loaded into the "full name" variable of the CRM contact record.
        con.FirstName = ""
        con.LastName = ""
        strHit = prefix + "Contact"
        strQW = GetActiveDocValue(strHit)
        ' IIf turns a Nothing result into an empty string, so no contact field is left as Nothing.
        ' Both branches are evaluated, which is harmless here.
        con.FullName = IIf(String.IsNullOrEmpty(strQW), "", strQW)

        ' This data is not available through the QuoteWerks API.
        con.Salutation = ""
        con.CompanyID = ""
        con.CompanyCode = ""
        con.CompanyAccount = ""
        strHit = prefix + "Company"
        strQW = GetActiveDocValue(strHit)
        con.CompanyName = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "Title"
        strQW = GetActiveDocValue(strHit)
        con.Position = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        con.Department = ""
        con.AddressFromSage = False
        strHit = prefix + "Address1"
        strQW = GetActiveDocValue(strHit)
        con.Address1 = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "Address2"
        strQW = GetActiveDocValue(strHit)
        con.Address2 = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "Address3"
        strQW = GetActiveDocValue(strHit)
        con.Address3 = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "City"
        strQW = GetActiveDocValue(strHit)
        ' City goes into Address4 and State into Address5, so the CRM contact uses numbered
        ' address lines for the whole postal address.
        con.Address4 = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "State"
        strQW = GetActiveDocValue(strHit)
        con.Address5 = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "PostalCode"
        strQW = GetActiveDocValue(strHit)
        con.Postcode = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "Country"
        strQW = GetActiveDocValue(strHit)
        con.Country = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        con.CountryCode = ""
        strHit = prefix + "Email"
        strQW = GetActiveDocValue(strHit)
        con.Email = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        con.Email2 = ""
        strHit = prefix + "Phone"
        strQW = GetActiveDocValue(strHit)
        con.Phone = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "PhoneExt"
        strQW = GetActiveDocValue(strHit)
        con.PhoneExt = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        ' The second set of contact numbers available in Sage is not used in QuoteWerks.
        con.Phone2 = ""
        con.Phone2Ext = ""
        con.Mobile = ""
        strHit = prefix + "Fax"
        strQW = GetActiveDocValue(strHit)
        con.Fax = IIf(String.IsNullOrEmpty(strQW), "", strQW)
        strHit = prefix + "FaxExt"
        strQW = GetActiveDocValue(strHit)
        con.FaxExt = IIf(String.IsNullOrEmpty(strQW), "", strQW)

        ' No field is checked for content, so True only means the method ran to the end. Errors
        ' show up as exceptions, not a False result.
        bret = True

        Return bret
    End Function

    ''' <summary>
    ''' Builds a new Document, assigns it to doc and fills it from the active document. The optional
    ''' string parameters name the header prefixes and line-item fields to read, so the field
    ''' mapping can change without code changes. The method returns True or throws; there is no path
    ''' that returns False.
    ''' </summary>
    Public Function LoadDocument(ByRef doc As hit.Document.Document, ByRef strChargeFilter() As String, ByRef strChargeFilters As String, confmain As hit.Shared.Config.Settings, strCountryEuroVariants As String, strCountryUKVariants As String,
                                 Optional ByRef strSoldTo As String = "SoldTo", Optional ByRef strShipTo As String = "ShipTo", Optional ByRef strBillTo As String = "BillTo",
                                 Optional ByRef strProductCodeSales As String = "ManufacturerPartNumber", Optional ByRef strProductDescriptionSales As String = "Description",
                                 Optional ByRef strProductCodePurchase As String = "ManufacturerPartNumber", Optional ByRef strProductDescriptionPurchase As String = "Description",
                                 Optional ByRef strProductVendorField As String = "Vendor", Optional ByRef strProductCommentSales As String = "", Optional ByRef strProductCommentPurchase As String = "", Optional ByRef strNominalCodeSales As String = "", Optional ByRef strNominalCodePurchase As String = "", Optional ByRef strDepartmentNumber As String = "", Optional ByRef blnCarriageTaxablePurchase As Boolean = True, Optional ByRef blnUseAlternateCurrency As Boolean = False, Optional ByRef strPOShipTo As String = "ShipTo") As Boolean

        ' Retrieve header information from Quotewerks document
        Dim bret As Boolean

        Dim i As Integer
        Dim strQW As String
        Dim strWork As String
        ' Today's date fills two constructor slots, next to the document's own date and due date.
        Dim docDate As Date = Date.Today
        Dim strDocNo As String
        Dim strDocName As String
        Dim dtmDocDate As Date
        Dim dtmDocDueDate As Date
        Dim strDocType As String
        Dim strDocStatus As String
        Dim strPONumber As String
        Dim strShipVia As String
        Dim strFOB As String
        Dim strTerms As String
        Dim docLocalTaxRate As Single
        Dim strSalesRep As String
        Dim docShippingAmount As Single
        Dim docShippingCost As Single
        Dim strCountryVariants() As String
        Dim blnFinalIsEuroCountry As Boolean
        Dim blnFinalIsUKCountry As Boolean
        Dim strCountryVariable As String
        Dim iVariantsUpper As Integer
        Dim iQWLineType As Integer
        Dim strItemCode As String
        Dim strDescription As String
        Dim strComment As String
        Dim strProductCode As String
        Dim strCommentPurchase As String
        Dim docTaxRate As Single
        Dim docQtyInSage As Single
        Dim docQtyGroupMultiplier As Single
        Dim docUnitPriceSales As Single
        Dim docUnitPricePurchase As Single
        Dim docLineTotalSales As Single
        Dim docLineTotalPurchase As Single
        Dim docLineTaxable As Boolean
        Dim docLineAttribute As Integer
        Dim strDescriptionPurchase As String
        Dim docCostModifier As String
        Dim docPriceModifier As String
        Dim docSalesTax As Single
        Dim strVendorCode As String
        Dim iLineIsSelected As Boolean
        Dim iHitLineAttribute As hit.Document.hitLineAttribute
        Dim iHitLineType As hit.Document.hitLineType

        Dim sngCarriageTaxPurchase As Single
        Dim sngCarriagePurchase As Single

        strQW = "DocNo"
        ' DocNo is not normalised with IIf like the other header fields, so it goes to the
        ' constructor exactly as returned.
        strDocNo = GetActiveDocValue(strQW)

        strQW = "DocName"
        strWork = GetActiveDocValue(strQW)
        strDocName = IIf(String.IsNullOrEmpty(strWork), "", strWork)

        strQW = "DocDate"
        strWork = GetActiveDocValue(strQW)
        ' An empty date leaves dtmDocDate at the Date default. A non-empty value that IsDate
        ' rejects throws before doc is reassigned, so the caller's variable keeps its old value.
        ' IsDate and the implicit conversion both use the current culture.
        If Not String.IsNullOrEmpty(strWork) Then
            If IsDate(strWork) Then
                dtmDocDate = strWork
            Else
                Throw New ApplicationException("The Document Date value must be in a date format.")
            End If
        End If

        strQW = "DocDueDate"
        strWork = GetActiveDocValue(strQW)
        If Not String.IsNullOrEmpty(strWork) Then
            If IsDate(strWork) Then
                dtmDocDueDate = strWork
            Else
                Throw New ApplicationException("The Document Due Date value must be in a date format.")
            End If
        End If

        strQW = "DocType"
        strWork = GetActiveDocValue(strQW)
        strDocType = IIf(String.IsNullOrEmpty(strWork), "", strWork)

        strQW = "DocStatus"
        strWork = GetActiveDocValue(strQW)
        strDocStatus = IIf(String.IsNullOrEmpty(strWork), "", strWork)

        strQW = "SoldToPONumber"
        strWork = GetActiveDocValue(strQW)
        strPONumber = IIf(String.IsNullOrEmpty(strWork), "", strWork)

        strQW = "ShipVia"
        strWork = GetActiveDocValue(strQW)
        strShipVia = IIf(String.IsNullOrEmpty(strWork), "", strWork)

        strQW = "FOB"
        strWork = GetActiveDocValue(strQW)
        strFOB = IIf(String.IsNullOrEmpty(strWork), "", strWork)

        strQW = "Terms"
        strWork = GetActiveDocValue(strQW)
        strTerms = IIf(String.IsNullOrEmpty(strWork), "", strWork)

        strQW = "LocalTaxRate"
        strWork = GetActiveDocValue(strQW)
        If String.IsNullOrEmpty(strWork) Then
            docLocalTaxRate = 0
        Else
            ' The header stores the rate as a fraction, and the Document takes a percentage: 0.2
            ' becomes 20.
            docLocalTaxRate = CSng(strWork) * 100
        End If

        strQW = "SalesRep"
        strWork = GetActiveDocValue(strQW)
        strSalesRep = IIf(String.IsNullOrEmpty(strWork), "", strWork)

        strQW = "ShippingAmount"
        strWork = GetActiveDocValue(strQW)
        ' IIf returns an Object, either 0 or the text, which is then converted to Single.
        ' Non-numeric text throws InvalidCastException.
        docShippingAmount = IIf(String.IsNullOrEmpty(strWork), 0, strWork)

        ' ShippingCost not supported until QW4.7
        docShippingCost = 0
        ' Below the threshold ShippingCost is never requested, and the 0 set above goes to the
        ' Document.
        If GetVersionMajor() >= QWVersionMajor47 Then
            strQW = "ShippingCost"
            strWork = GetActiveDocValue(strQW)
            docShippingCost = IIf(String.IsNullOrEmpty(strWork), 0, strWork)
        End If

        ' The currency code GBP and the other literal arguments are passed the same way for every
        ' document, whatever the document's own currency.
        doc = New hit.Document.Document(strDocName, strDocNo, "NEW", "", docDate, docDate, dtmDocDate, dtmDocDueDate, strDocType, strDocStatus, strShipVia, strFOB, strTerms, strPONumber, docLocalTaxRate, strSalesRep, "GBP", 1, docShippingAmount, docShippingCost, 0)
        ' String.Compare with ignoreCase True accepts True in any letter case. The VatNoRefField
        ' option gives the name of the header field that holds the VAT number.
        If String.Compare(confmain.GetOption("VatRefInQW"), "True", True) = 0 Then
            doc.VATNumber = GetActiveDocValue(confmain.GetOption("VatNoRefField"))
        End If

        blnFinalIsEuroCountry = False
        'Added 23/02/2021 as there may be other reasons why the tax code shouldn't be applied.
        blnFinalIsUKCountry = False

        Dim docTaxNumber As Double
        docTaxNumber = 1 + (docLocalTaxRate / 100)

        ' The tax decision uses the country of the ship-to prefix, not the purchase-order ship-to
        ' prefix.
        strCountryVariable = strShipTo + "Country"
        strQW = GetActiveDocValue(strCountryVariable)

        If String.Compare(confmain.GetOption("EnableEuroTaxCode"), "True", True) = 0 Then
            ' The variant list is split on the pipe character, and each entry must equal the whole
            ' country, ignoring case. A list with an empty entry, such as one ending in a pipe,
            ' matches a blank country.
            strCountryVariants = Split(strCountryEuroVariants, "|")
            iVariantsUpper = strCountryVariants.GetUpperBound(0)

            For i = 0 To iVariantsUpper
                If String.Compare(IIf(String.IsNullOrEmpty(strQW), "", strQW), strCountryVariants(i), True) = 0 Then
                    blnFinalIsEuroCountry = True
                    Exit For
                End If
            Next

            'Added 23/02/2021 as there may be other reasons why the tax code shouldn't be applied.
            strCountryVariants = Split(strCountryUKVariants, "|")
            iVariantsUpper = strCountryVariants.GetUpperBound(0)

            For i = 0 To iVariantsUpper
                ' A country found in both lists sets both flags. The check below then gives the UK
                ' list priority over the Euro list.
                If String.Compare(IIf(String.IsNullOrEmpty(strQW), "", strQW), strCountryVariants(i), True) = 0 Then
                    blnFinalIsUKCountry = True
                    Exit For
                End If
            Next
        End If

        ' The Euro tax code needs all three conditions: a Euro match, a non-empty VATNumber and no
        ' UK match. VATNumber is read from the document only when VatRefInQW is enabled.
        If blnFinalIsEuroCountry And Not String.IsNullOrEmpty(doc.VATNumber) And Not blnFinalIsUKCountry Then
            ' Overide StandardTaxCode for ShipTo Country = Euro variant and Customer has EU VAT number
            doc.DocTaxCode = confmain.GetOption("EuroTaxCode")
            doc.DocTaxRate = 0
        End If

        'Added 23/02/2021 Virgin Islands (British) not in EU but not UK either
        If String.Compare(confmain.GetOption("EnableEuroTaxCode"), "True", True) = 0 Then
            ' Countries in neither list get ZeroRatedTaxCode at rate 0; an empty country keeps the
            ' default. This must run before the line loop, because every line takes its tax rate
            ' from doc.DocTaxRate.
            If Not blnFinalIsEuroCountry And Not blnFinalIsUKCountry And Not String.IsNullOrEmpty(strQW) Then
                ' Overide StandardTaxCode for Other countries e.g. Isle of Man
                doc.DocTaxCode = confmain.GetOption("ZeroRatedTaxCode")
                doc.DocTaxRate = 0
            End If
        End If


        ' Selected Rows
        doc.SelectedLineItemsList = GetActiveSelectedRows()

        ' Sold To Details
        GetContactInfo(doc.ContactSoldAddress, strSoldTo)

        ' Ship Details
        GetContactInfo(doc.ContactDelAddress, strShipTo)

        ' Bill To Details
        GetContactInfo(doc.ContactAddress, strBillTo)

        ' PO Ship Details
        If Not String.IsNullOrEmpty(strPOShipTo) Then
            ' An empty purchase-order prefix skips this lookup, and POShipAddress keeps whatever
            ' the new Document gave it.
            GetContactInfo(doc.POShipAddress, strPOShipTo)
        End If

        ' Line items
        For i = 0 To GetActiveLineItemCount() - 1
            strQW = "LineType"
            ' LineType comes back as text and is converted to Integer to match against the
            ' Config.hitLineType values in the Select below. Non-numeric text throws.
            iQWLineType = GetActiveLineItemValue(i, strQW)

            Dim int_linenumber = i + 1



            strItemCode = GetActiveLineItemValue(i, strProductCodeSales)

            strDescription = GetActiveLineItemValue(i, strProductDescriptionSales)

            ' With no sales comment field configured, the sales description is used as the
            ' comment.
            If String.IsNullOrEmpty(strProductCommentSales) Then
                strComment = strDescription
            Else
                strComment = GetActiveLineItemValue(i, strProductCommentSales)
            End If

            strProductCode = GetActiveLineItemValue(i, strProductCodePurchase)

            strDescriptionPurchase = GetActiveLineItemValue(i, strProductDescriptionPurchase)

            ' With no purchase description field configured, the sales description is used. The
            ' purchase comment below then falls back to this result.
            If String.IsNullOrEmpty(strProductDescriptionPurchase) Then
                strDescriptionPurchase = strDescription
            Else
                strDescriptionPurchase = GetActiveLineItemValue(i, strProductDescriptionPurchase)
            End If

            If String.IsNullOrEmpty(strProductCommentPurchase) Then
                strCommentPurchase = strDescriptionPurchase
            Else
                strCommentPurchase = GetActiveLineItemValue(i, strProductCommentPurchase)
            End If

            strQW = "TaxCode"
            ' Only the exact value N marks a line as non-taxable. Any other tax code, including an
            ' empty one, counts as taxable.
            docLineTaxable = IIf(GetActiveLineItemValue(i, strQW) = "N", False, True)

            strVendorCode = GetActiveLineItemValue(i, strProductVendorField)

            strQW = "LineAttributes"
            docLineAttribute = GetActiveLineItemValue(i, strQW)

            ' The alternate-currency switch changes all four price fields together, so unit prices
            ' and extended totals always come from the same currency.
            If blnUseAlternateCurrency Then
                strQW = "AlternateUnitCost"
                docUnitPricePurchase = GetActiveLineItemValue(i, strQW)

                strQW = "AlternateUnitPrice"
                docUnitPriceSales = GetActiveLineItemValue(i, strQW)

                strQW = "AlternateExtendedCost"
                docLineTotalPurchase = GetActiveLineItemValue(i, strQW)

                strQW = "AlternateExtendedPrice"
                docLineTotalSales = GetActiveLineItemValue(i, strQW)
            Else
                strQW = "UnitCost"
                docUnitPricePurchase = GetActiveLineItemValue(i, strQW)

                strQW = "UnitPrice"
                docUnitPriceSales = GetActiveLineItemValue(i, strQW)

                strQW = "ExtendedCost"
                docLineTotalPurchase = GetActiveLineItemValue(i, strQW)

                strQW = "ExtendedPrice"
                docLineTotalSales = GetActiveLineItemValue(i, strQW)
            End If

            strQW = "QtyTotal"
            docQtyInSage = GetActiveLineItemValue(i, strQW)

            strQW = "QtyGroupMultiplier"
            docQtyGroupMultiplier = GetActiveLineItemValue(i, strQW)

            strQW = "ShippingAmount"
            sngCarriagePurchase = GetActiveLineItemValue(i, strQW)

            sngCarriageTaxPurchase = IIf(blnCarriageTaxablePurchase, 0, Math.Round(sngCarriagePurchase * (doc.DocTaxRate / 100), 2))

            strQW = "CostModifier"
            docCostModifier = GetActiveLineItemValue(i, strQW)

            strQW = "PriceModifier"
            docPriceModifier = GetActiveLineItemValue(i, strQW)

            ' Reads the selection list at the same zero-based position i that was used for the
            ' line fields.
            iLineIsSelected = doc.SelectedLineItemsList(i)

            ' When charge filtering is enabled, any line whose sales item code equals an entry in
            ' the filter array is treated as a charge. This overrides the LineType read from the
            ' document.
            If String.Compare(strChargeFilters, "True", True) = 0 Then
                For Each strCharge In strChargeFilter
                    If strItemCode = strCharge Then
                        iQWLineType = Config.hitLineType.ltCharge
                        Exit For
                    End If
                Next
            End If

            ' Each branch copies doc.DocTaxRate into a local, passes the local to the Add call,
            ' then writes the local back to doc.DocTaxRate. Whatever the local holds after the
            ' call becomes the document rate for the next line.
            Select Case iQWLineType
                Case Config.hitLineType.ltProduct
                    iHitLineType = Config.hitLineType.ltProduct
                    iHitLineAttribute = docLineAttribute
                    docSalesTax = doc.DocTaxRate
                    doc.AddLineProduct(i, strItemCode, strDescription, docUnitPriceSales, docQtyInSage, docQtyGroupMultiplier, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docSalesTax, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docSalesTax
                    docLineAttribute = iHitLineAttribute
                Case Config.hitLineType.ltComment
                    iHitLineType = Config.hitLineType.ltComment
                    iHitLineAttribute = docLineAttribute
                    docSalesTax = doc.DocTaxRate
                    doc.AddLineComment(i, strItemCode, strDescription, docUnitPriceSales, docQtyInSage, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docSalesTax, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docSalesTax
                    docLineAttribute = iHitLineAttribute
                Case Config.hitLineType.ltSubProduct
                    iHitLineType = Config.hitLineType.ltSubProduct
                    iHitLineAttribute = docLineAttribute
                    docSalesTax = doc.DocTaxRate
                    doc.AddLineOther(i, iHitLineType, strItemCode, strDescription, docUnitPriceSales, docQtyInSage, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docSalesTax, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docSalesTax
                    docLineAttribute = iHitLineAttribute
                Case Config.hitLineType.ltGroup
                    ' The source group type is stored as a group header in the hit Document.
                    iHitLineType = Config.hitLineType.ltGroupHeader
                    iHitLineAttribute = docLineAttribute
                    docSalesTax = doc.DocTaxRate
                    doc.AddLineGroupHeader(i, strItemCode, strDescription, docUnitPriceSales, docQtyInSage, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docSalesTax, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docSalesTax
                    docLineAttribute = iHitLineAttribute
                Case Config.hitLineType.ltSubOption  'Lists all components of Bundles or Assemblies
                    iHitLineType = Config.hitLineType.ltSubOption
                    iHitLineAttribute = docLineAttribute
                    docSalesTax = doc.DocTaxRate
                    doc.AddLineOther(i, Config.hitLineType.ltSubOption, strItemCode, strDescription, docUnitPriceSales, docQtyInSage, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docSalesTax, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docSalesTax
                    docLineAttribute = iHitLineAttribute
                Case Config.hitLineType.ltDiscount
                    ' In the argument position where the product and comment branches pass
                    ' docQtyInSage, the discount branch passes 1. The document tax rate travels in
                    ' docTaxRate, while QtyTotal is not passed at all.
                    docSalesTax = 1
                    iHitLineAttribute = docLineAttribute
                    iHitLineType = Config.hitLineType.ltDiscount
                    docTaxRate = doc.DocTaxRate
                    doc.AddLineDiscount(i, strItemCode, strDescription, docUnitPriceSales, docSalesTax, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docTaxRate, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docTaxRate
                    docLineAttribute = iHitLineAttribute
                Case Config.hitLineType.ltCharge
                    ' The charge branch also passes 1 in the quantity position. Here the document
                    ' rate goes in docSalesTax, as it does in the product branches.
                    docTaxRate = 1
                    iHitLineAttribute = docLineAttribute
                    iHitLineType = Config.hitLineType.ltCharge
                    docSalesTax = doc.DocTaxRate
                    doc.AddLineCharge(i, strItemCode, strDescription, docUnitPriceSales, docTaxRate, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docSalesTax, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docSalesTax
                    docLineAttribute = iHitLineAttribute

                ' Provide support for unsupported types to ensure complete BOMs are captured.
                Case Config.hitLineType.ltSubOther
                    ' The raw numeric line type is kept as the hit line type, so lines of unknown
                    ' kind still reach the Document with their original value.
                    iHitLineType = iQWLineType
                    docTaxRate = 1
                    iHitLineAttribute = docLineAttribute
                    docSalesTax = doc.DocTaxRate
                    doc.AddLineOther(i, iHitLineType, strItemCode, strDescription, docUnitPriceSales, docTaxRate, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docSalesTax, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docSalesTax
                    docLineAttribute = iHitLineAttribute
                    iQWLineType = iHitLineType
                    ' The line is still added. The flag only records that at least one line of an
                    ' unsupported kind is present.
                    doc.UnsupportedLines = True
                Case Else
                    ' Any type not listed above follows the same path as ltSubOther: it is added
                    ' through AddLineOther with its raw type and sets UnsupportedLines.
                    iHitLineType = iQWLineType
                    docTaxRate = 1
                    iHitLineAttribute = docLineAttribute
                    docSalesTax = doc.DocTaxRate
                    doc.AddLineOther(i, iHitLineType, strItemCode, strDescription, docUnitPriceSales, docTaxRate, strComment, strProductCode, strDescriptionPurchase, strCommentPurchase, docUnitPricePurchase, docLineTotalPurchase, docLineTotalSales, iHitLineAttribute, docLineTaxable, docSalesTax, -1, strVendorCode, sngCarriagePurchase, -1, -1, docCostModifier, docPriceModifier, iLineIsSelected)
                    doc.DocTaxRate = docSalesTax
                    docLineAttribute = iHitLineAttribute
                    iQWLineType = iHitLineType
                    doc.UnsupportedLines = True
            End Select
        Next

        ' This uses the document rate as it stands after the last line. With CarriageTaxIDPurchase
        ' of 0 the result is 0; otherwise, for example, a carriage total of 40 at 20 percent gives
        ' 8.00, rounded to two places.
        doc.CarriageTaxPurchaseTotalFromCarrSum = IIf(doc.CarriageTaxIDPurchase = 0, 0, Math.Round((doc.CarriagePurchaseTotal * (doc.DocTaxRate / 100)), 2))
        bret = True

        Return bret

    End Function

    ''' <summary>
    ''' The COM property is read as text. Non-numeric text yields 0, so callers comparing against
    ''' version thresholds see the lowest possible version.
    ''' </summary>
    Public Function GetVersionMajor() As Single
        Dim ret As Single = 0.0
        Dim sTemp As String
        'Check the file version
        sTemp = m_qwapp.VersionMajor
        If IsNumeric(sTemp) Then
            ret = CSng(sTemp)
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Follows the same text-to-Single rule as GetVersionMajor, returning 0 for non-numeric text.
    ''' </summary>
    Public Function GetVersionMinor() As Single
        Dim ret As Single = 0.0
        Dim sTemp As String
        'Check the file version
        sTemp = m_qwapp.VersionMinor
        If IsNumeric(sTemp) Then
            ret = CSng(sTemp)
        End If
        Return ret
    End Function

End Class
End Namespace
