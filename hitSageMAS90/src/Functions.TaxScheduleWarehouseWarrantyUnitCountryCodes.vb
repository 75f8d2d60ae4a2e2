Partial Public Class Functions
	Inherits Connection

#Region " Public Methods "


#Region " Code "

    ''' <summary>
    ''' Returns key codes and their descriptions in two arrays that share one index. The result is
    ''' True only when at least one record is returned. Failures go to ErrorHandler and leave the
    ''' result False.
    ''' </summary>
    Public Function SYSalesTaxScheduleGetCodes(ByRef sKeys() As String _
                                , ByRef sNames() As String _
                                , Optional ByRef sFilterField As String = "TaxSchedule$" _
                                , Optional ByVal sFilterValue As String = "") As Boolean

        ' Purpose : This method returns an array of S/Y Sales Tax Schedule
        '             Code keys, and a corresponding array of S/Y Sales Tax Code
        '             names, from Sage MAS 90.
        '   Inputs:   sFilterField - optional filter criteria field name
        '             sFilterValue - optional filter criteria value string
        '   Outputs:  sKeys - array of all S/Y Sales Tax Schedule Code keys
        '             sNames - array of all S/Y Sales Tax Schedule Code names
        '   Returns:  True - codes retrieved
        '             False - no codes or error occurred

        Dim oService As Object = Nothing
        Dim bStarted As Boolean = False
        Dim bResult As Boolean = False
        Dim sMsg As String
        Dim i As Integer
        Dim sKey As String
        Dim sName As String
        Dim sFilter As String

        Try

            sKey = ""
            sName = ""

            ' An empty value means no filter, so sFilterField is ignored.
            If sFilterValue = "" Then
                sFilter = ""
            Else
                If sFilterField = "TaxScheduleDesc$" Then
                    ' Only a description filter is cut to its first 30 characters. Longer input is
                    ' matched on those 30 characters alone.
                    sFilterValue = Left$(sFilterValue, 30)
                End If
                ' Builds a filter of the form Field = "value". Embedded quotes are doubled so they
                ' stay inside the literal. For example, the value ab"c becomes TaxSchedule$ =
                ' "ab""c".
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            'initialize business service object
            oService = m_script.NewObject("SY_SalesTaxSchedule_svc", m_ss)
            ' Set only after NewObject returns, so the Catch block never reads error details from,
            ' and the Finally block never drops, an object that was not created.
            bStarted = True

            ' sKey and sName are passed by reference and filled with one delimited string each. An
            ' empty sFilter returns every record.
            i = oService.nGetResultSets("TaxSchedule$" _
                                        , "TaxScheduleDesc$" _
                                        , sKey _
                                        , sName _
                                        , sFilter _
                                        , "" _
                                        , "")

            ' When no records match, sKeys and sNames are left as the caller passed them and the
            ' result is False. Callers must check the return value before reading the arrays.
            If i <> pcPVXFailure Then
                ' Drops the first two characters and the last one of the returned string before
                ' splitting. For example, a 10-character result keeps characters 3 to 9. A result
                ' shorter than 3 characters gives Mid$ a negative length, which throws and is
                ' reported through the Catch block.
                sKey = Mid$(sKey, 3, Len(sKey) - 3)
                sName = Mid$(sName, 3, Len(sName) - 3)

                ' Both arrays come from the same split. Keys and names stay index-aligned only
                ' while each returned string splits into the same number of parts.
                sKeys = sKey.Split(pcSep)
                sNames = sName.Split(pcSep)
                bResult = True
            End If

        Catch ex As Exception
            sMsg = "Fatal Error getting S/Y Sales Tax Schedule Code information from Sage MAS."
            ' The service's last error number and message are added only when the object exists.
            If bStarted Then
                sMsg &= vbCrLf & vbCrLf _
                        & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            ' drop business service object
            If bStarted Then
                ' Releases the business object on success and on failure alike.
                oService.DropObject()
            End If
            oService = Nothing
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Follows the same steps as SYSalesTaxScheduleGetCodes.
    ''' </summary>
    Public Function IMWarehouseGetCodes(ByRef sKeys() As String _
                                , ByRef sNames() As String _
                                , Optional ByRef sFilterField As String = "WarehouseCode$" _
                                , Optional ByVal sFilterValue As String = "") As Boolean

        ' Purpose : This method returns an array of I/M Warehouse Code keys,
        '             and a corresponding array of I/M Warehouse Code names,
        '             from Sage MAS 90.
        '   Inputs:   sFilterField - optional filter criteria field name
        '             sFilterValue - optional filter criteria value string
        '   Outputs:  sKeys - array of all I/M Warehouse Code keys
        '             sNames - array of all I/M Warehouse Code names
        '   Returns:  True - codes retrieved
        '             False - no codes or error occurred

        Dim oService As Object = Nothing
        Dim bStarted As Boolean = False
        Dim bResult As Boolean = False
        Dim sMsg As String
        Dim i As Integer
        Dim sKey As String
        Dim sName As String
        Dim sFilter As String

        Try

            sKey = ""
            sName = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                ' A description filter is cut to the 30 characters of WarehouseDesc$.
                If sFilterField = "WarehouseDesc$" Then
                    sFilterValue = Left$(sFilterValue, 30)
                End If
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            'initialize business service object
            oService = m_script.NewObject("im_Warehouse_svc", m_ss)
            bStarted = True

            i = oService.nGetResultSets("WarehouseCode$" _
                                        , "WarehouseDesc$" _
                                        , sKey _
                                        , sName _
                                        , sFilter _
                                        , "" _
                                        , "")

            If i <> pcPVXFailure Then
                sKey = Mid$(sKey, 3, Len(sKey) - 3)
                sName = Mid$(sName, 3, Len(sName) - 3)

                sKeys = sKey.Split(pcSep)
                sNames = sName.Split(pcSep)
                bResult = True
            End If

        Catch ex As Exception
            sMsg = "Fatal Error getting I/M Warehouse Code information from Sage MAS."
            If bStarted Then
                sMsg &= vbCrLf & vbCrLf _
                        & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            ' drop business service object
            If bStarted Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' Follows the same steps as SYSalesTaxScheduleGetCodes.
    ''' </summary>
    Public Function IMWarrantyGetCodes(ByRef sKeys() As String _
                                , ByRef sNames() As String _
                                , Optional ByRef sFilterField As String = "WarrantyCode$" _
                                , Optional ByVal sFilterValue As String = "") As Boolean

        ' Purpose : This method returns an array of I/M Warranty Code keys,
        '             and a corresponding array of I/M Warranty Code names,
        '             from Sage MAS 90.
        '   Inputs:   sFilterField - optional filter criteria field name
        '             sFilterValue - optional filter criteria value string
        '   Outputs:  sKeys - array of all I/M Warranty Code keys
        '             sNames - array of all I/M Warranty Code names
        '   Returns:  True - codes retrieved
        '             False - no codes or error occurred

        Dim oService As Object = Nothing
        Dim bStarted As Boolean = False
        Dim bResult As Boolean = False
        Dim sMsg As String
        Dim i As Integer
        Dim sKey As String
        Dim sName As String
        Dim sFilter As String

        Try

            sKey = ""
            sName = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                If sFilterField = "WarrantyCodeDesc$" Then
                    sFilterValue = Left$(sFilterValue, 30)
                End If
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            'initialize business service object
            oService = m_script.NewObject("im_WarrantyCode_svc", m_ss)
            bStarted = True

            i = oService.nGetResultSets("WarrantyCode$" _
                                        , "WarrantyCodeDesc$" _
                                        , sKey _
                                        , sName _
                                        , sFilter _
                                        , "" _
                                        , "")

            If i <> pcPVXFailure Then
                sKey = Mid$(sKey, 3, Len(sKey) - 3)
                sName = Mid$(sName, 3, Len(sName) - 3)

                sKeys = sKey.Split(pcSep)
                sNames = sName.Split(pcSep)
                bResult = True
            End If

        Catch ex As Exception
            sMsg = "Fatal Error getting I/M Warranty Code information from Sage MAS."
            If bStarted Then
                sMsg &= vbCrLf & vbCrLf _
                        & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            ' drop business service object
            If bStarted Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Follows the same steps as SYSalesTaxScheduleGetCodes, except that no filter value is
    ''' truncated.
    ''' </summary>
    Public Function CIUnitOfMeasureGetCodes(ByRef sKeys() As String _
                                            , ByRef sNames() As String _
                                            , Optional ByRef sFilterField As String = "UnitOfMeasure$" _
                                            , Optional ByVal sFilterValue As String = "") As Boolean

        ' Purpose : This method returns an array of C/I Unit Of Measure Code keys, and a corresponding array of
        '             C / I Unit Of Measure Code names, from Sage MAS 90.
        '   Inputs:   sFilterField - optional filter criteria field name
        '             sFilterValue - optional filter criteria value string
        '   Outputs:  sKeys - array of all C/I Unit Of Measure Code keys
        '             sNames - array of all C/I Unit Of Measure Code names
        '   Returns:  True - codes retrieved
        '             False - no codes or error occurred

        Dim oService As Object = Nothing
        Dim bStarted As Boolean = False
        Dim bResult As Boolean = False
        Dim sMsg As String
        Dim i As Integer
        Dim sKey As String
        Dim sName As String
        Dim sFilter As String

        Try

            sKey = ""
            sName = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            'initialize business service object
            oService = m_script.NewObject("ci_UnitOfMeasure_svc", m_ss)
            bStarted = True

            ' The key and name columns are the same field, so sNames repeats sKeys.
            i = oService.nGetResultSets("UnitOfMeasure$" _
                                        , "UnitOfMeasure$" _
                                        , sKey _
                                        , sName _
                                        , sFilter _
                                        , "" _
                                        , "")

            If i <> pcPVXFailure Then
                sKey = Mid$(sKey, 3, Len(sKey) - 3)
                sName = Mid$(sName, 3, Len(sName) - 3)

                sKeys = sKey.Split(pcSep)
                sNames = sName.Split(pcSep)
                bResult = True
            End If

        Catch ex As Exception
            sMsg = "Fatal Error getting C/I Unit Of Measure Code information from Sage MAS."
            If bStarted Then
                sMsg &= vbCrLf & vbCrLf _
                        & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            ' drop business service object
            If bStarted Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' The default filter field is the country name, not the CountryCode$ key. Follows the same
    ''' steps as SYSalesTaxScheduleGetCodes.
    ''' </summary>
    Public Function SYCountryGetCodes(ByRef sKeys() As String _
                                , ByRef sNames() As String _
                                , Optional ByRef sFilterField As String = "CountryName$" _
                                , Optional ByVal sFilterValue As String = "") As Boolean

        ' Purpose : This method returns an array of CountryCode$ keys, and a corresponding array of
        ' CountryName$ names, from Sage MAS 90.
        '   Inputs:   sFilterField - optional filter criteria field name
        '             sFilterValue - optional filter criteria value string
        '   Outputs:  sKeys - array of all CountryCode$ keys
        '             sNames - array of all CountryName$ names
        '   Returns:  True - codes retrieved
        '             False - no codes or error occurred

        Dim oService As Object = Nothing
        Dim bStarted As Boolean = False
        Dim bResult As Boolean = False
        Dim sMsg As String
        Dim i As Integer
        Dim sKey As String
        Dim sName As String
        Dim sFilter As String

        Try

            sKey = ""
            sName = ""

            If sFilterValue = "" Then
                sFilter = ""
            Else
                ' With the default filter field, every filter value is cut to 30 characters.
                If sFilterField = "CountryName$" Then
                    sFilterValue = Left$(sFilterValue, 30)
                End If
                sFilter = sFilterField & " = """ & Replace(sFilterValue, """", """""") & """"
            End If

            'initialize business service object
            oService = m_script.NewObject("sy_Country_svc", m_ss)
            bStarted = True

            i = oService.nGetResultSets("CountryCode$" _
                                        , "CountryName$" _
                                        , sKey _
                                        , sName _
                                        , sFilter _
                                        , "" _
                                        , "")

            If i <> pcPVXFailure Then
                sKey = Mid$(sKey, 3, Len(sKey) - 3)
                sName = Mid$(sName, 3, Len(sName) - 3)

                sKeys = sKey.Split(pcSep)
                sNames = sName.Split(pcSep)
                bResult = True
            End If

        Catch ex As Exception
            sMsg = "Fatal Error getting S/Y Country Code information from Sage MAS."
            If bStarted Then
                sMsg &= vbCrLf & vbCrLf _
                        & oService.sLastErrorNum & " - " & oService.sLastErrorMsg
            End If
            ErrorHandler(sMsg, ex)
        Finally
            ' drop business service object
            If bStarted Then
                oService.DropObject()
            End If
            oService = Nothing
        End Try
        Return bResult
    End Function

#End Region

#End Region

End Class
