' Reads vendor, country, document and item data from Sage MAS through service objects that
' m_script.NewObject creates against the session m_ss. Each lookup creates one service, chains
' calls that stop once one returns pcPVXFailure, and in Finally drops the service only if it was
' created. If an exception occurs, the lookup passes a message to ErrorHandler, adding the
' service's last error number and text when the service exists. DocumentGetDetails runs several of
' these lookups in turn to fill a document's codes, and stops at the first missing tax code.
Imports hit.CRM
Imports hit.Document

Partial Public Class Functions
    Inherits Connection

#Region "A/P Functions"

#Region "Vendor Functions"

#Region "APVendorGetDetails"
    ''' <summary>
    ''' Looks the vendor up by con.CompanyID and hands each vendor field to nGetValue with the
    ''' matching field of con. Returns True only when the find and every read avoided pcPVXFailure.
    ''' After a failure, every later guard skips its call, so the remaining fields are not read.
    ''' </summary>
    Public Function APVendorGetDetails(ByRef con As Contact) As Boolean
        Dim oVendorSvc As Object
        Dim bAPVendorObtained As Boolean = False
        Dim bAPVendorGetDetails As Boolean = False

        Try
            Dim nRetVal As Integer = -1

            'create the vendor service object
            oVendorSvc = m_script.NewObject("ap_vendor_svc", m_ss)
            ' Set right after creation so that Catch and Finally touch the service only when it
            ' exists; if NewObject throws, the flag stays False and neither DropObject nor the
            ' error properties are called.
            bAPVendorObtained = True

            'find the requested vendor number
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nFind(con.CompanyID)
            'Vendor details
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("APDivisionNo$", con.CompanyDivision)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("VendorName$", con.CompanyName)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("AddressLine1$", con.Address1)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("AddressLine2$", con.Address2)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("AddressLine3$", con.Address3)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("City$", con.Address4)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("State$", con.Address5)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("ZipCode$", con.Postcode)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("CountryCode$", con.CountryCode)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("PrimaryContact$", con.FullName)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("TelephoneNo$", con.Phone)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("TelephoneExt$", con.PhoneExt)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("FaxNo$", con.Fax)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("EmailAddress$", con.Email)
            If nRetVal <> pcPVXFailure Then nRetVal = oVendorSvc.nGetValue("TaxSchedule$", con.TaxCode)
            ' A failed call raises no exception, so that path returns False without calling
            ' ErrorHandler.
            If nRetVal <> pcPVXFailure Then bAPVendorGetDetails = True
        Catch ex As Exception
            Dim sMsg As String = "Fatal Error getting A/P Vendor Details information from Sage MAS."
            ' The service's own error number and message are added below the fixed text, separated
            ' by a blank line.
            If bAPVendorObtained Then sMsg &= vbNewLine & vbNewLine & oVendorSvc.sLastErrorNum & " - " & oVendorSvc.sLastErrorMsg
            ErrorHandler(sMsg, ex)
        Finally
            'drop the vendor service object
            If bAPVendorObtained Then oVendorSvc.DropObject()
            oVendorSvc = Nothing
        End Try

        Return bAPVendorGetDetails

    End Function
#End Region


#End Region

#End Region

#Region "S/Y Functions"

#Region "Country Functions"

#Region "SYCountryGetCode"
    ''' <summary>
    ''' Looks a country up by name through the KCountryName index and returns its CountryCode$, or
    ''' the initial empty string when the index, the find or the read fails or throws.
    ''' </summary>
    Public Function SYCountryGetCode(ByRef sName As String) As String
        Dim oCountrySvc As Object
        Dim bSYCountryObtained As Boolean = False
        Dim sCode As String = ""

        Try
            Dim nRetVal As Integer = -1

            'create the service object
            oCountrySvc = m_script.NewObject("sy_country_svc", m_ss)
            bSYCountryObtained = True

            'set the "find by" index
            If nRetVal <> pcPVXFailure Then nRetVal = oCountrySvc.nSetIndex("KCountryName")

            'find the country
            If nRetVal <> pcPVXFailure Then nRetVal = oCountrySvc.nFind(sName)
            ' Runs only when the index switch and the find both succeeded; otherwise sCode keeps
            ' its empty start value.
            If nRetVal <> pcPVXFailure Then nRetVal = oCountrySvc.nGetValue("CountryCode$", sCode)
        Catch ex As Exception
            Dim sMsg As String = "Fatal Error getting S/Y Country Code information from Sage MAS."
            If bSYCountryObtained Then sMsg &= vbNewLine & vbNewLine & oCountrySvc.sLastErrorNum & " - " & oCountrySvc.sLastErrorMsg
            ErrorHandler(sMsg, ex)
        Finally
            'drop the service object
            If bSYCountryObtained Then oCountrySvc.DropObject()
            oCountrySvc = Nothing
        End Try

        Return sCode

    End Function
#End Region

#End Region

#End Region

#Region "Document Functions"

#Region "Get Details"
    ''' <summary>
    ''' Fills the document's codes from the billing customer named by doc.ContactAddress.CompanyID,
    ''' then resolves terms, ship via, salesperson, tax and country names to their codes. Returns
    ''' True only when the customer lookup succeeds and both tax lookups return a code.
    ''' </summary>
    Public Function DocumentGetDetails(ByRef doc As hit.Document.Document, ByRef sMatchShipViaField As String) As Boolean
        Dim bDetailsGetOK As Boolean = False

        Try
            'get the AR customer (billing contact) information
            Dim oARCustomer As New Contact
            With oARCustomer
                ' Only the company ID is set, so the customer lookup is keyed by that value alone.
                .CompanyID = doc.ContactAddress.CompanyID
            End With
            ' When the customer lookup fails, the document is left unchanged and the result is
            ' False.
            If ARCustomerGetDetails(oARCustomer) Then
                'default the doc tax code to that of the Billing Contact
                doc.ContactAddress.TaxCode = oARCustomer.TaxCode
                'get the AR customer country code
                doc.ContactAddress.CountryCode = SYCountryGetCode(doc.ContactAddress.Country)
                'get the doc terms codes
                doc.TermsCodeSales = ARTermsGetCode(doc.Terms)
                ' The same terms text is resolved twice, once against the A/R terms and once
                ' against the A/P terms.
                doc.TermsCodePurchase = APTermsGetCode(doc.Terms)
                'get the doc Ship Via Code
                doc.ShipViaCode = SOShippingRateGetCode(doc.ShipVia, sMatchShipViaField)

                'get the doc Sales Person Code within the Billing Contact's division
                doc.SoldByDivision = doc.ContactAddress.CompanyDivision
                ' The salesperson is looked up within the billing contact's division, which is
                ' also stored as SoldByDivision.
                doc.SoldByCode = ARSalesPersonGetCode(doc.ContactAddress.CompanyDivision, doc.SoldBy)
                'get the SY Sales tax code by the doc tax rate
                doc.DocTaxCode = SYSalesTaxGetCode(doc.DocTaxRate)

                ' An empty tax code throws. The Catch below reports it through ErrorHandler and
                ' the result is False, but the fields already set on doc stay filled.
                If String.IsNullOrEmpty(doc.DocTaxCode) Then
                    Throw New ApplicationException("A Tax Code for a Tax Rate of " & doc.DocTaxRate.ToString & "% could not be found in Sage MAS. Please check the QuoteWerks document Tax Rate is correct and/or add this Tax Rate to the Sage MAS Sales Tax Code list and try again.")
                End If

                'get the SY Sales tax schedule code by the Doc Tax Code
                doc.DocTaxScheduleCode = SYSalesTaxScheduleGetCode(doc.DocTaxCode)
                ' The schedule lookup depends on the tax code found above, so both checks must
                ' stay in this order.
                If String.IsNullOrEmpty(doc.DocTaxScheduleCode) Then
                    Throw New ApplicationException("A Tax Schedule Code for Tax Code '" & doc.DocTaxCode & "' could not be found in Sage MAS. Please check the QuoteWerks document Tax Rate is correct and/or add this Tax Code to a Sage MAS Sales Tax Schedule and try again.")
                End If

                'get the ship to country code
                doc.ContactDelAddress.CountryCode = SYCountryGetCode(doc.ContactDelAddress.Country)
                ' The credit values are copied from the customer record only after both tax checks
                ' have passed.
                doc.ContactAddress.CreditHold = oARCustomer.CreditHold
                doc.ContactAddress.CreditLimit = oARCustomer.CreditLimit
                doc.ContactAddress.CurrentBalance = oARCustomer.CurrentBalance
                doc.ContactAddress.OpenOrderAmount = oARCustomer.OpenOrderAmount
                bDetailsGetOK = True
            End If
        Catch ex As Exception
            ErrorHandler("Fatal Error getting the Document Details information from Sage MAS.", ex)
        Finally
        End Try

        Return bDetailsGetOK

    End Function
