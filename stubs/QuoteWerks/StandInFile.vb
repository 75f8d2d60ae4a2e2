' Stand-in for the QuoteWerks program and its automation API, which these machines lack.
' Its whole state is one plain text file, named by the environment variable QUOTEWERKS_FILE:
'   [QuoteWerks]    LoggedInUser, VersionMajor, VersionMinor, Installation (the 1-based number of the
'                   installation it runs from, default 1), DocumentChanged, SelectedRows (0-based rows, comma separated)
'   [Installation]  Path (a relative path is taken from the file's folder); the [License] sections after
'                   it (LicenseKey, LicenseType, IsPrimary, IsRegistered, UserCount) are its licences
'   [Document]      the active document's header fields, Name=Value (no section: no active document)
'   [Lines]         its line items: the first row names the fields, then one row a line, separated by |
' Lines starting with ; are comments. Values set through the API are written back to the file.

''' <summary>One [Name] section of the file with its rows as written.</summary>
Friend Class Section
    Public Name As String
    Public Rows As New List(Of String)

    Public Function Value(ByVal key As String) As String
        Dim i As Integer = Find(key)
        Return If(i < 0, "", Rows(i).Substring(key.Length + 1))
    End Function

    Public Sub SetValue(ByVal key As String, ByVal value As String)
        Dim i As Integer = Find(key)
        If i < 0 Then Rows.Add(key & "=" & value) Else Rows(i) = key & "=" & value
    End Sub

    Public Function Flag(ByVal key As String) As Boolean
        Return String.Compare(Value(key), "True", True) = 0
    End Function

    Private Function Find(ByVal key As String) As Integer
        Return Rows.FindIndex(Function(r) r.StartsWith(key & "=", StringComparison.OrdinalIgnoreCase))
    End Function
End Class

''' <summary>Reads and writes the stand-in's file; each call reads it afresh, so every object sees the last write.</summary>
Friend Class StandInFile
    Public ReadOnly Sections As New List(Of Section)
    Private ReadOnly m_fileName As String = Environment.GetEnvironmentVariable("QUOTEWERKS_FILE")

    Public Sub New()
        If String.IsNullOrEmpty(m_fileName) OrElse Not File.Exists(m_fileName) Then
            Throw New COMException("QuoteWerks is not running (QUOTEWERKS_FILE names no file).")
        End If
        Dim sec As New Section With {.Name = ""}
        Sections.Add(sec)
        For Each row As String In File.ReadAllLines(m_fileName)
            If row.StartsWith("[") AndAlso row.TrimEnd().EndsWith("]") Then
                sec = New Section With {.Name = row.Trim().Trim("["c, "]"c)}
                Sections.Add(sec)
            Else
                sec.Rows.Add(row)
            End If
        Next
    End Sub

    ''' <summary>The first section of that name, or Nothing.</summary>
    Public Function Item(ByVal name As String) As Section
        Return Sections.Find(Function(s) String.Compare(s.Name, name, True) = 0)
    End Function

    Public Function InstallPath(ByVal inst As Section) As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Path.GetFullPath(m_fileName)), inst.Value("Path")))
    End Function

    ''' <summary>The line item rows (comments and blank rows left out), the field names first.</summary>
    Public Function LineRows() As List(Of String())
        Dim rows As New List(Of String())
        Dim sec As Section = Item("Lines")
        If sec IsNot Nothing Then
            For Each row As String In sec.Rows
                If row.Trim() <> "" AndAlso Not row.StartsWith(";") Then rows.Add(row.Split("|"c))
            Next
        End If
        Return rows
    End Function

    Public Sub Save()
        Dim rows As New List(Of String)
        For Each sec As Section In Sections
            If sec.Name <> "" Then rows.Add("[" & sec.Name & "]")
            rows.AddRange(sec.Rows)
        Next
        File.WriteAllLines(m_fileName, rows)
    End Sub
End Class
