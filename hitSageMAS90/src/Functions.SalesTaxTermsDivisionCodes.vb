' Reads lookup lists from Sage MAS through business objects created by m_script in the m_ss
' session: sales tax codes and classes, A/R and A/P terms codes, and A/R divisions. Each function
' follows the same path. It optionally builds a one-field equality filter, creates a service
' object, and calls nGetResultSets to get a key column and a value column as two delimited
' strings. It then trims the first two characters and the last character from each string and
' splits both on pcSep. The service object is always dropped in a Finally block, and errors are
' passed to ErrorHandler instead of being rethrown.
Imports System, System.Runtime.InteropServices
Partial Public Class Functions
    Inherits Connection

#Region "   Class Level Declares    "

	''' <summary>
	''' Fills sKeys with tax codes and sNames with tax classes at matching indexes. The arrays are
	''' assigned only when nGetResultSets returns nonzero, so on False the caller's arrays keep
	''' their earlier contents.
	''' </summary>
	Public Function SYSalesTaxGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "TaxCode$", Optional ByVal sFilterValue As String = "") As Boolean
		'Gets the sales tax codes and classes from Sage MAS.  Returns False if an error occurs or no records are found.
		Dim oSSvc As Object
		Dim iRet As Integer
		Dim sOutKeys As String
		Dim sOutValues As String
		Dim sFilter As String
		' This flag is set right after NewObject, so the Catch and Finally blocks touch oSSvc only
		' if it exists.
		Dim bObjectCreated As Boolean = False
        Dim bSuccess As Boolean = False

		Try

			sOutKeys = ""
			sOutValues = ""

            ' An empty filter value sends an empty filter, which asks for every record. Otherwise
            ' the filter reads, for example, TaxCode$ = "ABC".
            If sFilterValue = "" Then
                sFilter = ""
            Else
                sFilter = sFilterField & " = """ & sFilterValue & """"
            End If

            oSSvc = m_script.NewObject("sy_SalesTaxCodeDetail_svc", m_ss)
            bObjectCreated = True
            ' sOutKeys and sOutValues are filled by reference. The Integer result is treated as a
            ' Boolean, so any nonzero value counts as success.
            iRet = oSSvc.nGetResultSets("TaxCode$", "TaxClass$", sOutKeys, sOutValues, sFilter, "", "")

            If iRet Then

                ' Mid starts at character 3 and takes Len - 3 characters, which drops two leading
                ' characters and one trailing character. For example, a 10-character string yields
                ' characters 3 through 9. A string shorter than three characters gives a negative
                ' length, which Mid rejects with an exception that the Catch handles.
                sOutKeys = Mid(sOutKeys, 3, Len(sOutKeys) - 3)
                sOutValues = Mid(sOutValues, 3, Len(sOutValues) - 3)
                ' Both strings are split on the same separator, so sKeys(i) and sNames(i) describe
                ' the same record.
                sKeys = sOutKeys.Split(pcSep)
                sNames = sOutValues.Split(pcSep)
                bSuccess = True

            End If

		Catch ex As Exception
			Dim sMsg As String = "Fatal Error getting S/Y Sales Tax information from Sage MAS."
			' The service object's last error number and message are added only when the object
			' was created, because reading them from Nothing would fail inside the handler.
			If bObjectCreated Then
				sMsg = sMsg & ControlChars.NewLine & ControlChars.NewLine & _
				 		oSSvc.sLastErrorNum & " - " & oSSvc.sLastErrorMsg
			End If
			ErrorHandler(sMsg, ex)
		Finally
			If bObjectCreated Then
                ' DropObject runs on success, on an empty result and after an error, so each
                ' service object created here is released before the function returns.
                oSSvc.DropObject()
			End If
			oSSvc = Nothing
		End Try

        Return bSuccess

    End Function
	''' <summary>
	''' Filters on the exact TaxRate and returns only the first matching tax code. The class values
	''' are split but not used.
	''' </summary>
	Public Function SYSalesTaxGetCode(ByRef sRate As Single) As String
		'Gets the tax code from MAS that matches the passed rate.  Only works for single rate taxes.  
		'Returns a blank string if an error occurs or no records are found.
		Dim oSSvc As Object
		Dim iRet As Integer
		Dim sOutKeys As String
		Dim sOutValues As String
		Dim outKeys As String()
		Dim outVals As String()
		Dim sRetVal As String = ""
		Dim bObjectCreated As Boolean = False

		Try

			sOutKeys = ""
			sOutValues = ""

            oSSvc = m_script.NewObject("sy_SalesTaxCodeDetail_svc", m_ss)
            bObjectCreated = True
            ' The rate is written into the filter through Single.ToString. For example, 7.5 gives
            ' TaxRate = 7.5.
            iRet = oSSvc.nGetResultSets("TaxCode$", "TaxClass$", sOutKeys, sOutValues, "TaxRate = " & sRate.ToString, "", "")

            If iRet Then

                sOutKeys = Mid(sOutKeys, 3, Len(sOutKeys) - 3)
                sOutValues = Mid(sOutValues, 3, Len(sOutValues) - 3)
                outKeys = sOutKeys.Split(pcSep)
                outVals = sOutValues.Split(pcSep)
                ' When several codes share the rate, only the first in the returned order is
                ' chosen.
                sRetVal = outKeys(0)

            End If

        Catch ex As Exception
            Dim sMsg As String = "Fatal Error getting S/Y Sales Tax Code information from Sage MAS."
            If bObjectCreated Then
                sMsg = sMsg & ControlChars.NewLine & ControlChars.NewLine & _
                        oSSvc.sLastErrorNum & " - " & oSSvc.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            If bObjectCreated Then
                oSSvc.DropObject()
            End If
            oSSvc = Nothing
        End Try

        Return sRetVal

    End Function
	''' <summary>
	''' Looks up a terms code by its exact description and returns the first match, or an empty
	''' string.
	''' </summary>
	Public Function ARTermsGetCode(ByRef sName As String) As String
		'Returns a single MAS90 terms code based on a passed description.  Returns a blank string if
		'an error occurs or no records are found.
		Dim oSSvc As Object
		Dim iRet As Integer
		Dim sOutKeys As String
		Dim sOutValues As String
		Dim outKeys As String()
		Dim outVals As String()
		Dim sRetVal As String = ""
		Dim bObjectCreated As Boolean = False

		Try

			sOutKeys = ""
			sOutValues = ""

            oSSvc = m_script.NewObject("ar_TermsCode_svc", m_ss)
            bObjectCreated = True
            ' Embedded quotes are doubled before the value is wrapped in quotes. For example, Net
            ' "30" becomes TermsCodeDesc$ = "Net ""30""", which keeps the quote marks inside the
            ' filter text.
            iRet = oSSvc.nGetResultSets("TermsCode$", "TermsCodeDesc$", sOutKeys, sOutValues, "TermsCodeDesc$ = """ & Replace(sName, """", """""") & """", "", "")

            If iRet Then

                sOutKeys = Mid(sOutKeys, 3, Len(sOutKeys) - 3)
                sOutValues = Mid(sOutValues, 3, Len(sOutValues) - 3)
                outKeys = sOutKeys.Split(pcSep)
                outVals = sOutValues.Split(pcSep)
                sRetVal = outKeys(0)

            End If

		Catch ex As Exception
			Dim sMsg As String = "Fatal Error getting the A/R Terms Code from Sage MAS."
			If bObjectCreated Then
				sMsg = sMsg & ControlChars.NewLine & ControlChars.NewLine & _
				 		oSSvc.sLastErrorNum & " - " & oSSvc.sLastErrorMsg
			End If
			ErrorHandler(sMsg, ex)
		Finally
			If bObjectCreated Then
				oSSvc.DropObject()
			End If
			oSSvc = Nothing
		End Try

        Return sRetVal

    End Function
	''' <summary>
	''' Fills sKeys with A/R terms codes and sNames with their descriptions, optionally filtered on
	''' one field. The filter value is used as given, apart from the description case below.
	''' </summary>
	Public Function ARTermsGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "TermsCode$", Optional ByVal sFilterValue As String = "") As Boolean
		'Returns the MAS90 A/R terms codes.  Returns False if an error occurs 
		'or no records are found.
		Dim oSSvc As Object
		Dim iRet As Integer
		Dim sOutKeys As String
		Dim sOutValues As String
		Dim sFilter As String
		Dim bObjectCreated As Boolean = False
        Dim bSuccess As Boolean = False

		Try

			sOutKeys = ""
			sOutValues = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                Select sFilterField
                    ' Only a description filter is truncated, to its first 30 characters. For
                    ' example, a 35-character description is compared using its first 30
                    ' characters. Other field names pass the value unchanged.
                    Case "TermsCodeDesc$"
                        sFilterValue = Left(sFilterValue, 30)
                End Select
                sFilter = sFilterField & " = """ & sFilterValue & """"
            End If

            oSSvc = m_script.NewObject("ar_TermsCode_svc", m_ss)
            bObjectCreated = True
            iRet = oSSvc.nGetResultSets("TermsCode$", "TermsCodeDesc$", sOutKeys, sOutValues, sFilter, "", "")

            If iRet Then

                sOutKeys = Mid(sOutKeys, 3, Len(sOutKeys) - 3)
                sOutValues = Mid(sOutValues, 3, Len(sOutValues) - 3)
                sKeys = sOutKeys.Split(pcSep)
                sNames = sOutValues.Split(pcSep)
                bSuccess = True

            End If

        Catch ex As Exception
            Dim sMsg As String = "Fatal Error getting A/R Terms Code information from Sage MAS."
            If bObjectCreated Then
                sMsg = sMsg & ControlChars.NewLine & ControlChars.NewLine & _
                        oSSvc.sLastErrorNum & " - " & oSSvc.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            If bObjectCreated Then
                oSSvc.DropObject()
            End If
            oSSvc = Nothing
        End Try

        Return bSuccess

    End Function
	''' <summary>
	''' Works the same way as ARTermsGetCodes but reads from the A/P terms service, so the two
	''' functions return separate code lists.
	''' </summary>
	Public Function APTermsGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "TermsCode$", Optional ByVal sFilterValue As String = "") As Boolean
		'Returns the MAS90 A/P terms codes.  Returns False if an error occurs 
		'or no records are found.
		Dim oSSvc As Object
		Dim iRet As Integer
		Dim sOutKeys As String
		Dim sOutValues As String
		Dim sFilter As String
		Dim bObjectCreated As Boolean = False
        Dim bSuccess As Boolean = False

		Try

			sOutKeys = ""
			sOutValues = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                Select sFilterField
                    Case "TermsCodeDesc$"
                        sFilterValue = Left(sFilterValue, 30)
                End Select
                sFilter = sFilterField & " = """ & sFilterValue & """"
            End If

            oSSvc = m_script.NewObject("ap_TermsCode_svc", m_ss)
            bObjectCreated = True
            ' The A/P service is asked for the same two column names as the A/R terms lookup.
            iRet = oSSvc.nGetResultSets("TermsCode$", "TermsCodeDesc$", sOutKeys, sOutValues, sFilter, "", "")

            If iRet Then

                sOutKeys = Mid(sOutKeys, 3, Len(sOutKeys) - 3)
                sOutValues = Mid(sOutValues, 3, Len(sOutValues) - 3)
                sKeys = sOutKeys.Split(pcSep)
                sNames = sOutValues.Split(pcSep)
                bSuccess = True

            End If

        Catch ex As Exception
            Dim sMsg As String = "Fatal Error getting A/P Terms Code information from Sage MAS."
            If bObjectCreated Then
                sMsg = sMsg & ControlChars.NewLine & ControlChars.NewLine & _
                        oSSvc.sLastErrorNum & " - " & oSSvc.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            If bObjectCreated Then
                oSSvc.DropObject()
            End If
            oSSvc = Nothing
        End Try

        Return bSuccess

    End Function
	''' <summary>
	''' Fills sKeys with division numbers and sNames with division descriptions. It filters on
	''' ARDivisionNo$ by default, and only ARDivisionDesc$ filter values are cut to 30 characters.
	''' </summary>
	Public Function ARDivisionGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "ARDivisionNo$", Optional ByVal sFilterValue As String = "") As Boolean
		'Returns the MAS90 A/R Divisions.  Returns False if an error occurs 
		'or no records are found.
		Dim oSSvc As Object
		Dim iRet As Integer
		Dim sOutKeys As String
		Dim sOutValues As String
		Dim sFilter As String
		Dim bObjectCreated As Boolean = False
        Dim bSuccess As Boolean = False

		Try

			sOutKeys = ""
			sOutValues = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                Select sFilterField
                    Case "ARDivisionDesc$"
                        sFilterValue = Left(sFilterValue, 30)
                End Select
                sFilter = sFilterField & " = """ & sFilterValue & """"
            End If

            oSSvc = m_script.NewObject("ar_Division_svc", m_ss)
            bObjectCreated = True
            ' The key column is the division number and the value column is its description. Both
            ' are trimmed and split the same way as the other lists.
            iRet = oSSvc.nGetResultSets("ARDivisionNo$", "ARDivisionDesc$", sOutKeys, sOutValues, sFilter, "", "")

            If iRet Then

                sOutKeys = Mid(sOutKeys, 3, Len(sOutKeys) - 3)
                sOutValues = Mid(sOutValues, 3, Len(sOutValues) - 3)
                sKeys = sOutKeys.Split(pcSep)
                sNames = sOutValues.Split(pcSep)
                bSuccess = True

            End If

        Catch ex As Exception
            Dim sMsg As String = "Fatal Error getting A/R Division Code information from Sage MAS."
            If bObjectCreated Then
                sMsg = sMsg & ControlChars.NewLine & ControlChars.NewLine & _
                        oSSvc.sLastErrorNum & " - " & oSSvc.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            If bObjectCreated Then
                oSSvc.DropObject()
            End If
            oSSvc = Nothing
        End Try

        ' This returns True only after both arrays have been assigned. An empty result, a zero
        ' return or a caught error all return False.
        Return bSuccess

    End Function

#End Region

End Class
