' Creates one A/R customer record through a business object and reports success as True or False.
' It first sets the A/R module date and module. It then looks up the customer task, sets it as the
' program, and creates the business object. Next it builds the key from the division plus the
' formatted account number, sets the customer fields and writes the record. Every step checks
' nResult, so one pcPVXFailure skips the rest and leads to an exception. The caught error is
' handed to ErrorHandler, and the business object is always dropped in Finally.
Partial Public Class Functions
    Inherits Connection

#Region "A/R Customer"

    Public Function ARCustomerCreate(ByRef sARDivision As String, sCode As String, ByRef sName As String, ByRef sSalespersonDivision As String, ByRef sSalesPersonNo As String, Optional ByRef sAddress1 As String = "", Optional ByRef sAddress2 As String = "", Optional ByRef sAddress3 As String = "", Optional ByRef sCity As String = "", Optional ByRef sStateCode As String = "", Optional ByRef sZipcode As String = "", Optional ByRef sCountryCode As String = "", Optional ByRef sTelephoneNo As String = "", Optional ByRef sFaxNo As String = "", Optional ByRef sEmailAddress As String = "", Optional ByRef sURLAddress As String = "", Optional ByRef sShipCode As String = "", Optional ByRef sSalesTaxScheduleCode As String = "", Optional ByRef sTermsCode As String = "", Optional ByRef sCreditLimit As Single = 0, Optional ByRef sCreditHold As String = "") As Boolean

        Dim bus_object As Object

        Dim bObjectCreated As Boolean = False

        ' The default is False, so any path through the Catch block returns False without setting
        ' the result again.
        ARCustomerCreate = False

        Try
            ' The result is chained through every step below, and each step runs only while no
            ' earlier step returned pcPVXFailure.
            Dim nResult As Integer = -1
            Dim nTaskID As Integer

            If (nResult <> pcPVXFailure) Then nResult = m_ss.nSetDate("A/R", m_moduleDate)
            If (nResult <> pcPVXFailure) Then nResult = m_ss.nSetModule("A/R")

            If (nResult <> pcPVXFailure) Then
                'Look up the Business Object
                nTaskID = m_ss.nLookupTask("AR_Customer_ui")
                m_ss.nSetProgram(nTaskID)

                'Create the business object
                bus_object = m_script.NewObject("AR_Customer_bus", m_ss)
                ' This flag tells Catch and Finally whether bus_object exists. If setup failed it
                ' stays False, so no error text is read from the object and no drop is attempted.
                bObjectCreated = True
            End If

            ' sCode is passed ByVal, so reformatting it and adding the division prefix does not
            ' change the caller's variable.
            sCode = ARCustomerFormatAccountNo(sCode)

            'Add the ARdivision
            sCode = sARDivision & sCode

            'Set keys
            If (nResult <> pcPVXFailure) Then nResult = bus_object.nSetKey(sCode)

            'Set the values
            If (nResult <> pcPVXFailure) Then nResult = bus_object.nSetValue("CustomerName$", Left(sName, 30))
            ' Salesperson division and number are set even when empty, unlike the optional fields
            ' below.
            If (nResult <> pcPVXFailure) Then nResult = bus_object.nSetValue("SalespersonDivisionNo$", sSalespersonDivision)
            If (nResult <> pcPVXFailure) Then nResult = bus_object.nSetValue("SalespersonNo$", sSalesPersonNo)

            ' Optional fields are skipped when null or empty, so the business object keeps its own
            ' value for them. Text is cut to the field width with Left; for example, a
            ' 35-character address keeps its first 30 characters.
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sAddress1)) Then nResult = bus_object.nSetValue("AddressLine1$", Left(sAddress1, 30))
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sAddress2)) Then nResult = bus_object.nSetValue("AddressLine2$", Left(sAddress2, 30))
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sAddress3)) Then nResult = bus_object.nSetValue("AddressLine3$", Left(sAddress3, 30))
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sCity)) Then nResult = bus_object.nSetValue("City$", Left(sCity, 20))
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sStateCode)) Then nResult = bus_object.nSetValue("State$", sStateCode)
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sZipcode)) Then nResult = bus_object.nSetValue("ZipCode$", sZipcode)
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sCountryCode)) Then nResult = bus_object.nSetValue("CountryCode$", sCountryCode)
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sTelephoneNo)) Then nResult = bus_object.nSetValue("TelephoneNo$", Left(sTelephoneNo, 17))
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sFaxNo)) Then nResult = bus_object.nSetValue("FaxNo$", sFaxNo)
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sEmailAddress)) Then nResult = bus_object.nSetValue("EmailAddress$", Left(sEmailAddress, 50))
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sURLAddress)) Then nResult = bus_object.nSetValue("URLAddress$", Left(sURLAddress, 50))

            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sTermsCode)) Then nResult = bus_object.nSetValue("TermsCode$", sTermsCode)
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sShipCode)) Then nResult = bus_object.nSetValue("ShipMethod$", sShipCode)
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sSalesTaxScheduleCode)) Then nResult = bus_object.nSetValue("TaxSchedule$", sSalesTaxScheduleCode)

            ' CStr of a Single is never empty, so this test always passes and the credit limit is
            ' written every time, including the default 0.
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(CStr(sCreditLimit))) Then nResult = bus_object.nSetValue("CreditLimit", sCreditLimit)
            If (nResult <> pcPVXFailure) And (Not String.IsNullOrEmpty(sCreditHold)) Then nResult = bus_object.nSetValue("CreditHold$", sCreditHold)

            'Write the record
            If (nResult <> pcPVXFailure) Then nResult = bus_object.nWrite()

            If (nResult = pcPVXFailure) Then
                ' This turns any step's failure code into an exception, so the failure reaches the
                ' Catch block and its error reporting.
                Throw New System.ApplicationException("An error occurred creating the A/R Customer in Sage MAS.")
            End If

            ARCustomerCreate = True
            ' Exit Function still runs the Finally block, so the object is dropped on success as
            ' well.
            Exit Function

        Catch ex As Exception
            Dim sMsg As String = "Fatal Error creating the A/R Customer in Sage MAS."
            If (bObjectCreated = True) Then
                ' The object's last error number and message are added only when it exists,
                ' because they explain what made a step fail.
                sMsg &= vbNewLine & vbNewLine & bus_object.sLastErrorNum & " - " & bus_object.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            ' The object is dropped only if it was created; otherwise bus_object was never
            ' assigned.
            If (bObjectCreated = True) Then bus_object.DropObject()
            bus_object = Nothing
        End Try

    End Function

#End Region

End Class
