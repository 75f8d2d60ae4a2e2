' Stand-in for the QuoteWerks program and its automation API, which these machines lack: the running
' application (ProgId QuoteWerks.Application) with its active document, line items and logged-in user,
' kept in the file that StandInFile.vb describes.

''' <summary>The running QuoteWerks application.</summary>
<ComVisible(True), ProgId("QuoteWerks.Application")>
Public Class Application
    Public ReadOnly Property DocFunctions As New DocFunctions
    Public ReadOnly Property ItemFunctions As New ItemFunctions
    Public ReadOnly Property Users As New Users

    ''' <summary>Like the real program, records the installation it runs from as the last one used.</summary>
    Public Sub New()
        Dim f As New StandInFile
        Dim n As String = f.Item("QuoteWerks").Value("Installation")
        Dim inst As Section = f.Sections.FindAll(Function(s) s.Name = "Installation")(If(n = "", 1, CInt(n)) - 1)
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\QuoteWerks\Version 4", "LastInstallationPath", f.InstallPath(inst))
    End Sub

    Public ReadOnly Property VersionMajor As String
        Get
            Return New StandInFile().Item("QuoteWerks").Value("VersionMajor")
        End Get
    End Property

    Public ReadOnly Property VersionMinor As String
        Get
            Return New StandInFile().Item("QuoteWerks").Value("VersionMinor")
        End Get
    End Property
End Class

''' <summary>The active document's header.</summary>
Public Class DocFunctions
    ''' <summary>0 while a document is open, -1 when none is.</summary>
    Public Function GetActiveDocumentIndex() As Integer
        Return If(New StandInFile().Item("Document") Is Nothing, -1, 0)
    End Function

    Public Function GetDocumentHeaderValue(ByVal field As String) As String
        Return New StandInFile().Item("Document").Value(field)
    End Function

    ''' <summary>Sets the field, marks the document changed and returns 0; -1 when no document is open.</summary>
    Public Function SetDocumentHeaderValue(ByVal field As String, ByVal value As Object, ByVal refresh As Boolean) As Integer
        Dim f As New StandInFile
        If f.Item("Document") Is Nothing Then Return -1
        f.Item("Document").SetValue(field, CStr(value))
        f.Item("QuoteWerks").SetValue("DocumentChanged", "True")
        f.Save()
        Return 0
    End Function

    Public ReadOnly Property DocumentChanged As Boolean
        Get
            Return New StandInFile().Item("QuoteWerks").Flag("DocumentChanged")
        End Get
    End Property
End Class

''' <summary>The active document's line items, rows numbered from 0.</summary>
Public Class ItemFunctions
    Public Function LineItemCount() As Integer
        Return Math.Max(New StandInFile().LineRows().Count - 1, 0)
    End Function

    ''' <summary>The field's value in that row; "" for a field the file's rows don't hold.</summary>
    Public Function LineItemGetValue(ByVal row As Integer, ByVal field As String) As String
        Dim rows As List(Of String()) = New StandInFile().LineRows()
        Dim col As Integer = Array.FindIndex(rows(0), Function(h) String.Compare(h.Trim(), field, True) = 0)
        Return If(col < 0 OrElse col >= rows(row + 1).Length, "", rows(row + 1)(col).Trim())
    End Function

    Public Function LineItemGetSelectedRows() As String
        Return New StandInFile().Item("QuoteWerks").Value("SelectedRows")
    End Function
End Class

Public Class Users
    Public ReadOnly Property LoggedInUser As String
        Get
            Return New StandInFile().Item("QuoteWerks").Value("LoggedInUser")
        End Get
    End Property
End Class
