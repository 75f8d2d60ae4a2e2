' Looks up Sage MAS 90 accounts for a class that extends Connection, and maps a purchase record
' onto a CRM contact. Whole-number account codes are zero-padded to seven digits. An optional
' "division-" prefix is split off before the A/R customer service is queried through m_script.
' That query returns its key and name lists through ByRef arrays. The check methods return True
' only when the lookup succeeds; exceptions go to ErrorHandler and leave False.
Imports hit.Shared
<System.Runtime.InteropServices.ComVisible(False)>
Partial Public Class Functions
   Inherits Connection

	Public Sub New(ByRef sLogon As String, ByRef sPassword As String)
		MyBase.New(sLogon, sPassword)
	End Sub

	Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sHome As String, ByRef sCompany As String)
		MyBase.New(sLogon, sPassword, sHome, sCompany)
	End Sub

	Public Sub New(ByRef sLogon As String, ByRef sPassword As String, ByRef sHome As String, ByRef sCompany As String, ByRef sDocType As String)
		MyBase.New(sLogon, sPassword, sHome, sCompany)
	End Sub

	''' <summary>
	''' Reads each source value late-bound through Fields.Item(name).Value and blanks contact fields
	''' with no source. There is no Try, so a missing field throws to the caller; otherwise the
	''' result is True.
	''' </summary>
	Private Function CompanyGetInfoFromSage(ByRef con As hit.CRM.Contact, ByRef oPurchaseRecord As Object) As Boolean
    Dim bReturn As Boolean = False

    con.FirstName = ""
    con.LastName = ""
    con.FullName = oPurchaseRecord.Fields.Item("CONTACT_NAME").Value
    con.Salutation = ""
    con.CompanyCode = ""
    con.CompanyAccount = oPurchaseRecord.Fields.Item("ACCOUNT_REF").Value
    con.CompanyName = oPurchaseRecord.Fields.Item("NAME").Value
    con.Position = ""
    con.Department = ""

    con.AddressFromSage = True
    con.Address1 = oPurchaseRecord.Fields.Item("ADDRESS_1").Value
    con.Address2 = oPurchaseRecord.Fields.Item("ADDRESS_2").Value
    con.Address3 = oPurchaseRecord.Fields.Item("ADDRESS_3").Value
    con.Address4 = oPurchaseRecord.Fields.Item("ADDRESS_4").Value
    con.Address5 = oPurchaseRecord.Fields.Item("ADDRESS_5").Value
    con.Postcode = ""
    con.Country = ""

    con.Email = oPurchaseRecord.Fields.Item("E_MAIL").Value
    con.Email2 = ""
    con.Phone = oPurchaseRecord.Fields.Item("TELEPHONE").Value
    con.PhoneExt = ""
    con.Phone2 = oPurchaseRecord.Fields.Item("TELEPHONE_2").Value
    con.Phone2Ext = ""
    con.Mobile = ""
    con.Fax = oPurchaseRecord.Fields.Item("FAX").Value
    con.FaxExt = ""

    bReturn = True
    Return bReturn
  End Function
#Region "Account Functionality"

  ''' <summary>
  ''' Example: "42" becomes "0000042". "12.5" stays as it is because CDbl gives 12.5 while CInt
  ''' gives 12. Non-numeric text such as "C42" is returned unchanged.
  ''' </summary>
  Public Function ARCustomerFormatAccountNo(ByRef sAcc As String) As String
		Dim sReturn As String = sAcc

		If IsNumeric(sAcc) = True Then
			'check if account has decimal value, if not then format account number.
			If CDbl(sAcc) = CInt(sAcc) Then sReturn = Format(CInt(sAcc), "0000000")
		End If

		Return sReturn
	End Function

	Public Function APVendorFormatAccountNo(ByRef sAcc As String) As String
		Dim sReturn As String = sAcc

		If IsNumeric(sAcc) = True Then
			'check if account has decimal value, if not then format account number.
			If CDbl(sAcc) = CInt(sAcc) Then sReturn = Format(CInt(sAcc), "0000000")
		End If

		Return sReturn
	End Function

	''' <summary>
	''' Example: "domestic-42" splits into division "domestic" and code "0000042". With a division
	''' given, success also needs some returned key to begin with that division, compared
	''' case-insensitively.
	''' </summary>
	Public Function ARCustomerCheckAccount(ByVal sAcc As String) As Boolean

		Dim adKeys() As String = Nothing
		Dim adNames() As String = Nothing
    Dim bReturn As Boolean = False
    Try

      If String.IsNullOrEmpty(sAcc) = False Then
        Dim sDiv As String = GetDivisionCodeFromString(sAcc)
        Dim iDivLen As Integer = Len(sDiv)
        sAcc = GetCodeFromStringLessDivision(sAcc)

        'format account
        sAcc = Me.ARCustomerFormatAccountNo(sAcc)
        bReturn = ARCustomerGetAccounts(adKeys, adNames, "CustomerNo$", sAcc)
        If bReturn And iDivLen > 0 Then
          bReturn = False
          ' Keys are division and customer number joined, so comparing the leading iDivLen
          ' characters tests the division.
          For i As Integer = adKeys.GetLowerBound(0) To adKeys.GetUpperBound(0)
            If StrComp(sDiv, Left(adKeys(i), iDivLen), vbTextCompare) = 0 Then
              bReturn = True
              Exit For
            End If
          Next

        End If

      End If
    Catch ex As Exception
      ErrorHandler("Fatal Error checking A/R Customer account.", ex)
    Finally
    End Try
    Return bReturn

  End Function

  ''' <summary>
  ''' Example: "domestic-c000000" gives "domestic"; text with no dash gives "".
  ''' </summary>
  Private Function GetDivisionCodeFromString(ByRef s As String) As String
    'get division code from string formatted like "domestic-c000000" where domestic is the division code and c0000000 is the customer/vendor code

    Dim sReturn As String = ""
    Dim iIndex As Integer = InStr(s, "-")
    If iIndex > 0 Then
      sReturn = Left(s, iIndex - 1)
    End If
    Return sReturn
  End Function

  Private Function GetCodeFromStringLessDivision(ByRef s As String) As String
    'get account code from string formatted like "domestic-c000000" where domestic is the division code and c0000000 is the customer/vendor code

    Dim sReturn As String = s
    Dim iIndex As Integer = InStr(s, "-")
    ' InStr returns 0 when there is no dash, so Right keeps the whole string. With a dash,
    ' "domestic-c000000" gives "c000000".
    sReturn = Right(s, s.Length - iIndex)
    Return sReturn
  End Function

  Public Function APVendorCheckAccount(ByRef sAcc As String) As Boolean

    Dim adKeys() As String = Nothing
    Dim adNames() As String = Nothing
    Dim bReturn As Boolean = False
    Try

      If String.IsNullOrEmpty(sAcc) = False Then
        ' Vendors get no division handling; only the formatted number is used as the VendorNo$
        ' filter.
        bReturn = APVendorGetAccounts(adKeys, adNames, "VendorNo$", APVendorFormatAccountNo(sAcc))
      End If
    Catch ex As Exception
      ErrorHandler("Fatal Error checking A/P Vendor account.", ex)
    Finally
    End Try
    Return bReturn
  End Function

  ''' <summary>
  ''' Builds a criteria string, then fetches division and customer numbers as result sets. It then
  ''' runs nFind and nGetValue for each key to fill sNames. The result is True only if the last
  ''' service call returned nonzero.
  ''' </summary>
  Public Function ARCustomerGetAccounts(ByRef sKeys As String(), ByRef sNames As String(), Optional ByRef sFilterField As String = "CustomerName$", Optional ByVal sFilterValue As String = "") As Boolean

		Dim oCustomerSvc As Object = Nothing
		Dim iReturn As Integer
		Dim iStart As Integer
		Dim sDivision As String = ""
		Dim sEndCustomer As String = ""
		Dim sCriteria As String = ""
		Dim sDivisions As String()
		Dim sEndCustomers As String()
		Dim iLowerBound As Integer
		Dim iUpperBound As Integer
		Dim bObjCreated As Boolean = False
		Dim bReturn As Boolean = False

		Try

			sDivision = ""
			sEndCustomer = ""

			' An empty filter value leaves the criteria empty, so no filter is applied.
			If sFilterValue = "" Then
				sCriteria = ""
			Else
				' Filter values are cut to 30, 20, 17 or 50 characters by field. CustomerNo$
				' values lose any division prefix instead.
				Select Case sFilterField
					Case "CustomerNo$"
						sFilterValue = GetCodeFromStringLessDivision(sFilterValue)
					Case "CustomerName$", "AddressLine1$", "AddressLine2$", "AddressLine3$"
						sFilterValue = Left(sFilterValue, 30)
					Case "City$"
						sFilterValue = Left(sFilterValue, 20)
					Case "TelephoneNo$", "FaxNo$"
						sFilterValue = Left(sFilterValue, 17)
					Case "EmailAddress$", "URLAddress$"
						sFilterValue = Left(sFilterValue, 50)
				End Select

				' Embedded quotes are doubled so the value stays one literal. For example, Acme
				' "X" becomes CustomerName$ = "Acme ""X""".
				sCriteria = sFilterField & " = """ & sFilterValue.Replace("""", """""") & """"
			End If

			oCustomerSvc = m_script.NewObject("ar_customer_svc", m_ss) :
				bObjCreated = True : iReturn = oCustomerSvc.nGetResultSets(
													"ARDivisionNo$", "CustomerNo$",
													sDivision, sEndCustomer, sCriteria, "", "")

			If iReturn Then
				' Mid$(s, 3, Len(s) - 3) drops the first two characters and the last one before
				' splitting on pcSep. A 10-character set keeps characters 3 to 9.
				sDivision = Mid$(sDivision, 3, Len(sDivision) - 3)
				sEndCustomer = Mid$(sEndCustomer, 3, Len(sEndCustomer) - 3)
				sDivisions = sDivision.Split(pcSep)
				sEndCustomers = sEndCustomer.Split(pcSep)
				iLowerBound = sDivisions.GetLowerBound(0)
				iUpperBound = sDivisions.GetUpperBound(0)
				' Both arrays are sized from the division list, and customer numbers are read at
				' the same index.
				ReDim sKeys(iUpperBound)
				ReDim sNames(iUpperBound)
				For iStart = iLowerBound To iUpperBound
					sKeys(iStart) = sDivisions(iStart) & sEndCustomers(iStart)
					sNames(iStart) = "" ' Reset value

					' Once any nFind or nGetValue returns zero, later rows skip their lookups and
					' keep blank names, and the method returns False.
					If iReturn Then iReturn = oCustomerSvc.nFind(sKeys(iStart))

					If iReturn Then iReturn = oCustomerSvc.nGetValue("CustomerName$", sNames(iStart))

				Next iStart
			End If

			If iReturn Then
				bReturn = True
			End If
		Catch ex As Exception
			Dim sUserMessage As String = "Fatal Error getting A/R Customer Account information from Sage MAS."
			If bObjCreated = True Then
				' The service's last error number and message are added only when the object
				' exists.
				sUserMessage &= vbNewLine & vbNewLine & oCustomerSvc.sLastErrorNum & " - " & oCustomerSvc.sLastErrorMsg
			End If
			ErrorHandler(sUserMessage, ex)
		Finally
			' DropObject runs in Finally, so the service object is released after both success and
			' failure.
			If bObjCreated = True Then
				oCustomerSvc.DropObject()
			End If
			oCustomerSvc = Nothing
		End Try
		Return bReturn
	End Function

#End Region

End Class
