' Wraps a late-bound QuoteWerks automation object held in m_qwapp and exposes its document and
' line-item calls as typed properties and functions. Most methods first ask DocFunctions for the
' active document index and treat -1 as "no document", returning an empty string or False instead
' of calling further. Numeric results from the automation object are mapped to Booleans, with 0
' usually meaning success. The multi-line-item (MLI) buffer methods copy, cut, clear and paste
' line items through that object's buffer. ParseMacroString expands "&QWDH_" header tokens in free
' text.
Namespace QW
''' <summary>
''' Provides access to QuoteWerks as well as some QuoteWerks specific functionality
''' </summary>
Public Class Application

    ''' <summary>
    ''' Late-bound automation object; every QuoteWerks call in this class goes through it, so
    ''' members fail if it is Nothing.
    ''' </summary>
    Private m_qwapp As Object

#Region "Constructors/Destructors"

    ''' <summary>
    ''' Only drops the reference held here; members that use m_qwapp cannot be used afterwards.
    ''' </summary>
    Public Sub Dispose()
        m_qwapp = Nothing
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly Property ItemRowCount() As Integer
        Get
            Dim iReturn As Integer = -1
            iReturn = m_qwapp.ItemFunctions.LineItemCount
            Return iReturn
        End Get
    End Property

    Public ReadOnly Property MLIBufferCount() As Integer
        Get
            Dim iReturn As Integer = -1
            iReturn = m_qwapp.ItemFunctions.MLIBufferCount
            Return iReturn
        End Get
    End Property

    ''' <summary>
    ''' Returns the current setting for the maximum number of open documents allowed by QuoteWerks
    ''' </summary>
    Public ReadOnly Property DocumentMaxOpenAllowed() As Integer
        Get
            ' Comes from this application's own settings, not from the connected QuoteWerks
            ' object.
            Dim iReturn As Integer = My.Settings.DocumentMaxOpenAllowed
            Return iReturn
        End Get
    End Property

    Public ReadOnly Property DocumentNumOpen() As Integer
        Get
            Dim iReturn As Integer = m_qwapp.DocFunctions.DocumentOpenCount
            Return iReturn
        End Get
    End Property

#End Region

#Region "Methods"

#Region "QuoteWerks Data/Functionality Access"

#Region "QuoteWerks Connect"
    ''' <summary>
    ''' Connect to the QuoteWerks application
    ''' </summary>
    Public Function QWConnect(ByRef QWApp As Object) As Boolean

        Dim bReturn As Boolean = False

        Try
            ' Attaches to an already running instance; GetObject with no path does not start a new
            ' one.
            QWApp = GetObject(, "QuoteWerks.Application")
            bReturn = True
        Catch ex As System.Exception When Err.Number = 429
            Throw New ApplicationException("An error occurred connecting to QuoteWerks." & vbCrLf & vbCrLf & "Please make sure QuoteWerks is running and try again.")
        Catch myEx As System.Exception
            ' Every other failure is wrapped with its original message, so callers need to handle
            ' only ApplicationException.
            Throw New ApplicationException("An error occurred connecting to QuoteWerks." & vbCrLf & vbCrLf & myEx.Message)
        Finally

        End Try

        ' Every failure throws, so this returns only True.
        Return bReturn

    End Function
#End Region

#Region "Determine if there is an active document in QW"
    ''' <summary>
    ''' Determines if a document is active in QW. Returns true if there is, else returns false.
    ''' </summary>
    Public Function IsDocActive() As Boolean

        Dim iDocIndex As Integer = m_qwapp.DocFunctions.GetActiveDocumentIndex
        Dim bReturn As Boolean = iDocIndex <> -1
        Return bReturn

    End Function
#End Region

#Region "Determine if the active document in QW is an invoice"
    ''' <summary>
    ''' Determines if the active document in QW is an invoice
    ''' </summary>
    Public Function IsInvoiceActive() As Boolean

        Dim iDocIndex As Integer
        Dim bReturn As Boolean = False

        With m_qwapp.DocFunctions

            iDocIndex = .GetActiveDocumentIndex

            If iDocIndex <> -1 Then

                ' The header value is compared exactly, so a DocType differing in case from
                ' "INVOICE" counts as not an invoice.
                If .GetDocumentHeaderValue("DocType") = "INVOICE" Then bReturn = True

            End If

        End With

        Return bReturn

    End Function

