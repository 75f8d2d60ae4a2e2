' Stand-in for the SY_Session object of Sage MAS 90 (ProvideX), a host these machines lack: logon
' against the home folder's SY_User table, the company from its SY_Company table (data in the
' folder <home>\<company code>), and checks of the module, date and program the callers set.
Imports System.Globalization

Public Class Session
    Inherits PvxObject

    Private ReadOnly m_home As String
    Private m_user As String = ""
    Private m_companyName As String = ""
    Private m_pathCompany As String = ""
    Private m_moduleName As String = ""

    Friend Sub New(sHome As String)
        m_home = sHome
    End Sub

    Public ReadOnly Property sCompanyName As String
        Get
            Return m_companyName
        End Get
    End Property

    Public ReadOnly Property sPathCompany As String
        Get
            Return m_pathCompany
        End Get
    End Property

    Public ReadOnly Property sModuleName As String
        Get
            Return m_moduleName
        End Get
    End Property

    Friend Function TablePath(sTable As String) As String
        Return Path.Combine(m_pathCompany, sTable & ".txt")
    End Function

    Friend Function OpenTable(sTable As String) As Table
        Return New Table(TablePath(sTable))
    End Function

    ''' <summary>0 when the home folder has users, so one must be set; otherwise 1.</summary>
    Public Function nLogon() As Integer
        If New Table(Path.Combine(m_home, "SY_User.txt")).Rows.Count > 0 Then Return 0
        m_user = "(none)"
        Return 1
    End Function

    Public Function nSetUser(sUser As String, sPassword As String) As Integer
        If Not New Table(Path.Combine(m_home, "SY_User.txt")).Rows.Exists(
            Function(r) String.Equals(r("UserLogon$"), sUser, StringComparison.OrdinalIgnoreCase) AndAlso r("Password$") = sPassword) Then
            Return Fail("BadLogon", "User logon or password is not valid.")
        End If
        m_user = sUser
        Return 1
    End Function

    Public Function nSetCompany(sCompany As String) As Integer
        If m_user = "" Then Return Fail("NoUser", "No user is logged on.")
        Dim row As Dictionary(Of String, String) = New Table(Path.Combine(m_home, "SY_Company.txt")).Rows.Find(
            Function(r) String.Equals(r("CompanyCode$"), sCompany, StringComparison.OrdinalIgnoreCase))
        If row Is Nothing OrElse Not Directory.Exists(Path.Combine(m_home, row("CompanyCode$"))) Then
            Return Fail("NoCompany", "Company " & sCompany & " not found.")
        End If
        m_companyName = row("CompanyName$")
        m_pathCompany = Path.Combine(m_home, row("CompanyCode$"))
        Return 1
    End Function

    ''' <summary>The date (YYYYMMDD) that a module works with; it is only checked here.</summary>
    Public Function nSetDate(sModule As String, sDate As String) As Integer
        Dim d As Date
        If Not Date.TryParseExact(sDate, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then
            Return Fail("BadDate", """" & sDate & """ is not a date (YYYYMMDD).")
        End If
        Return 1
    End Function

    ''' <summary>A module is named like "S/O"; it must hold object families (SO_...).</summary>
    Public Function nSetModule(sModule As String) As Integer
        If m_pathCompany = "" Then Return Fail("NoCompany", "No company is set.")
        Dim sPrefix As String = sModule.Replace("/", "") & "_"
        If sPrefix = "_" OrElse Not Family.All.Exists(Function(f) f.Name.StartsWith(sPrefix, StringComparison.OrdinalIgnoreCase)) Then
            Return Fail("NoModule", "Module " & sModule & " not found.")
        End If
        m_moduleName = sModule
        Return 1
    End Function

    ''' <summary>The task number of a *_ui task, 0 if there is none.</summary>
    Public Function nLookupTask(sTask As String) As Integer
        Dim sKind As String = ""
        Dim fam As Family = Family.Find(sTask, sKind)
        If fam Is Nothing OrElse sKind <> "ui" Then Return Fail("NoTask", "Task " & sTask & " not found.")
        Return Family.All.IndexOf(fam) + 1
    End Function

    Public Function nSetProgram(nTask As Integer) As Integer
        If nTask < 1 Or nTask > Family.All.Count Then Return Fail("NoTask", "Task " & nTask & " not found.")
        Return nTask
    End Function

    ''' <summary>A date (or a date in text) as YYYYMMDD; "" when it is not a date.</summary>
    Public Function sGetFormattedDate(vDate As Object) As String
        Dim d As Date
        If TypeOf vDate Is Date Then Return CDate(vDate).ToString("yyyyMMdd")
        If Date.TryParse(CStr(vDate), d) Then Return d.ToString("yyyyMMdd")
        Fail("BadDate", """" & CStr(vDate) & """ is not a date.")
        Return ""
    End Function

    Public Function nCleanup() As Integer
        m_user = ""
        m_companyName = ""
        m_pathCompany = ""
        m_moduleName = ""
        Return 1
    End Function

End Class
