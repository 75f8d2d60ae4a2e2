Partial Public Class Functions
    Inherits Connection

#Region "Customer"

    ''' <summary>
    ''' Fills the address, contact, tax, credit and balance fields of con in place from the customer
    ''' found by con.CompanyID. Returns True only if every read succeeded. Errors are reported
    ''' through ErrorHandler.
    ''' </summary>
    Public Overloads Function ARCustomerGetDetails(ByRef con As hit.CRM.Contact) As Boolean
        Dim cusOBJ As Object

        Dim bOBJ_CREATED As Boolean = False
        Dim bSUCCESS As Boolean = False
        Dim lFUNCRET As Integer
        Dim sERR_DESC As String
        Dim oEX As Exception

        Dim sCREDIT_HOLD As String

        Try
            ' Starts nonzero so the first If runs. Each If passes only while the last call
            ' returned nonzero, so after the first zero result every later read is skipped.
            lFUNCRET = -1
            sCREDIT_HOLD = ""

            'Create a new instance of the A/R Customer Service Object
            cusOBJ = m_script.NewObject("ar_customer_svc", m_ss)

            ' Set only after NewObject returns, so the error text and DropObject never touch an
            ' object that was not created.
            bOBJ_CREATED = True

            'Find the Customer record passed
            If lFUNCRET Then lFUNCRET = cusOBJ.nFind(con.CompanyID)

            'Get the A/R Division for this Customer
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("ARDivisionNo$", con.CompanyDivision)

            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("AddressLine1$", con.Address1)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("AddressLine2$", con.Address2)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("AddressLine3$", con.Address3)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("City$", con.Address4)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("State$", con.Address5)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("ZipCode$", con.Postcode)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("CountryCode$", con.CountryCode)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("TelephoneNo$", con.Phone)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("TelephoneExt$", con.PhoneExt)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("FaxNo$", con.Fax)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("EmailAddress$", con.Email)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("TaxSchedule$", con.TaxCode)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("CreditHold$", sCREDIT_HOLD)
            ' Runs even when an earlier read failed. An unread flag stays empty and gives False.
            ' Any case of "Y" gives True.
            con.CreditHold = (String.Compare(sCREDIT_HOLD, "Y", True) = 0)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("CreditLimit", con.CreditLimit)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("CurrentBalance", con.CurrentBalance)
            If lFUNCRET Then lFUNCRET = cusOBJ.nGetValue("OpenOrderAmt", con.OpenOrderAmount)
            If lFUNCRET Then bSUCCESS = True

        Catch oEX
            'Determine the error description
            sERR_DESC = "Fatal Error getting A/P Vendor Details information from Sage MAS."
            If bOBJ_CREATED Then
                sERR_DESC &= vbNewLine & vbNewLine & cusOBJ.sLastErrorNum & " - " & cusOBJ.sLastErrorMsg
            End If

            'Handle the error
            Call ErrorHandler(sERR_DESC, oEX)

        Finally
            If bOBJ_CREATED Then cusOBJ.DropObject()
            cusOBJ = Nothing
        End Try

        Return bSUCCESS
    End Function

#End Region

#Region "Vendors"

    ''' <summary>
    ''' Returns parallel arrays of vendor keys and names. sFilterField is ignored when sFilterValue
    ''' is empty.
    ''' </summary>
    Public Function APVendorGetAccounts(ByRef sKeys() As String, ByRef sNames() As String, _
        Optional ByRef sFilterField As String = "VendorName$", Optional ByVal sFilterValue As String = "") As Boolean

        Dim venOBJ As Object

        Dim bOBJ_CREATED As Boolean = False
        Dim bSUCCESS As Boolean = False
        Dim iFirstEntry, iNumEntries, iCount As Integer
        Dim lFUNCRET As Integer
        Dim sERR_DESC As String
        Dim oEX As Exception

        Dim sDIVISION_FLD_VALS As String = ""
        Dim sVENDOR_FLD_VALS As String = ""

        Dim asKey1 As String()
        Dim asKey2 As String()

        Dim sFILTER_STRING As String

        Try
            If sFilterValue = "" Then
                sFILTER_STRING = ""

            Else
                'Check if the filter string should be used on the given table field
                Select Case sFilterField
                    ' Fields not listed here pass their value through untruncated.
                    Case "VendorName$", "AddressLine1$", "AddressLine2$", "AddressLine3$"
                        sFilterValue = Left(sFilterValue, 30)
                    Case "City$"
                        sFilterValue = Left(sFilterValue, 20)
                    Case "TelephoneNo$", "FaxNo$"
                        sFilterValue = Left(sFilterValue, 17)
                    Case "EmailAddress$", "URLAddress$"
                        sFilterValue = Left(sFilterValue, 50)
                End Select

                'Use the filter value to get only relevant result sets
                sFILTER_STRING = sFilterField & " = " & Chr(34) & Replace(sFilterValue, """", """""") & Chr(34)
            End If

            'Create a new instance of the A/P Vendor Service Object
            venOBJ = m_script.NewObject("ap_vendor_svc", m_ss)

            bOBJ_CREATED = True

            'Get the result sets for the first key field
            lFUNCRET = venOBJ.nGetResultSets("APDivisionNo$", "VendorNo$", sDIVISION_FLD_VALS, sVENDOR_FLD_VALS, _
                sFILTER_STRING, "", "")

            ' On a zero result sKeys and sNames are left as passed in and False is returned.
            If lFUNCRET Then
                'Strip the leading and trailing characters from the returned key fields
                sDIVISION_FLD_VALS = Mid(sDIVISION_FLD_VALS, 3, Len(sDIVISION_FLD_VALS) - 3)
                sVENDOR_FLD_VALS = Mid(sVENDOR_FLD_VALS, 3, Len(sVENDOR_FLD_VALS) - 3)

                'Separate the string into a string array incrementally
                asKey1 = sDIVISION_FLD_VALS.Split(pcSep)

                'Store in string array variable
                asKey2 = sVENDOR_FLD_VALS.Split(pcSep)

                'Redimension sKeys and sNames to contain the total number of entries
                'This array will be used to store the entity type's key fields
                iFirstEntry = asKey1.GetLowerBound(0)
                ' This is the upper bound, so each array gets iNumEntries + 1 slots.
                iNumEntries = asKey1.GetUpperBound(0)
                ReDim sKeys(iNumEntries)
                ReDim sNames(iNumEntries)

                ' Once a find or read fails, the remaining entries keep their keys, and their
                ' names stay empty.
                For iCount = iFirstEntry To iNumEntries

                    'Concatenate the two keys together as per the key format in Sage MAS
                    sKeys(iCount) = asKey1(iCount) & asKey2(iCount)
                    sNames(iCount) = ""
                    'Find the Vendor and the Vendor Name
                    If lFUNCRET Then lFUNCRET = venOBJ.nFind(sKeys(iCount))
                    ' The name is read from the record that nFind just located.
                    If lFUNCRET Then lFUNCRET = venOBJ.nGetValue("VendorName$", sNames(iCount))
                Next iCount

                If lFUNCRET Then
                    bSUCCESS = True
                End If
            End If

        Catch oEX
            'Determine the error description
            sERR_DESC = "Fatal Error getting A/P Vendor Account information from Sage MAS."
            If bOBJ_CREATED Then
                sERR_DESC &= vbNewLine & vbNewLine & venOBJ.sLastErrorNum & " - " & venOBJ.sLastErrorMsg
            End If

            'Handle the error
            Call ErrorHandler(sERR_DESC, oEX)

        Finally
            ' Runs on success and on error, so the service object is always released once created.
            If bOBJ_CREATED Then venOBJ.DropObject()
            venOBJ = Nothing
        End Try

        Return bSUCCESS
    End Function

#End Region

End Class