#End Region

#Region "Get Value Of Given Field In Active Document"

    Public Function GetActiveDocValue(ByRef sField As String) As String
        Dim iDocIndex As Integer
        Dim sReturn As String = ""

        With m_qwapp.DocFunctions

            iDocIndex = .GetActiveDocumentIndex

            If iDocIndex <> -1 Then

                ' With no active document the result stays "", which callers cannot tell apart
                ' from a field that is really empty.
                sReturn = .GetDocumentHeaderValue(sField)

            End If

        End With

        Return sReturn

    End Function

#End Region

#Region "Set Value Of Given Field In Active Document (Text, Boolean, Row)"
    Public Function SetActiveDocValue(ByRef sField As String, ByRef sValue As String) As Boolean
        Dim iDocIndex As Integer
        Dim bReturn As Boolean = False

        With m_qwapp.DocFunctions
            iDocIndex = .GetActiveDocumentIndex

            If iDocIndex <> -1 Then
                Dim oRetVal As Object = .SetDocumentHeaderValue(sField, sValue, True)
                ' The late-bound result is compared with 0; any other return code counts as
                ' failure.
                If oRetVal = 0 Then
                    bReturn = True
                End If
            End If
        End With

        Return bReturn
    End Function

    Public Function SetActiveDocValue(ByRef sField As String, ByRef bValue As Boolean) As Boolean
        Dim iDocIndex As Integer
        Dim bReturn As Boolean = False

        With m_qwapp.DocFunctions
            iDocIndex = .GetActiveDocumentIndex

            If iDocIndex <> -1 Then
                Dim oRetVal As Object = .SetDocumentHeaderValue(sField, bValue, True)
                If oRetVal = 0 Then
                    bReturn = True
                End If
            End If
        End With

        Return bReturn
    End Function

    Public Function SetActiveDocValue(ByRef iRow As Integer, ByRef sField As String, ByRef sValue As String) As Boolean
        Dim iDocIndex As Integer
        Dim bReturn As Boolean = False

        iDocIndex = m_qwapp.DocFunctions.GetActiveDocumentIndex

        If iDocIndex <> -1 Then

            ' The active-document check only guards the call; the row is written through
            ' ItemFunctions, not DocFunctions, and iRow is passed through unchecked.
            Dim oRetVal As Object = m_qwapp.ItemFunctions.LineItemSetValue(iRow, sField, sValue)
            If oRetVal = 0 Then
                bReturn = True
            End If

        End If

        Return bReturn
    End Function
#End Region

#Region "Recalculate Document"
    Public Function IsActiveDocDirty() As Boolean

        Dim iDocIndex As Integer
        Dim bReturn As Boolean = False

        With m_qwapp.DocFunctions

            iDocIndex = .GetActiveDocumentIndex

            If iDocIndex <> -1 Then
                ' The changed flag is read only when a document is active, so with none open this
                ' returns False rather than failing.
                bReturn = m_qwapp.DocFunctions.DocumentChanged
            End If

        End With

        Return bReturn

    End Function
#End Region