#End Region

#End Region

#Region "CI Functions"

#Region "CIItemGetCodes"
    ''' <summary>
    ''' Fetches item codes and descriptions as two parallel arrays, filtered by one field when
    ''' sFilterValue is not empty. For example, ItemCode$ with 12"A becomes the filter ItemCode$ =
    ''' "12""A", because embedded quotes are doubled. With an empty value, no filter is passed.
    ''' </summary>
    Public Function CIItemGetCodes(ByRef sKeys As String(), ByRef sNames As String(), _
                                   Optional ByRef sFilterField As String = "ItemCode$", Optional ByVal sFilterValue As String = "") As Boolean
        Dim oCIItemSvc As Object
        Dim bCIItemsObtained As Boolean = False
        Dim bCIItemsGetCodes As Boolean = False

        Try
            Dim nRetVal As Integer
            Dim sKey As String = ""
            Dim sName As String = ""
            Dim sFilter As String

            If sFilterValue = "" Then
                sFilter = ""
            Else
                Select Case sFilterField
                    Case "ItemDescription$"
                        ' A description filter value is cut to its first 50 characters before it
                        ' is quoted.
                        sFilterValue = Left(sFilterValue, 50)
                End Select
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            'create the service object
            oCIItemSvc = m_script.NewObject("ci_itemcode_svc", m_ss)
            bCIItemsObtained = True

            'find the items
            nRetVal = oCIItemSvc.nGetResultSets("ItemCode$", "ItemCodeDesc$", sKey, sName, sFilter, "", "")
            If nRetVal <> pcPVXFailure Then
                ' Mid from position 3 with length Len - 3 drops the first two characters and the
                ' last one; a 10-character result keeps characters 3 to 9. A result shorter than
                ' three characters gives a negative length, and the Catch then reports the
                ' exception.
                sKey = Mid(sKey, 3, Len(sKey) - 3)
                sName = Mid(sName, 3, Len(sName) - 3)
                ' Keys and names are split on the same separator, so matching positions in sKeys
                ' and sNames refer to the same item.
                sKeys = sKey.Split(pcSep)
                sNames = sName.Split(pcSep)
                bCIItemsGetCodes = True
            End If
        Catch ex As Exception
            Dim sMsg As String = "Fatal Error getting C/I Item Code information from Sage MAS."
            If bCIItemsObtained Then sMsg &= vbNewLine & vbNewLine & oCIItemSvc.sLastErrorNum & " - " & oCIItemSvc.sLastErrorMsg
            ErrorHandler(sMsg, ex)
        Finally
            'drop the service object
            If bCIItemsObtained Then oCIItemSvc.DropObject()
            oCIItemSvc = Nothing
        End Try

        Return bCIItemsGetCodes

    End Function
#End Region

#End Region

#Region "Interface Functions"

#End Region

End Class
