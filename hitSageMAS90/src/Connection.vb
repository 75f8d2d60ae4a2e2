''' <summary>
''' Holds the user, password, home path and company for an accounting-system session and opens that
''' session through late-bound COM objects. Connect creates a script host from the home path and a
''' session object from it, then logs on, sets the user and sets the company in turn. It records its
''' progress in two flags that Disconnect and ErrorHandler both read. Any failure goes through
''' ErrorHandler, which adds session details to the message and rethrows it as an
''' ApplicationException, and the session is then torn down with error reporting suppressed.
''' Field-length limits are exposed from application settings.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Public Class Connection

#Region " Class Level Constants "

    ' pvx failure return value
    Protected Const pcPVXFailure As Int32 = 0
    ' define pcSep (separator variable) as character 138
    Protected pcSep As String = Chr(138)

#End Region

#Region " Class Level Variables "

    ''' <summary>
    ''' While True, ErrorHandler does nothing, so errors are swallowed; it is only set around the
    ''' clean-up Disconnect in Connect's failure path.
    ''' </summary>
    Private m_ignoreErrors As Boolean = False

    Protected m_home As String = ""
    Protected m_username As String = ""
    Protected m_password As String = ""
    Protected m_company As String = ""

    'server/session variable
    Protected m_script As Object
    Protected m_ss As Object

    ''' <summary>
    ''' Taken once when the instance is created and never refreshed, so m_moduleDate below keeps the
    ''' creation day as an eight-digit year-month-day string, with each part zero-padded (month 3
    ''' becomes "03").
    ''' </summary>
    Protected m_datetime As Date = Now
    Protected m_moduleDate As String = Format(Year(m_datetime), "0000") & _
                                       Format(Month(m_datetime), "00") & _
                                       Format(Day(m_datetime), "00")

    'connection declarations
    Protected m_sessionConnected As Boolean = False
    Protected m_companyConnected As Boolean = False

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Leaves the user, password, home and company empty, so Connect would pass an empty home path
    ''' to the script host.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Arguments are only read despite ByRef; the home path is fixed here and the company stays
    ''' empty.
    ''' </summary>
    Public Sub New(ByRef sUsername As String, ByRef sPassword As String)

        m_username = sUsername
        m_password = sPassword
        m_home = "C:\Program Files\Sage Software\MAS 90\Version4\MAS90\Home"

    End Sub

    Public Sub New(ByRef sUsername As String, ByRef sPassword As String, ByRef sHome As String, ByRef sCompany As String)

        m_username = sUsername
        m_password = sPassword
        m_home = sHome
        m_company = sCompany

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property Username() As String
        Get
            Return m_username
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return m_password
        End Get
    End Property

    Public ReadOnly Property Home() As String
        Get
            Return m_home
        End Get
    End Property

    Public ReadOnly Property Company() As String
        Get
            Return m_company
        End Get
    End Property

    ''' <summary>
    ''' These length properties read application settings on every call rather than caching them.
    ''' </summary>
    Public ReadOnly Property LenAPDivision() As Integer
        Get
            Return My.Settings.LenAPDivision
        End Get
    End Property

    Public ReadOnly Property LenARDivision() As Integer
        Get
            Return My.Settings.LenARDivision
        End Get
    End Property

    Public ReadOnly Property LenCustomerName() As Integer
        Get
            Return My.Settings.LenCustomerName
        End Get
    End Property

    Public ReadOnly Property LenVendorName() As Integer
        Get
            Return My.Settings.LenVendorName
        End Get
    End Property

    Public ReadOnly Property LenCIProductLineCode() As Integer
        Get
            Return My.Settings.LenCIProductLineCode
        End Get
    End Property

    Public ReadOnly Property LenCIProductTypeCode() As Integer
        Get
            Return My.Settings.LenCIProductTypeCode
        End Get
    End Property

    Public ReadOnly Property LenCIUoMCode() As Integer
        Get
            Return My.Settings.LenCIUoMCode
        End Get
    End Property

    Public ReadOnly Property LenIMProductLineCode() As Integer
        Get
            Return My.Settings.LenIMProductLineCode
        End Get
    End Property

    Public ReadOnly Property LenIMProductTypeCode() As Integer
        Get
            Return My.Settings.LenIMProductTypeCode
        End Get
    End Property

    Public ReadOnly Property LenCIProcurementTypeCode() As Integer
        Get
            Return My.Settings.LenCIProcurementTypeCode
        End Get
    End Property

    Public ReadOnly Property LenIMRestockingMethodCode() As Integer
        Get
            Return My.Settings.LenIMRestockingMethodCode
        End Get
    End Property

    Public ReadOnly Property LenIMProductCode() As Integer
        Get
            Return My.Settings.LenIMProductCode
        End Get
    End Property

    Public ReadOnly Property LenIMProductDescription() As Integer
        Get
            Return My.Settings.LenIMProductDescription
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Returns True on success; any failure ends in an exception, because ErrorHandler throws
    ''' whenever errors are not being ignored.
    ''' </summary>
    Public Function Connect(Optional ByRef sSession As String = "SY_Session") As Boolean
        Try
            Connect = False
            Dim nErr As Integer = -1

            ' Reconnecting first releases any existing session so the old session object is
            ' cleaned up before it is replaced.
            If (m_sessionConnected = True) Or (m_companyConnected = True) Then
                Disconnect()
            End If

            m_script = CreateObject("ProvideX.Script")
            m_script.Init(m_home)

            m_ss = m_script.NewObject(sSession)
            ' Set as soon as the session object exists, so a failure in any later step still lets
            ' Disconnect clean it up.
            m_sessionConnected = True

            ' A zero result from logon leads to an explicit user/password call; a non-zero result
            ' skips it. For example, logon 0, set-user 1 and set-company 1 connect, while set-user
            ' 0 skips set-company and ends in the exception below.
            nErr = m_ss.nLogon()

            'SetUser
            If nErr = pcPVXFailure Then
                nErr = m_ss.nSetUser(m_username, m_password)
            End If

            'SetCompany
            If nErr <> pcPVXFailure Then
                nErr = m_ss.nSetCompany(m_company)
            End If

            'set module object
            If (nErr <> pcPVXFailure) Then
                m_companyConnected = True
            End If

            If (m_companyConnected = True) Then
                Connect = m_companyConnected
            Else
                ' Thrown without a message only to reach the Catch, where ErrorHandler builds the
                ' real message.
                Throw New System.ApplicationException()
            End If
        Catch ex As Exception
            ' ErrorHandler throws here, so the Finally still tears the session down before that
            ' exception leaves Connect.
            Try
                ErrorHandler("An error occurred connecting to the Sage MAS accounts.", ex)
            Finally
                m_ignoreErrors = True
                Disconnect()
                m_ignoreErrors = False
            End Try
        End Try
    End Function

    Public Function Disconnect() As Boolean
        Try
            Disconnect = False

            ' Only touches m_ss when a session was created, because m_ss is Nothing otherwise.
            If (m_sessionConnected = True) Then
                m_ss.nCleanup()
                m_ss.DropObject()
                m_ss = Nothing
            End If

            Disconnect = True
        Catch ex As Exception
            ErrorHandler("An error occurred disconnecting from the Sage MAS accounts.", ex)
        Finally
            ' Reset even when clean-up throws, so a later Connect never tries to release a
            ' half-dropped session again.
            m_sessionConnected = False
            m_companyConnected = False
        End Try
    End Function

    ''' <summary>
    ''' sError is passed ByVal, so the prefixed text never reaches the caller's string; whenever
    ''' errors are not ignored, this always ends by throwing.
    ''' </summary>
    Public Sub ErrorHandler(ByVal sError As String, ByRef ex As Exception)
        If Not m_ignoreErrors Then
            ' Session properties are read only while the session flag is set, since m_ss may be
            ' Nothing before Connect creates it.
            If (m_sessionConnected = True) Then
                sError = "" & _
                         vbTab & "Current Company: " & m_ss.sCompanyName & vbCrLf & _
                         vbTab & "Company Data Path: " & m_ss.sPathCompany & vbCrLf & _
                         vbTab & "Current Module: " & m_ss.sModuleName & vbCrLf & _
                         vbCrLf & _
                         sError

                If Not String.IsNullOrEmpty(m_ss.sLastErrorNum) Then
                    sError = sError & vbCrLf & vbCrLf & m_ss.sLastErrorNum & " - " & m_ss.sLastErrorMsg
                End If
            End If

            ' The original exception's message is appended last, after the session context and any
            ' session error.
            sError = sError & vbCrLf & vbCrLf & ex.Message

            Throw New System.ApplicationException(sError)
        End If
    End Sub

#End Region

End Class
