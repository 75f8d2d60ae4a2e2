' Looks up code lists and single codes for states, A/R salespeople and G/L accounts from Sage MAS
' service objects. Each method creates a service through m_script.NewObject with the session m_ss
' and asks it for two parallel columns via nGetResultSets, optionally with a filter expression. It
' trims the wrapper characters from each returned string and splits it on pcSep. List methods
' return parallel arrays through ByRef parameters and report success as a Boolean, while
' single-code methods return the first value or an empty string. Every method drops its service in
' Finally and passes exceptions to ErrorHandler, adding the service's last error number and
' message once the object exists.
Partial Public Class Functions
    Inherits Connection

    ''' <summary>
    ''' Fills sKeys with StateCode$ values and sNames with the matching StateName$ values in the
    ''' same order, so index i in both arrays describes one record. Returns False and leaves the
    ''' arrays as passed in when the service reports pcPVXFailure or an exception is caught.
    ''' </summary>
    Public Function SYStateGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "StateName$", Optional ByVal sFilterValue As String = "") As Boolean
        Dim oService As Object
        ' Set only after NewObject returns, so the Catch and Finally blocks touch oService only
        ' when it holds a created object.
        Dim bObjectCreated As Boolean = False

        SYStateGetCodes = False

        Try
            Dim nSts As Integer
            Dim sFilter As String

            Dim sResultKey As String = ""
            Dim sResultDesc As String = ""

            ' An empty value means no filter, so every state record is requested.
            If sFilterValue = "" Then
                sFilter = ""
            Else
                Select Case sFilterField
                    ' Names are cut to 30 characters before matching, while any other field is
                    ' matched at full length.
                    Case "StateName$" : sFilterValue = Left(sFilterValue, 30)
                End Select
                ' Doubles embedded quotes inside the quoted value, so a value of A"B yields
                ' StateName$ = "A""B".
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            oService = m_script.NewObject("sy_State_svc", m_ss)
            bObjectCreated = True

            nSts = oService.nGetResultSets("StateCode$", "StateName$", sResultKey, sResultDesc, sFilter, "", "")

            If nSts <> pcPVXFailure Then
                ' Drops the first two characters and the last one before splitting. A 12-character
                ' result keeps the 9 characters from position 3 through 11.
                sResultKey = Mid(sResultKey, 3, Len(sResultKey) - 3)
                sResultDesc = Mid(sResultDesc, 3, Len(sResultDesc) - 3)

                sKeys = sResultKey.Split(pcSep)
                sNames = sResultDesc.Split(pcSep)

                SYStateGetCodes = True
            End If

        Catch ex As Exception
            Dim sErr As String = "Fatal Error getting S/Y State Code information from Sage MAS."
            If bObjectCreated Then
                sErr = sErr & vbCrLf & vbCrLf & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sErr, ex)
        Finally
            If bObjectCreated Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same flow as SYStateGetCodes, but sKeys receives SalespersonDivisionNo$ values and sNames
    ''' receives SalesPersonNo$ values. A caller pairs division and salesperson number by index.
    ''' </summary>
    Public Function ARSalesPersonGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "SalesPersonName$", Optional ByVal sFilterValue As String = "") As Boolean
        Dim oService As Object
        Dim bObjectCreated As Boolean = False

        ARSalesPersonGetCodes = False

        Try
            Dim nSts As Integer
            Dim sFilter As String

            Dim sResultKey As String = ""
            Dim sResultDesc As String = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                Select Case sFilterField
                    ' The name and the three address lines are truncated to 30 characters, and any
                    ' other field keeps its full value.
                    Case "SalesPersonName$", "AddressLine1", "AddressLine2", "AddressLine3" : sFilterValue = Left(sFilterValue, 30)
                End Select
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            oService = m_script.NewObject("ar_SalesPerson_svc", m_ss)
            bObjectCreated = True

            nSts = oService.nGetResultSets("SalespersonDivisionNo$", "SalesPersonNo$", sResultKey, sResultDesc, sFilter, "", "")

            If nSts <> pcPVXFailure Then
                sResultKey = Mid(sResultKey, 3, Len(sResultKey) - 3)
                sResultDesc = Mid(sResultDesc, 3, Len(sResultDesc) - 3)

                sKeys = sResultKey.Split(pcSep)
                sNames = sResultDesc.Split(pcSep)

                ARSalesPersonGetCodes = True
            End If

        Catch ex As Exception
            Dim sErr As String = "Fatal Error getting A/R Sales Person Code information from Sage MAS."
            If bObjectCreated Then
                sErr = sErr & vbCrLf & vbCrLf & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sErr, ex)
        Finally
            If bObjectCreated Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Finds the salesperson number for one division and salesperson name. When several records
    ''' match, the first entry in the returned list is used. The result is an empty string when the
    ''' service fails or an exception is caught.
    ''' </summary>
    Public Function ARSalesPersonGetCode(ByRef sDivision As String, ByRef sName As String) As String
        Dim oService As Object
        ARSalesPersonGetCode = ""
        Dim bObjectCreated As Boolean = False

        Try
            Dim nSts As Integer

            Dim sResultKey As String = ""
            Dim sResultDesc As String = ""

            oService = m_script.NewObject("ar_SalesPerson_svc", m_ss)
            bObjectCreated = True

            ' Both inputs have embedded quotes doubled and are joined with AND. For example,
            ' division 01 and name Ann give SalespersonDivisionNo$ = "01" AND SalesPersonName$ =
            ' "Ann".
            nSts = oService.nGetResultSets("SalespersonDivisionNo$", "SalesPersonNo$", sResultKey, sResultDesc, "SalespersonDivisionNo$ = """ & Replace(sDivision, """", """""") & """ AND SalesPersonName$ = """ & Replace(sName, """", """""") & """", "", "")

            If nSts <> pcPVXFailure Then
                sResultKey = Mid(sResultKey, 3, Len(sResultKey) - 3)
                sResultDesc = Mid(sResultDesc, 3, Len(sResultDesc) - 3)

                Dim aKeys() As String = sResultKey.Split(pcSep)
                Dim aNames() As String = sResultDesc.Split(pcSep)

                ARSalesPersonGetCode = aNames(0)    ' returning the Sales Person Number, but calling this parameter sName as the desired lookup is the Sales Person Name
            End If

        Catch ex As Exception
            Dim sErr As String = "Fatal Error getting A/R Sales Person Code information from Sage MAS."
            If bObjectCreated Then
                sErr = sErr & vbCrLf & vbCrLf & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sErr, ex)
        Finally
            If bObjectCreated Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns parallel Account$ and AccountDesc$ arrays. Only an AccountDesc$ filter value is
    ''' truncated to 30 characters, and other fields are matched with their full value.
    ''' </summary>
    Public Function GLAccountGetCodes(ByRef sKeys() As String, ByRef sNames() As String, Optional ByRef sFilterField As String = "AccountDesc$", Optional ByVal sFilterValue As String = "") As Boolean
        Dim oService As Object
        Dim bObjectCreated As Boolean = False

        GLAccountGetCodes = False

        Try
            Dim nSts As Integer
            Dim sFilter As String

            Dim sResultKey As String = ""
            Dim sResultDesc As String = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                Select Case sFilterField
                    Case "AccountDesc$" : sFilterValue = Left(sFilterValue, 30)
                End Select
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            oService = m_script.NewObject("gl_Account_svc", m_ss)
            bObjectCreated = True

            nSts = oService.nGetResultSets("Account$", "AccountDesc$", sResultKey, sResultDesc, sFilter, "", "")

            ' On any status other than pcPVXFailure, both arrays are replaced and True is
            ' returned. On failure the method keeps its initial False.
            If nSts <> pcPVXFailure Then
                sResultKey = Mid(sResultKey, 3, Len(sResultKey) - 3)
                sResultDesc = Mid(sResultDesc, 3, Len(sResultDesc) - 3)

                sKeys = sResultKey.Split(pcSep)
                sNames = sResultDesc.Split(pcSep)

                GLAccountGetCodes = True
            End If

        Catch ex As Exception
            Dim sErr As String = "Fatal Error getting G/L Account Code information from Sage MAS."
            If bObjectCreated Then
                sErr = sErr & vbCrLf & vbCrLf & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sErr, ex)
        Finally
            If bObjectCreated Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the first Account$ value among records whose Account$ equals sAccount. It returns an
    ''' empty string when the service fails or an exception is caught.
    ''' </summary>
    Public Function GLAccountGetCode(ByRef sAccount As String) As String
        Dim oService As Object
        GLAccountGetCode = ""
        Dim bObjectCreated As Boolean = False

        Try
            Dim nSts As Integer

            Dim sResultKey As String = ""
            Dim sResultDesc As String = ""

            oService = m_script.NewObject("gl_Account_svc", m_ss)
            bObjectCreated = True

            ' The key column here is AccountKey$ and the description column is Account$, so aNames
            ' holds account values rather than descriptions.
            nSts = oService.nGetResultSets("AccountKey$", "Account$", sResultKey, sResultDesc, "Account$ = """ & Replace(sAccount, """", """""") & """", "", "")

            If nSts <> pcPVXFailure Then
                sResultKey = Mid(sResultKey, 3, Len(sResultKey) - 3)
                sResultDesc = Mid(sResultDesc, 3, Len(sResultDesc) - 3)

                Dim aKeys() As String = sResultKey.Split(pcSep)
                Dim aNames() As String = sResultDesc.Split(pcSep)

                ' Takes element 0 of the split list, which is the first match in the order the
                ' service returned.
                GLAccountGetCode = aNames(0)
            End If

        Catch ex As Exception
            Dim sErr As String = "Fatal Error getting G/L Account Code information from Sage MAS."
            If bObjectCreated Then
                sErr = sErr & vbCrLf & vbCrLf & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ' ErrorHandler receives the base message plus the service error details when the
            ' object was created, along with the exception itself.
            ErrorHandler(sErr, ex)
        Finally
            ' Runs on success and after an exception alike, so each created service is released
            ' exactly once. It is skipped when NewObject itself threw.
            If bObjectCreated Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try

    End Function

End Class
