' Creates a new Accounts Payable vendor in Sage MAS through its late-bound vendor business object;
' Option Strict Off is what allows members such as nSetKey and nSetValue to be called on a
' variable declared As Object. The function first prepares the session (date, module, task), then
' builds the vendor object, sets the key and fields, and writes the record. Each call's result
' feeds a shared retVal, so the first pcPVXFailure skips every later call and ends in an
' exception. The catch reports through ErrorHandler and the finally releases the business object.
Option Strict Off
Option Explicit On

Partial Public Class Functions
    Inherits Connection

#Region "Vendors"

    ''' <summary>
    ''' Returns True only when every session, field and write call succeeds; otherwise ErrorHandler
    ''' is called and False is returned. sCode is ByVal, so the prefixed key built below does not
    ''' reach the caller.
    ''' </summary>
    Public Function APVendorCreate(ByRef sAPDivision As String,
                                   ByVal sCode As String,
                                   ByRef sName As String,
                                   Optional ByRef sAddress1 As String = "",
                                   Optional ByRef sAddress2 As String = "",
                                   Optional ByRef sAddress3 As String = "",
                                   Optional ByRef sCity As String = "",
                                   Optional ByRef sStateCode As String = "",
                                   Optional ByRef sZipcode As String = "",
                                   Optional ByRef sCountryCode As String = "",
                                   Optional ByRef sTelephoneNo As String = "",
                                   Optional ByRef sFaxNo As String = "",
                                   Optional ByRef sEmailAddress As String = "",
                                   Optional ByRef sURLAddress As String = "",
                                   Optional ByRef sTermsCode As String = "",
                                   Optional ByRef sTempVendor As String = "",
                                   Optional ByRef sCCVendor As String = "",
                                   Optional ByRef sHoldPayment As String = "",
                                   Optional ByRef sExcemptNo As String = "",
                                   Optional ByRef sTaxScheduleCode As String = "") As Boolean


        Dim oVendor As Object
        Dim bObjectCreated As Boolean = False

        ' Set before the Try so that any exception path leaves the result False.
        APVendorCreate = False

        Try
            Dim retVal As Integer = -1

            ' The date and module must be set on the session before the task lookup and object
            ' creation below, which rely on them.
            If retVal <> pcPVXFailure Then retVal = m_ss.nSetDate("A/P", m_moduleDate)
            If retVal <> pcPVXFailure Then retVal = m_ss.nSetModule("A/P")
            If retVal <> pcPVXFailure Then
                'lookup and set this task
                Dim nCreateVendorTask As Integer = m_ss.nLookupTask("AP_Vendor_ui")
                ' The result of nSetProgram is not checked, so a failure here only shows up
                ' through later calls.
                m_ss.nSetProgram(nCreateVendorTask) 'AP_Vendor_ui

                'build the vendor object
                oVendor = m_script.NewObject("AP_Vendor_bus", m_ss)
                ' Set only once the business object exists, so the error and cleanup code
                ' never touch oVendor when setup failed.
                bObjectCreated = True
            End If

            ' The code is formatted first and then prefixed with the division, giving the full
            ' key; for example, division "01" and formatted code F give "01" & F. This runs even
            ' when setup failed, but the key is only used behind the retVal checks.
            sCode = APVendorFormatAccountNo(sCode)
            sCode = sAPDivision & sCode

            If retVal <> pcPVXFailure Then retVal = oVendor.nSetKey(sCode)
            ' The name is always sent, even when empty. Left cuts it to 30 characters and leaves
            ' shorter text unchanged.
            If retVal <> pcPVXFailure Then retVal = oVendor.nSetValue("VendorName$", Left(sName, 30))
            ' Optional fields are sent only when non-empty, so blank arguments leave the object's
            ' values untouched. Text fields are cut to their widths; for example, a 35-character
            ' address line keeps its first 30 characters.
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sAddress1) Then retVal = oVendor.nSetValue("AddressLine1$", Left(sAddress1, 30))
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sAddress2) Then retVal = oVendor.nSetValue("AddressLine2$", Left(sAddress2, 30))
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sAddress3) Then retVal = oVendor.nSetValue("AddressLine3$", Left(sAddress3, 30))
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sCity) Then retVal = oVendor.nSetValue("City$", Left(sCity, 20))
            ' State, zip, country, terms, flag and tax fields are passed without truncation.
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sStateCode) Then retVal = oVendor.nSetValue("State$", sStateCode)
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sZipcode) Then retVal = oVendor.nSetValue("ZipCode$", sZipcode)
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sCountryCode) Then retVal = oVendor.nSetValue("CountryCode$", sCountryCode)
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sTelephoneNo) Then retVal = oVendor.nSetValue("TelephoneNo$", Left(sTelephoneNo, 17))
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sFaxNo) Then retVal = oVendor.nSetValue("FaxNo$", Left(sFaxNo, 17))
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sEmailAddress) Then retVal = oVendor.nSetValue("EmailAddress$", Left(sEmailAddress, 50))
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sURLAddress) Then retVal = oVendor.nSetValue("URLAddress$", Left(sURLAddress, 50))
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sTermsCode) Then retVal = oVendor.nSetValue("TermsCode$", sTermsCode)
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sTempVendor) Then retVal = oVendor.nSetValue("TemporaryVendor$", sTempVendor)
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sCCVendor) Then retVal = oVendor.nSetValue("CreditCardVendor$", sCCVendor)
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sHoldPayment) Then retVal = oVendor.nSetValue("HoldPayment$", sHoldPayment)
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sExcemptNo) Then retVal = oVendor.nSetValue("ExemptionNoOnFile$", sExcemptNo)
            If Not retVal = pcPVXFailure And Not String.IsNullOrEmpty(sTaxScheduleCode) Then retVal = oVendor.nSetValue("TaxSchedule$", sTaxScheduleCode)
            ' The record is written only when every earlier step returned something other than
            ' pcPVXFailure.
            If retVal <> pcPVXFailure Then retVal = oVendor.nWrite()
            ' This turns a failure code from any step into an exception, so all failures share the
            ' catch block's reporting.
            If retVal = pcPVXFailure Then Throw New ApplicationException("An error occurred creating the A/P Vendor in Sage MAS.")

            APVendorCreate = True

        Catch ex As Exception
            Dim sMsg As String = "Fatal Error creating the A/P Vendor in Sage MAS."
            If bObjectCreated = True Then
                ' The vendor object's last error number and message are appended only when the
                ' object exists, since oVendor is unset otherwise.
                sMsg &= vbNewLine & vbNewLine & oVendor.sLastErrorNum & " - " & oVendor.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            ' DropObject runs on both success and failure, but only for an object that was
            ' actually created.
            If (bObjectCreated) Then
                oVendor.DropObject()
            End If
            oVendor = Nothing
        End Try

    End Function

#End Region

End Class
