' Fetches the next document number from Sage MAS 90 for S/O sales orders, S/O invoices and A/R
' invoices, each through the same sequence on the session m_ss and script object m_script. Each
' method sets the session's module date and module, looks up the matching UI task and sets it as
' the program, then creates the business object and asks it for the next number. Each step runs
' only while the previous status is nonzero, so the first zero status skips the rest and "-1" is
' returned. Exceptions go to ErrorHandler, and the business object is dropped in Finally whenever
' it was created.
Partial Public Class Functions
    Inherits Connection

#Region "<Sales_Orders>"
    Public Function SOSalesOrderGetNextNo() As String

        Dim SOSalesOrder As Object
        Dim CleanupSOSalesOrder As Boolean = False
        ' Callers get "-1" back when a status check fails or an exception is caught, since result
        ' is overwritten only on success.
        Dim result As String = "-1"

        Try
            Dim status As Integer
            Dim nextno As String
            Dim e As Exception
            Dim msg As String

            Try
                ' Starting at -1 makes the first If true; VB treats any nonzero Integer as True,
                ' so a zero status from any call skips every later step.
                status = -1
                nextno = ""

                If (status) Then status = m_ss.nSetDate("S/O", m_moduleDate)
                If (status) Then status = m_ss.nSetModule("S/O")

                If (status) Then
                    Dim lProgramNo As Integer
                    lProgramNo = m_ss.nLookupTask("SO_SalesOrder_ui")
                    ' status still holds nSetModule's result here, because nSetProgram's return is
                    ' not assigned to it; the program is set before NewObject so the object is
                    ' created under that task.
                    m_ss.nSetProgram(lProgramNo)
                    SOSalesOrder = m_script.NewObject("SO_SalesOrder_bus", m_ss)
                    ' Set only after NewObject returns, so the Catch and Finally blocks touch the
                    ' object only when it exists.
                    CleanupSOSalesOrder = True
                End If

                ' The late-bound call writes the number into nextno, which is read only if the
                ' returned status is nonzero.
                If (status) Then status = SOSalesOrder.nGetNextSalesOrderNo(nextno)

                ' The number is kept as the string MAS gives, leading zeros included, since it
                ' becomes the document key.
                If (status) Then result = nextno

            Catch e
                msg = "Fatal Error getting the next S/O Sales Order number from Sage MAS."

                If (CleanupSOSalesOrder) Then
                    ' The object's last error number and message are appended after a blank line,
                    ' as "number - message".
                    msg = msg & vbCrLf & vbCrLf & SOSalesOrder.sLastErrorNum & " - " & SOSalesOrder.sLastErrorMsg
                End If

                ErrorHandler((msg), e)

            End Try


        Finally
            ' Runs whether the number was read or an error was handled, so the MAS object is
            ' always released once created.
            If (CleanupSOSalesOrder) Then SOSalesOrder.DropObject()
            SOSalesOrder = Nothing
        End Try

        Return result

    End Function
#End Region

#Region "<Invoices>"
    Public Function SOInvoiceGetNextNo() As String
        Dim SOInvoice As Object
        Dim CleanupSOInvoice As Boolean = False
        Dim result As String = "-1"

        Try

            Dim status As Integer
            Dim nextno As String
            Dim e As Exception
            Dim msg As String
            Try
                status = -1
                nextno = ""

                If (status) Then status = m_ss.nSetDate("S/O", m_moduleDate)
                If (status) Then status = m_ss.nSetModule("S/O")

                If (status) Then
                    Dim lProgramNo As Integer
                    lProgramNo = m_ss.nLookupTask("SO_Invoice_ui")
                    m_ss.nSetProgram(lProgramNo)
                    SOInvoice = m_script.NewObject("SO_Invoice_bus", m_ss)
                    CleanupSOInvoice = True
                End If

                If (status) Then status = SOInvoice.nGetNextInvoiceNo(nextno)

                If (status) Then result = nextno

            Catch e
                msg = "Fatal Error getting the next S/O Invoice number from Sage MAS."

                If (CleanupSOInvoice) Then
                    msg = msg & vbCrLf & vbCrLf & SOInvoice.sLastErrorNum & " - " & SOInvoice.sLastErrorMsg
                End If

                ErrorHandler((msg), e)

            End Try

        Finally
            If (CleanupSOInvoice) Then SOInvoice.DropObject()
            SOInvoice = Nothing
        End Try

        Return result
    End Function
#End Region

#Region "<Receivables>"
    Public Function ARInvoiceGetNextNo() As String
        Dim ARInvoice As Object
        Dim result As String = "-1"
        Dim cleanupInvoice As Boolean = False

        Try
            Dim status As Integer
            Dim nextno As String
            Dim e As Exception
            Dim msg As String
            Try
                status = -1
                nextno = ""

                ' A/R invoices use the A/R module and the AR_Invoice_ui task; otherwise the steps
                ' match the sales order method.
                If (status) Then status = m_ss.nSetDate("A/R", m_moduleDate)
                If (status) Then status = m_ss.nSetModule("A/R")

                If (status) Then
                    Dim lProgramNo As Integer
                    lProgramNo = m_ss.nLookupTask("AR_Invoice_ui")
                    m_ss.nSetProgram(lProgramNo)
                    ARInvoice = m_script.NewObject("AR_Invoice_bus", m_ss)
                    cleanupInvoice = True
                End If

                If (status) Then status = ARInvoice.nGetNextInvoiceNo(nextno)

                If (status) Then result = nextno

            Catch e
                msg = "Fatal Error getting the next A/R Invoice number from Sage MAS."

                If (cleanupInvoice) Then
                    msg = msg & vbCrLf & vbCrLf & ARInvoice.sLastErrorNum & " - " & ARInvoice.sLastErrorMsg
                End If

                ErrorHandler((msg), e)

            End Try
        Finally
            If (cleanupInvoice) Then ARInvoice.DropObject()
            ARInvoice = Nothing
        End Try

        Return result
    End Function
#End Region

End Class
