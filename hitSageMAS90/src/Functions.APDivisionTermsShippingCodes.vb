Partial Public Class Functions
    Inherits Connection

#Region "Methods"

#Region "Get"

#Region "Get Codes"

    ''' <summary>
    ''' Returns a list of A/P Division codes from Sage MAS.
    ''' </summary>
    ''' <param name="sKeys">An array of A/P Division keys to be changed within this method (passed in by reference).</param>
    ''' <param name="sNames">An array of A/P Division key descriptions to be changed within this method (passed in by reference).</param>
    ''' <param name="sFilterField">Optional variable denoting which Sage MAS field to filter against (passed in by reference).</param>
    ''' <param name="sFilterValue">Optional variable representing the value to filter against the optional sent field.</param>
    ''' <returns>A True/False value with True meaning that this function completed successfully.</returns>
    Public Function APDivisionGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "APDivisionNo$", Optional ByVal sFilterValue As String = "") As Boolean

        Dim oAPDivision As Object

        Dim bResult As Boolean
        Dim bAPDivisionInit As Boolean
        Dim iResultSet As Integer
        Dim sAPDivisionNos As String, sAPDivisionDescs As String, sFilterPhrase As String
        Dim sError As String
        Dim e As Exception

        bResult = False
        bAPDivisionInit = False

        Try

            'Initialize the variables
            sAPDivisionNos = ""
            sAPDivisionDescs = ""

            'Set the search phrase
            If sFilterValue = "" Then
                sFilterPhrase = ""
            Else
                Select Case sFilterField
                    ' Only the description filter is cut to its first 30 characters, so a
                    ' 35-character value becomes its first 30. Other fields are passed whole.
                    Case "APDivisionDesc$" : sFilterValue = Microsoft.VisualBasic.Left(sFilterValue, 30)
                End Select
                sFilterPhrase = sFilterField & " = """ & sFilterValue & """"
            End If

            'Instantiate the Sage MAS business object API
            oAPDivision = m_script.NewObject("ap_Division_svc", m_ss)
            ' Set only after NewObject succeeds, so Catch and Finally never read error properties
            ' from, or drop, an object that was never created.
            bAPDivisionInit = True

            'Get the result set
            iResultSet = oAPDivision.nGetResultSets("APDivisionNo$", "APDivisionDesc$", sAPDivisionNos, sAPDivisionDescs, sFilterPhrase, "", "")

            'Parse the code and description
            If iResultSet <> pcPVXFailure Then
                ' Drop the first two characters and the last one before splitting. A 10-character
                ' string keeps characters 3 to 9, which is 7 characters. A string shorter than 3
                ' characters makes Mid throw, and the Catch below handles it.
                sAPDivisionNos = Microsoft.VisualBasic.Mid(sAPDivisionNos, 3, Len(sAPDivisionNos) - 3)
                sAPDivisionDescs = Microsoft.VisualBasic.Mid(sAPDivisionDescs, 3, Len(sAPDivisionDescs) - 3)
                ' Keys and names come from two separate strings. They pair up by index only if
                ' both split into the same number of parts.
                sKeys = sAPDivisionNos.Split(pcSep)
                sNames = sAPDivisionDescs.Split(pcSep)
                bResult = True
            End If

        Catch e
            sError = "Fatal Error getting A/P Division Code information from Sage MAS."
            If bAPDivisionInit Then sError &= vbNewLine & vbNewLine & oAPDivision.sLastErrorNum & " - " & oAPDivision.sLastErrorMsg
            ErrorHandler(sError, e)

        Finally
            ' Release the business object on every path, success or failure, once it was created.
            If bAPDivisionInit Then oAPDivision.DropObject()
            oAPDivision = Nothing

        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Returns the terms code whose description exactly equals sName. If several match, only the
    ''' first is returned. Returns an empty string when none match or on error.
    ''' </summary>
    Private Function APTermsGetCode(ByRef sName As String) As String

        Dim oAPTerms As Object

        Dim bAPTermsInit As Boolean
        Dim iResultSet As Integer
        Dim sKeys() As String, sNames() As String
        Dim sAPTermsCodes As String, sAPTermsCodeDescs As String
        Dim sError As String
        Dim e As Exception

        Dim sResult As String = ""
        bAPTermsInit = False

        Try

            'Initialize the variables
            sAPTermsCodes = ""
            sAPTermsCodeDescs = ""

            'Instantiate the Sage MAS business object API
            oAPTerms = m_script.NewObject("ap_TermsCode_svc", m_ss)
            bAPTermsInit = True

            'Get the result set
            iResultSet = oAPTerms.nGetResultSets("TermsCode$", "TermsCodeDesc$", sAPTermsCodes, sAPTermsCodeDescs, "TermsCodeDesc$ = """ & Replace(sName, """", """""") & """", "", "")

            'Parse the code and description
            If iResultSet <> pcPVXFailure Then
                ' Same trimming as the list methods: drop the first two characters and the last
                ' one.
                sAPTermsCodes = Microsoft.VisualBasic.Mid(sAPTermsCodes, 3, Len(sAPTermsCodes) - 3)
                sAPTermsCodeDescs = Microsoft.VisualBasic.Mid(sAPTermsCodeDescs, 3, Len(sAPTermsCodeDescs) - 3)
                sKeys = sAPTermsCodes.Split(pcSep)
                sNames = sAPTermsCodeDescs.Split(pcSep)
                ' Only the first match is kept.
                sResult = sKeys(0)
            End If

        Catch e
            sError = "Fatal Error getting the A/P Terms Code from Sage MAS."
            If bAPTermsInit Then sError &= vbNewLine & vbNewLine & oAPTerms.sLastErrorNum & " - " & oAPTerms.sLastErrorMsg
            ErrorHandler(sError, e)

        Finally
            If bAPTermsInit Then oAPTerms.DropObject()
            oAPTerms = Nothing

        End Try

        Return sResult

    End Function

    ''' <summary>
    ''' Returns a list of S/O Shipping Rate codes from Sage MAS.
    ''' </summary>
    ''' <param name="sKeys">An array of S/O Shipping Rate keys to be changed within this method (passed in by reference).</param>
    ''' <param name="sNames">An array of S/O Shipping Rate key descriptions to be changed within this method (passed in by reference).</param>
    ''' <param name="sFilterField">Optional variable denoting which Sage MAS field to filter against (passed in by reference).</param>
    ''' <param name="sFilterValue">Optional variable representing the value to filter against the optional sent field.</param>
    ''' <returns>A True/False value with True meaning that this function completed successfully.</returns>
    Public Function SOShippingRateGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "ShippingCode$", Optional ByVal sFilterValue As String = "") As Boolean

        Dim oSOShippingRate As Object

        Dim bResult As Boolean
        Dim bSOShippingRateInit As Boolean
        Dim iResultSet As Integer
        Dim sSOShippingRateCodes As String, sSOShippingRateCodeDescs As String, sFilterPhrase As String
        Dim sError As String
        Dim e As Exception

        bResult = False
        bSOShippingRateInit = False

        Try

            'Initialize the variables
            sSOShippingRateCodes = ""
            sSOShippingRateCodeDescs = ""

            'Set the search phrase
            If sFilterValue = "" Then
                sFilterPhrase = ""
            Else
                Select Case sFilterField
                    ' Only the description filter is cut to 30 characters. A code filter is passed
                    ' whole.
                    Case "ShippingCodeDesc$" : sFilterValue = Microsoft.VisualBasic.Left(sFilterValue, 30)
                End Select
                sFilterPhrase = sFilterField & " = """ & sFilterValue & """"
            End If

            'Instantiate the Sage MAS business object API
            oSOShippingRate = m_script.NewObject("so_ShippingRate_svc", m_ss)
            ' Set only after the object exists, so error reporting and DropObject are skipped when
            ' NewObject fails.
            bSOShippingRateInit = True

            'Get the result set
            iResultSet = oSOShippingRate.nGetResultSets("ShippingCode$", "ShippingCodeDesc$", sSOShippingRateCodes, sSOShippingRateCodeDescs, sFilterPhrase, "", "")

            'Parse the code and description
            If iResultSet <> pcPVXFailure Then
                sSOShippingRateCodes = Microsoft.VisualBasic.Mid(sSOShippingRateCodes, 3, Len(sSOShippingRateCodes) - 3)
                sSOShippingRateCodeDescs = Microsoft.VisualBasic.Mid(sSOShippingRateCodeDescs, 3, Len(sSOShippingRateCodeDescs) - 3)
                sKeys = sSOShippingRateCodes.Split(pcSep)
                sNames = sSOShippingRateCodeDescs.Split(pcSep)
                bResult = True
            End If

        Catch e
            sError = "Fatal Error getting S/O Shipping Rate Code information from Sage MAS."
            If bSOShippingRateInit Then sError &= vbNewLine & vbNewLine & oSOShippingRate.sLastErrorNum & " - " & oSOShippingRate.sLastErrorMsg
            ErrorHandler(sError, e)

        Finally
            If bSOShippingRateInit Then oSOShippingRate.DropObject()
            oSOShippingRate = Nothing

        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Returns the first shipping code whose field equals sName. Returns an empty string when none
    ''' match or on error.
    ''' </summary>
    Private Function SOShippingRateGetCode(ByRef sName As String, Optional ByRef sMatchField As String = "Description") As String

        Dim oSOShippingRate As Object

        Dim sField As String
        Dim bSOShippingRateInit As Boolean
        Dim iResultSet As Integer
        Dim sKeys() As String, sNames() As String
        Dim sSOShippingRateCodes As String, sSOShippingRateCodeDescs As String
        Dim sError As String
        Dim e As Exception

        Dim sResult As String = ""
        bSOShippingRateInit = False

        Try

            'Initialize the variables
            sSOShippingRateCodes = ""
            sSOShippingRateCodeDescs = ""
            ' Only the exact value "Code" matches on ShippingCode$. Any other value, including the
            ' default "Description", matches on ShippingCodeDesc$.
            sField = IIf(sMatchField = "Code", "ShippingCode$", "ShippingCodeDesc$")

            'Instantiate the Sage MAS business object API
            oSOShippingRate = m_script.NewObject("so_ShippingRate_svc", m_ss)
            bSOShippingRateInit = True

            'Get the result set
            iResultSet = oSOShippingRate.nGetResultSets("ShippingCode$", "ShippingCodeDesc$", sSOShippingRateCodes, sSOShippingRateCodeDescs, sField & " = """ & Replace(sName, """", """""") & """", "", "")

            'Parse the code and description
            If iResultSet <> pcPVXFailure Then
                sSOShippingRateCodes = Microsoft.VisualBasic.Mid(sSOShippingRateCodes, 3, Len(sSOShippingRateCodes) - 3)
                sSOShippingRateCodeDescs = Microsoft.VisualBasic.Mid(sSOShippingRateCodeDescs, 3, Len(sSOShippingRateCodeDescs) - 3)
                sKeys = sSOShippingRateCodes.Split(pcSep)
                sNames = sSOShippingRateCodeDescs.Split(pcSep)
                ' Only the first match is kept.
                sResult = sKeys(0)
            End If

        Catch e
            sError = "Fatal Error getting the S/O Shipping Rate Code from Sage MAS."
            If bSOShippingRateInit Then sError &= vbNewLine & vbNewLine & oSOShippingRate.sLastErrorNum & " - " & oSOShippingRate.sLastErrorMsg
            ErrorHandler(sError, e)

        Finally
            If bSOShippingRateInit Then oSOShippingRate.DropObject()
            oSOShippingRate = Nothing

        End Try

        Return sResult

    End Function

#End Region 'Get Codes

#End Region 'Get

#End Region 'Methods

End Class