#Region "Macro String Parsing"
    ''' <summary>
    ''' Takes a string and checks for embedded special macro strings.  And replaces them with their proper value.
    ''' </summary>
    Public Function ParseMacroString(ByRef s As String) As String

        Dim sSearch As String
        Dim sField As String
        Dim sReturn As String
        Dim recLower As Integer
        Dim recUpper As Integer
        Dim i As Integer
        Dim iDocIndex As Integer
        ' The order matters where one name is a prefix of another: SoldToPhoneExt comes before
        ' SoldToPhone and CreatedBy before Created. Otherwise "&QWDH_SoldToPhone" would also match
        ' inside "&QWDH_SoldToPhoneExt" and leave a stray "Ext".
        Dim arStandard() As String = _
        Split( _
            "DocNo,DocName,DocDate,DocDueDate,DocType,DocStatus,SalesRep,ProjectNo,ShipVia,FOB,Terms,SoldToPONumber,ExchangeRate,IntroductionNotes,ClosingNotes,InternalNotes,PurchasingNotes,SubTotal,LocalTax,GSTTax,TotalTax,CreatedBy,Created,LastModified,ConvertedOn,ConvertedRef,ConvertedBy,CustomText01,CustomText02,CustomText03,CustomText04,CustomText05,CustomText06,CustomText07,CustomText08,CustomText09,CustomText10,CustomText11,CustomText12,CustomText13,CustomText14,CustomText15,CustomText16,CustomText17,CustomText18,CustomText19,CustomText20,CustomText21,CustomText22,CustomText23,CustomText24,CustomNumber01,CustomNumber02,CustomDate01,CustomDate02,SoldToCompany,SoldToContact,SoldToTitle,SoldToAddress1,SoldToAddress2,SoldToAddress3,SoldToCity,SoldToState,SoldToPostalCode,SoldToCountry,SoldToEmail,SoldToPhoneExt,SoldToPhone,SoldToFaxExt,SoldToFax,ShipToCompany,ShipToContact,ShipToTitle,ShipToAddress1,ShipToAddress2,ShipToAddress3,ShipToCity,ShipToState,ShipToPostalCode,ShipToCountry,ShipToEmail,ShipToPhoneExt,ShipToPhone,ShipToFaxExt,ShipToFax,BillToCompany,BillToContact,BillToTitle,BillToAddress1,BillToAddress2,BillToAddress3,BillToCity,BillToState,BillToPostalCode,BillToCountry,BillToEmail,BillToPhoneExt,BillToPhone,BillToFaxExt,BillToFax" _
        , ",")
        recLower = arStandard.GetLowerBound(0)
        recUpper = arStandard.GetUpperBound(0)
        sReturn = s

        With m_qwapp.DocFunctions

            iDocIndex = .GetActiveDocumentIndex

            ' With no active document the input string is returned unchanged.
            If iDocIndex <> -1 Then

                For i = recLower To recUpper

                    sSearch = "&QWDH_" & arStandard(i)

                    ' Matching ignores case, so "&qwdh_docno" and "&QWDH_DocNo" are treated alike;
                    ' a header value is fetched only when its token is present.
                    If InStr(sReturn, sSearch, CompareMethod.Text) > 0 Then

                        sField = .GetDocumentHeaderValue(arStandard(i))
                        ' Start 1 and count -1 replace every occurrence. For example, "Quote
                        ' &QWDH_DocNo / &qwdh_docno" becomes the same value twice after a single
                        ' header lookup.
                        sReturn = Replace(sReturn, sSearch, sField, 1, -1, CompareMethod.Text)

                    End If

                Next

            End If

        End With

        Return sReturn
    End Function
#End Region

    Public Function GetActiveSelectedRows() As String

        Dim iDocIndex As Integer
        Dim sReturn As String = ""

        With m_qwapp.DocFunctions

            iDocIndex = .GetActiveDocumentIndex

            If iDocIndex <> -1 Then

                ' The selection comes back as a single string and is passed back unparsed;
                ' SetSelectedRows also takes a string.
                sReturn = m_qwapp.ItemFunctions.LineItemGetSelectedRows

            End If

        End With

        Return sReturn

    End Function

    Public Function GetActiveLineItemValue(ByRef iRow As Integer, ByRef sField As String) As String
        Dim iDocIndex As Integer
        Dim sReturn As String = ""

        With m_qwapp.DocFunctions

            iDocIndex = .GetActiveDocumentIndex

            If iDocIndex <> -1 Then
                ' Returns "" without touching the row when no document is active; iRow is not
                ' range-checked here.
                sReturn = m_qwapp.ItemFunctions.LineItemGetValue(iRow, sField)
            End If

        End With

        Return sReturn
    End Function

#Region "Get Number Of Open Documents"
    Public Function DocumentOpenCount() As Integer
        Dim iReturn As Integer = m_qwapp.DocFunctions.DocumentOpenCount

        Return iReturn
    End Function
#End Region

    Public Function MLIBufferClear() As Boolean

        Dim bReturn As Boolean = False
        ' The buffer call's result is ignored, so this returns True unless the call throws.
        m_qwapp.ItemFunctions.MLIBufferClear()
        bReturn = True
        Return bReturn

    End Function

    Public Function MLIBufferCopySelected() As Boolean

        Dim bReturn As Boolean = False
        ' Like MLIBufferClear, this returns True unless the copy throws.
        m_qwapp.ItemFunctions.LineItemCopySelectedToMLIBuffer()
        bReturn = True
        Return bReturn

    End Function

    Public Function MLIBufferAppendPaste() As Boolean

        Dim bReturn As Boolean = False
        Dim oResult As Object = m_qwapp.ItemFunctions.MLIBufferAppendPaste()

        ' Only a positive result counts as success. -3 (empty buffer) and -5 (row limit exceeded)
        ' get their own messages, and every other code, including 0, throws, so this never returns
        ' False.
        Select Case oResult

            Case Is > 0
                bReturn = True
            Case -3
                Throw New System.Exception("Error adding RFQ lines to the document." & vbCrLf & vbCrLf & "MLIBuffer is empty.")
            Case -5
                Throw New System.Exception("Error adding RFQ lines to the document." & vbCrLf & vbCrLf & "Addition of this line will cause the total number of rows on the document items tab to exceed the maximum allowed.")
            Case Else
                Throw New System.Exception("Error adding RFQ lines to the document." & vbCrLf & vbCrLf & "Line(s) could not be added from MLIBuffer.")
        End Select

        Return bReturn

    End Function

    Public Function SetSelectedRows(ByRef sList As String) As Boolean

        Dim bReturn As Boolean

        ' A return of 0 means the selection was applied; any other code gives False.
        If m_qwapp.ItemFunctions.LineItemSetSelectedRows(sList) = 0 Then
            bReturn = True
        Else
            bReturn = False
        End If

        Return bReturn

    End Function

    Public Function CutSelectedToMLI() As Boolean

        Dim bReturn As Boolean

        ' Cutting moves the selected rows into the MLI buffer, so a later MLIBufferAppendPaste can
        ' paste them elsewhere; 0 means success.
        If m_qwapp.ItemFunctions.LineItemCutSelectedToMLIBuffer = 0 Then
            bReturn = True
        Else
            bReturn = False
        End If

        Return bReturn

    End Function

#Region "Open Document"
    Public Function OpenDocument(ByRef sDocID As String) As Boolean
        Dim iDocIndex As Integer
        Dim bReturn As Boolean = False

        ' The document is looked up by its DocID field. The returned index is both the success
        ' signal and the index that is made active.
        iDocIndex = m_qwapp.DocFunctions.DocumentOpen("DocID", sDocID)

        ' Only an index above 0 counts as opened; 0 and negative values leave the active document
        ' unchanged and return False.
        If iDocIndex > 0 Then
            m_qwapp.DocFunctions.SetActiveDocumentIndex(iDocIndex)
            bReturn = True
        End If

        Return bReturn
    End Function
#End Region

#Region "Close Document"
    Public Function DocumentClose() As Boolean

        Dim bReturn As Boolean = False

        ' Closes whichever document QuoteWerks treats as current. There is no active-document
        ' check here, so the return code alone decides the result.
        If m_qwapp.DocFunctions.DocumentClose() = 0 Then
            bReturn = True
        End If

        Return bReturn
    End Function
#End Region

    Public Function DocumentRecalculate() As Boolean

        Dim bReturn As Boolean = False

        ' A result of 0 means the recalculation succeeded; IsActiveDocDirty can be checked
        ' beforehand to see whether the document changed.
        If m_qwapp.DocFunctions.DocumentRecalculate = 0 Then
            bReturn = True
        End If

        Return bReturn

    End Function

#End Region

#End Region

End Class
End Namespace
