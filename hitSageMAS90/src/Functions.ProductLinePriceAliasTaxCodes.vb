' Reads lists of codes and descriptions, or a single code, from Sage MAS through service objects
' created with m_script.NewObject on the m_ss session. Each method first builds an optional
' equality filter. It then creates its service object and calls nGetResultSets for a key field and
' a description field. The two returned delimited strings are trimmed and split on pcSep, and the
' result goes back either as ByRef arrays plus True or as the first key. Every method creates and
' drops its own service object, so nothing is kept between calls apart from m_script and m_ss.
' Exceptions are passed to ErrorHandler instead of being rethrown.
Partial Public Class Functions

    Inherits Connection

#Region " Search functions "
    ''' <summary>
    ''' Fills sKeys with product line codes and sNames with their descriptions, in matching order.
    ''' It returns True only when at least one record was found; otherwise both arrays keep whatever
    ''' the caller passed in.
    ''' </summary>
    Public Function IMProductLineGetCodes(ByRef sKeys() As String, _
                                 ByRef sNames() As String, _
                                Optional ByRef sFilterField As String = "ProductLine$", _
                                Optional ByVal sFilterValue As String = "") As Boolean

        Dim oIMProductLineSvc As Object = Nothing
        Dim lRecs As Integer
        Dim bGotObject As Boolean = False
        Dim bRetValue As Boolean = False
        Dim ssKeys As String
        Dim ssNames As String
        Dim sFCriteria As String

        Try

            ssKeys = ""
            ssNames = ""

            ' An empty filter value means no criteria, so every product line is returned.
            If sFilterValue = "" Then
                sFCriteria = ""
            Else
                ' Only the description field is cut to 25 characters before matching; any other
                ' field name is used with the value as given.
                Select Case sFilterField
                    Case "ProductLineDesc$"
                        sFilterValue = Left(sFilterValue, 25)
                    Case Else
                End Select
                ' Builds an expression such as ProductLineDesc$ = "Hardware", with the value
                ' wrapped in double quotes (Chr(34)).
                sFCriteria = sFilterField & " = " & Chr(34) & sFilterValue & Chr(34)
            End If

            oIMProductLineSvc = m_script.NewObject("im_productline_svc", m_ss)

            ' Set only after NewObject returns, so the Catch and Finally blocks touch the service
            ' object only if it really exists.
            bGotObject = True

            lRecs = oIMProductLineSvc.nGetResultSets("ProductLine$", "ProductLineDesc$", ssKeys, ssNames, sFCriteria, "", "")

            ' The record count is tested as a Boolean, so any nonzero count counts as found and
            ' zero skips the parsing.
            If lRecs Then

                ' Mid is 1-based, so this drops the first two characters and the last one; a
                ' 10-character result keeps characters 3 through 9. The same trim is applied to
                ' both strings so their pieces still line up.
                ssKeys = Mid(ssKeys, 3, Len(ssKeys) - 3)
                ssNames = Mid(ssNames, 3, Len(ssNames) - 3)

                ' Splitting both strings on the same separator gives arrays where index i of sKeys
                ' belongs to index i of sNames.
                sKeys = ssKeys.Split(pcSep)
                sNames = ssNames.Split(pcSep)

                bRetValue = True

            End If

        Catch ex As Exception

            Dim sMsg As String = "Fatal Error getting I/M Product Line Code information from Sage MAS."

            ' The service's last error number and message are added only when the object was
            ' created, because otherwise the variable is Nothing.
            If bGotObject Then
                sMsg = sMsg & vbCrLf & vbCrLf & oIMProductLineSvc.sLastErrorNum & " - " & oIMProductLineSvc.sLastErrorMsg
            End If

            ErrorHandler(sMsg, ex)

        Finally

            ' Runs on both success and failure so the service object is always released once it
            ' has been created.
            If bGotObject Then oIMProductLineSvc.DropObject()
            oIMProductLineSvc = Nothing

        End Try

        Return bRetValue

    End Function

    ''' <summary>
    ''' Works the same way as IMProductLineGetCodes, but for price codes, cutting the PriceCodeDesc$
    ''' filter value to 25 characters.
    ''' </summary>
    Public Function IMPriceCodeGetCodes(ByRef sKeys() As String, _
                                 ByRef sNames() As String, _
                                Optional ByRef sFilterField As String = "PriceCode$", _
                                Optional ByVal sFilterValue As String = "") As Boolean

        Dim oIMPriceCodeSvc As Object = Nothing
        Dim lRecs As Integer
        Dim bGotObject As Boolean = False
        Dim bRetValue As Boolean = False
        Dim ssKeys As String
        Dim ssNames As String
        Dim sFCriteria As String

        Try

            ssKeys = ""
            ssNames = ""

            If sFilterValue = "" Then
                sFCriteria = ""
            Else
                Select Case sFilterField
                    Case "PriceCodeDesc$"
                        sFilterValue = Left(sFilterValue, 25)
                    Case Else
                End Select
                sFCriteria = sFilterField & " = " & Chr(34) & sFilterValue & Chr(34)
            End If

            oIMPriceCodeSvc = m_script.NewObject("im_PriceCode_svc", m_ss)

            bGotObject = True

            lRecs = oIMPriceCodeSvc.nGetResultSets("PriceCode$", "PriceCodeDesc$", ssKeys, ssNames, sFCriteria, "", "")

            If lRecs Then

                ssKeys = Mid(ssKeys, 3, Len(ssKeys) - 3)
                ssNames = Mid(ssNames, 3, Len(ssNames) - 3)

                sKeys = ssKeys.Split(pcSep)
                sNames = ssNames.Split(pcSep)

                bRetValue = True

            End If

        Catch ex As Exception

            Dim sMsg As String = "Fatal Error getting I/M Price Code information from Sage MAS."

            If bGotObject Then
                sMsg = sMsg & vbCrLf & vbCrLf & oIMPriceCodeSvc.sLastErrorNum & " - " & oIMPriceCodeSvc.sLastErrorMsg
            End If

            ErrorHandler(sMsg, ex)

        Finally

            If bGotObject Then oIMPriceCodeSvc.DropObject()
            oIMPriceCodeSvc = Nothing

        End Try

        Return bRetValue

    End Function

    ''' <summary>
    ''' Returns the ItemCode$ of the first alias record matching the filter, or an empty string when
    ''' nothing matches or an error occurs.
    ''' </summary>
    Public Function IMAliasItemGetItemCode(ByVal sFilterValue As String, _
                                Optional ByRef sFilterField As String = "AliasItemNo$") As String

        Dim oIMAliasItemSvc As Object = Nothing
        Dim lRecs As Integer
        Dim bGotObject As Boolean = False
        Dim sRetVal As String = ""
        Dim ssKeys As String
        Dim ssNames As String
        Dim sFCriteria As String
        Dim saKeys() As String

        Try

            ssKeys = ""
            ssNames = ""

            If sFilterValue = "" Then

                sFCriteria = ""

            Else

                Select Case sFilterField
                    ' Item code, alias number and alias description values are all cut to 30
                    ' characters before matching.
                    Case "ItemCode$", "AliasItemNo$", "AliasItemDesc$"
                        sFilterValue = Left(sFilterValue, 30)
                    Case Else
                End Select

                ' Embedded double quotes are doubled so the value stays one quoted literal; 12"X
                ' becomes "12""X".
                sFCriteria = sFilterField & " = " & Chr(34) & Replace(sFilterValue, """", """""") & Chr(34)

            End If

            oIMAliasItemSvc = m_script.NewObject("im_aliasitem_svc", m_ss)

            bGotObject = True

            ' ItemCode$ is requested as the key field, so the parsed keys are item codes rather
            ' than alias numbers.
            lRecs = oIMAliasItemSvc.nGetResultSets("ItemCode$", "AliasItemNo$", ssKeys, ssNames, sFCriteria, "", "")

            If lRecs Then

                ssKeys = Mid(ssKeys, 3, Len(ssKeys) - 3)
                ssNames = Mid(ssNames, 3, Len(ssNames) - 3)

                saKeys = ssKeys.Split(pcSep)

                ' When several aliases match, only the first item code in the returned order is
                ' used.
                sRetVal = saKeys(0)

            End If

        Catch ex As Exception

            Dim sMsg As String = "Fatal Error getting I/M Alias Item Code information from Sage MAS."

            If bGotObject Then
                sMsg = sMsg & vbCrLf & vbCrLf & oIMAliasItemSvc.sLastErrorNum & " - " & oIMAliasItemSvc.sLastErrorMsg
            End If

            ErrorHandler(sMsg, ex)

        Finally

            If bGotObject Then oIMAliasItemSvc.DropObject()
            oIMAliasItemSvc = Nothing

        End Try

        Return sRetVal

    End Function

    ''' <summary>
    ''' Works the same way as IMProductLineGetCodes, but for sales tax classes, cutting the
    ''' TaxClassDesc$ filter value to 30 characters.
    ''' </summary>
    Public Function SYSalesTaxClassGetCodes(ByRef sKeys() As String, _
                         ByRef sNames() As String, _
                        Optional ByRef sFilterField As String = "TaxClass$", _
                        Optional ByVal sFilterValue As String = "") As Boolean

        Dim oSYSalesTaxClassSvc As Object = Nothing
        Dim lRecs As Integer
        Dim bGotObject As Boolean = False
        Dim bRetValue As Boolean = False
        Dim ssKeys As String
        Dim ssNames As String
        Dim sFCriteria As String

        Try

            ssKeys = ""
            ssNames = ""

            If sFilterValue = "" Then
                sFCriteria = ""
            Else
                Select Case sFilterField
                    Case "TaxClassDesc$"
                        sFilterValue = Left(sFilterValue, 30)
                    Case Else
                End Select
                sFCriteria = sFilterField & " = " & Chr(34) & sFilterValue & Chr(34)
            End If

            oSYSalesTaxClassSvc = m_script.NewObject("SY_SalesTaxClass_svc", m_ss)

            bGotObject = True

            lRecs = oSYSalesTaxClassSvc.nGetResultSets("TaxClass$", "TaxClassDesc$", ssKeys, ssNames, sFCriteria, "", "")

            If lRecs Then

                ssKeys = Mid(ssKeys, 3, Len(ssKeys) - 3)
                ssNames = Mid(ssNames, 3, Len(ssNames) - 3)

                sKeys = ssKeys.Split(pcSep)
                sNames = ssNames.Split(pcSep)

                bRetValue = True

            End If

        Catch ex As Exception

            Dim sMsg As String = "Fatal Error getting S/Y Sales Tax Class Code information from Sage MAS."

            If bGotObject Then
                sMsg = sMsg & vbCrLf & vbCrLf & oSYSalesTaxClassSvc.sLastErrorNum & " - " & oSYSalesTaxClassSvc.sLastErrorMsg
            End If

            ErrorHandler(sMsg, ex)

        Finally

            If bGotObject Then oSYSalesTaxClassSvc.DropObject()
            oSYSalesTaxClassSvc = Nothing

        End Try

        Return bRetValue

    End Function

    ''' <summary>
    ''' Looks up sales tax schedule detail rows whose TaxCode$ equals sCode and returns the
    ''' TaxSchedule$ of the first one, or an empty string when none match.
    ''' </summary>
    Public Function SYSalesTaxScheduleGetCode(ByRef sCode As String) As String

        Dim oSYSalesTaxSchedDetSvc As Object = Nothing
        Dim lRecs As Integer
        Dim bGotObject As Boolean = False
        Dim sRetVal As String = ""
        Dim ssKeys As String
        Dim ssNames As String
        Dim saKeys() As String
        Dim saNames() As String

        Try

            ssKeys = ""
            ssNames = ""

            oSYSalesTaxSchedDetSvc = m_script.NewObject("SY_SalesTaxScheduleDetail_svc", m_ss)

            bGotObject = True

            ' The filter is always on TaxCode$, so the key list holds the schedules that contain
            ' this tax code.
            lRecs = oSYSalesTaxSchedDetSvc.nGetResultSets("TaxSchedule$", "TaxCode$", ssKeys, ssNames, "TaxCode$ = " & Chr(34) & sCode & Chr(34), "", "")

            If lRecs Then

                ssKeys = Mid(ssKeys, 3, Len(ssKeys) - 3)
                ssNames = Mid(ssNames, 3, Len(ssNames) - 3)

                saKeys = ssKeys.Split(pcSep)
                saNames = ssNames.Split(pcSep)

                ' Only the first schedule is returned, even when the tax code appears in more than
                ' one schedule.
                sRetVal = saKeys(0)

            End If

        Catch ex As Exception

            Dim sMsg As String = "Fatal Error getting S/Y Sales Tax Schedule Code information from Sage MAS."

            If bGotObject Then
                sMsg = sMsg & vbCrLf & vbCrLf & oSYSalesTaxSchedDetSvc.sLastErrorNum & " - " & oSYSalesTaxSchedDetSvc.sLastErrorMsg
            End If

            ErrorHandler(sMsg, ex)

        Finally

            ' Same cleanup as the other lookups: the service object is released only if it was
            ' created, then the reference is cleared.
            If bGotObject Then oSYSalesTaxSchedDetSvc.DropObject()
            oSYSalesTaxSchedDetSvc = Nothing

        End Try

        Return sRetVal

    End Function

#End Region

End Class
