' Stand-in for the ProvideX scripting object of Sage MAS 90 ("ProvideX.Script"), a host these
' machines lack. Init names the MAS home folder; NewObject gives the session and the business
' objects, whose records live in plain table files (see Table.vb) under that folder.
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("ProvideX.Script")>
Public Class Script

    Private m_home As String = ""

    Public Sub Init(sHome As String)
        If Not Directory.Exists(sHome) Then Throw New DirectoryNotFoundException("MAS home folder " & sHome & " not found.")
        m_home = sHome
    End Sub

    ''' <summary>"SY_Session", or a *_svc, *_bus or *_ui object of a known family (any case) on a
    ''' session whose company is set.</summary>
    Public Function NewObject(sName As String, Optional oSession As Object = Nothing) As Object
        If String.Equals(sName, "SY_Session", StringComparison.OrdinalIgnoreCase) Then Return New Session(m_home)
        Dim ss As Session = TryCast(oSession, Session)
        If ss Is Nothing OrElse ss.sPathCompany = "" Then Throw New InvalidOperationException("NewObject(" & sName & ") needs a session with a company set.")
        Dim fam As Family = Family.Find(sName, "")
        If fam Is Nothing Then Throw New ArgumentException("Object " & sName & " not found.")
        Return New BusinessObject(ss, fam)
    End Function

End Class
