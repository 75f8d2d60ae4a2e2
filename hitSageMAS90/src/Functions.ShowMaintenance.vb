' Opens Sage MAS maintenance screens for an A/R customer, an A/P vendor or a C/I miscellaneous
' item. Each method sets the session date and module, makes the matching UI task the current
' program and creates its business object. It then writes a record under the given key and creates
' the UI object, which processes that same key. Each method returns True on success. Any exception
' becomes a message carrying the last error number and text of the objects created, goes to
' ErrorHandler, and leaves the result False. The Finally block always releases the created
' objects, using the session m_ss and script object m_script held by the class.
Option Strict Off
Option Explicit On

Partial Public Class Functions
    Inherits Connection

#Region "GUI functions"
    Public Function ARCustomerShowMaintenance(ByRef sARDivision As String, ByVal sCode As String, Optional ByRef sName As String = "") As Object
        Dim oBusObj As Object
        Dim oTaskObj As Object
        Dim bProgramCreated As Boolean = False
        ' The result starts False and turns True only after the screen call returns and the write
        ' did not report pcPVXFailure.
        ARCustomerShowMaintenance = False

        Try
            ' nRetVal starts at -1 so the first guard passes; each later setup step runs only
            ' while the previous call did not return pcPVXFailure.
            Dim nRetVal As Integer = -1
            If nRetVal <> pcPVXFailure Then nRetVal = m_ss.nSetDate("A/R", m_moduleDate)
            If nRetVal <> pcPVXFailure Then nRetVal = m_ss.nSetModule("A/R")
            If nRetVal <> pcPVXFailure Then
                Dim nTaskID As Integer = m_ss.nLookupTask("AR_Customer_ui")
                ' The UI task is set as the current program before the business object is created,
                ' so that object is made under this task.
                m_ss.nSetProgram(nTaskID)
                oBusObj = m_script.NewObject("AR_Customer_bus", m_ss)
                ' bProgramCreated records that oBusObj exists, so Catch and Finally read its error
                ' fields and drop it only in that case.
                bProgramCreated = True
            End If
            sCode = Me.ARCustomerFormatAccountNo(sCode)
            ' The division is put in front of the formatted number; if division is "01" and the
            ' formatter returns "ABC", the key becomes "01ABC".
            sCode = sARDivision & sCode

            nRetVal = oBusObj.nSetKey(sCode)
            ' The failure check below tests only the value left by nWrite, since each call
            ' overwrites nRetVal.
            nRetVal = oBusObj.nWrite()
            oTaskObj = m_script.NewObject("AR_Customer_ui", m_ss)
            ' The screen is processed before the write result is tested, so the exception for a
            ' failed write is raised only after the screen call returns.
            oTaskObj.nProcess(sCode)
            If nRetVal = pcPVXFailure Then
                Throw New ApplicationException("An error occurred displaying the A/R Customer Maintenance screen in Sage MAS.")
            End If
            ARCustomerShowMaintenance = True
        Catch ex As Exception
            Dim sMsg As String = "Fatal Error displaying the A/R Customer Maintenance screen in Sage MAS."
            ' The UI object's error details are added only if it was created, and the business
            ' object's details only if bProgramCreated is set.
            If oTaskObj IsNot Nothing Then sMsg &= vbCrLf & vbCrLf & oTaskObj.sLastErrorNum & " - " & oTaskObj.sLastErrorMsg
            If bProgramCreated = True Then sMsg &= vbCrLf & vbCrLf & oBusObj.sLastErrorNum & " - " & oBusObj.sLastErrorMsg
            ErrorHandler(sMsg, ex)
        Finally
            ' The UI object is dropped before the business object it was created alongside.
            If bProgramCreated = True Then
                If oTaskObj IsNot Nothing Then oTaskObj.DropObject()
                oBusObj.DropObject()
            End If
            oTaskObj = Nothing
            oBusObj = Nothing
        End Try
    End Function
    Public Function APVendorShowMaintenance(ByRef sAccNo As String, Optional ByRef sName As String = "") As Object
        Dim oBusObj As Object
        Dim oTaskObj As Object
        Dim bProgramCreated As Boolean = False
        APVendorShowMaintenance = False

        Try
            Dim nRetVal As Integer = -1
            If nRetVal <> pcPVXFailure Then nRetVal = m_ss.nSetDate("A/P", m_moduleDate)
            If nRetVal <> pcPVXFailure Then nRetVal = m_ss.nSetModule("A/P")
            If nRetVal <> pcPVXFailure Then
                Dim nTaskID As Integer = m_ss.nLookupTask("AP_Vendor_ui")
                m_ss.nSetProgram(nTaskID)
                oBusObj = m_script.NewObject("AP_Vendor_bus", m_ss)
                bProgramCreated = True
            End If

            nRetVal = oBusObj.nSetKey(sAccNo)
            ' The vendor name comes from sName, which is an empty string when the caller leaves it
            ' out.
            nRetVal = oBusObj.nSetValue("VendorName$", sName)
            nRetVal = oBusObj.nWrite()
            oTaskObj = m_script.NewObject("AP_Vendor_ui", m_ss)
            oTaskObj.nProcess(sAccNo)
            If nRetVal = pcPVXFailure Then
                Throw New ApplicationException("An error occurred displaying the A/P Vendor Maintenance screen in Sage MAS.")
            End If
            APVendorShowMaintenance = True
        Catch ex As Exception
            Dim sMsg As String = "Fatal Error displaying the A/P Vendor Maintenance screen in Sage MAS."
            If oTaskObj IsNot Nothing Then sMsg &= vbCrLf & vbCrLf & oTaskObj.sLastErrorNum & " - " & oTaskObj.sLastErrorMsg
            If bProgramCreated = True Then sMsg &= vbCrLf & vbCrLf & oBusObj.sLastErrorNum & " - " & oBusObj.sLastErrorMsg
            ErrorHandler(sMsg, ex)
        Finally
            If bProgramCreated = True Then
                If oTaskObj IsNot Nothing Then oTaskObj.DropObject()
                oBusObj.DropObject()
            End If
            oTaskObj = Nothing
            oBusObj = Nothing
        End Try
    End Function
    Public Function CIMiscItemShowMaintenance(ByRef sItemNumber As String, Optional ByRef sName As String = "") As Object
        Dim oBusObj As Object
        Dim oTaskObj As Object
        Dim bProgramCreated As Boolean = False
        CIMiscItemShowMaintenance = False

        Try
            Dim nRetVal As Integer = -1
            If nRetVal <> pcPVXFailure Then nRetVal = m_ss.nSetDate("C/I", m_moduleDate)
            If nRetVal <> pcPVXFailure Then nRetVal = m_ss.nSetModule("C/I")
            If nRetVal <> pcPVXFailure Then
                Dim nTaskID As Integer = m_ss.nLookupTask("CI_ItemCode_ui")
                m_ss.nSetProgram(nTaskID)
                oBusObj = m_script.NewObject("CI_ItemCode_bus", m_ss)
                bProgramCreated = True
            End If
            nRetVal = oBusObj.nSetKey(sItemNumber)
            nRetVal = oBusObj.nSetValue("ItemCodeDesc$", sName)
            ' UseInAR$ is set to "Y" on the new item record along with its description.
            nRetVal = oBusObj.nSetValue("UseInAR$", "Y")
            nRetVal = oBusObj.nWrite()
            oTaskObj = m_script.NewObject("CI_ItemCode_ui", m_ss)
            oTaskObj.nProcess(sItemNumber)
            If nRetVal = pcPVXFailure Then
                Throw New ApplicationException("An error occurred displaying the C/I Miscellaneous Item Maintenance screen in Sage MAS.")
            End If
            CIMiscItemShowMaintenance = True
        Catch ex As Exception
            Dim sMsg As String = "Fatal Error displaying the C/I Miscellaneous Item Maintenance screen in Sage MAS."
            If oTaskObj IsNot Nothing Then sMsg &= vbCrLf & vbCrLf & oTaskObj.sLastErrorNum & " - " & oTaskObj.sLastErrorMsg
            If bProgramCreated = True Then sMsg &= vbCrLf & vbCrLf & oBusObj.sLastErrorNum & " - " & oBusObj.sLastErrorMsg
            ErrorHandler(sMsg, ex)
        Finally
            If bProgramCreated = True Then
                If oTaskObj IsNot Nothing Then oTaskObj.DropObject()
                oBusObj.DropObject()
            End If
            ' Both references are cleared whether or not the objects were dropped.
            oTaskObj = Nothing
            oBusObj = Nothing
        End Try
    End Function
#End Region

End Class
