' Stand-in for the QuoteWerks program's back-end API, which these machines lack: its installations
' (ProgId QWBackEndAPI.Installations) with their paths and licences, read from the file that
' StandInFile.vb describes. Collections are numbered from 1.

''' <summary>The QuoteWerks installations on this machine.</summary>
<ComVisible(True), ProgId("QWBackEndAPI.Installations")>
Public Class Installations
    Private ReadOnly m_items As New List(Of Installation)

    Public Sub New()
        Dim f As New StandInFile
        For Each sec As Section In f.Sections
            If sec.Name = "Installation" Then
                m_items.Add(New Installation With {.Path = f.InstallPath(sec)})
            ElseIf sec.Name = "License" AndAlso m_items.Count > 0 Then
                m_items(m_items.Count - 1).Licensing.Licenses.Add(New License With {.LicenseKey = sec.Value("LicenseKey"), .LicenseType = sec.Value("LicenseType"), .IsPrimary = sec.Flag("IsPrimary"), .IsRegistered = sec.Flag("IsRegistered"), .UserCount = CInt(Val(sec.Value("UserCount")))})
            End If
        Next
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return m_items.Count
        End Get
    End Property

    Public Function Item(ByVal index As Integer) As Installation
        Return m_items(index - 1)
    End Function
End Class

Public Class Installation
    Public Property Path As String
    Public ReadOnly Property Licensing As New Licensing
End Class

Public Class Licensing
    Public ReadOnly Property Licenses As New Licenses
End Class

Public Class Licenses
    Private ReadOnly m_items As New List(Of License)

    Friend Sub Add(ByVal lic As License)
        m_items.Add(lic)
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return m_items.Count
        End Get
    End Property

    Public Function Item(ByVal index As Integer) As License
        Return m_items(index - 1)
    End Function
End Class

Public Class License
    Public Property LicenseKey As String
    Public Property LicenseType As String
    Public Property IsPrimary As Boolean
    Public Property IsRegistered As Boolean
    Public Property UserCount As Integer
End Class
