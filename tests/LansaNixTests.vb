Imports LansaNix
Imports hit.Shared.Registration

Public Class LansaNixTests

    ''' <summary>Opens the utility on the QuoteWerks stand-in's sample (a copy in dir).</summary>
    Private Shared Function Open(ByRef dir As String) As frmRegistration
        dir = RegistrationTests.SampleQuoteWerks()
        Dim f As New frmRegistration
        f.Show()
        Return f
    End Function

    ''' <summary>Clicks the button; when a message box follows, presses its OK (the box's title is blank under the runner).</summary>
    Private Shared Sub Click(f As Form, button As String, Optional answer As Boolean = True)
        Dim b As Button = CType(f.Controls.Find(button, True)(0), Button)
        If answer Then MessageBoxes.Answering(Sub() b.PerformClick()) Else b.PerformClick()
    End Sub

    <Fact>
    Public Sub SeedShowsThePrimaryLicenceKey()
        Dim dir As String = Nothing
        Dim f As frmRegistration = Open(dir)
        Assert.Equal("QW5-CORP-1234-5678", f.Controls.Find("txtSeed", True)(0).Text)
        Assert.True(f.Controls.Find("btnCreateMenu", True)(0).Enabled)
        f.Close()
        ' Without QuoteWerks the seed stays blank and the jobs stay off.
        Environment.SetEnvironmentVariable("QUOTEWERKS_FILE", Path.Combine(dir, "none.txt"))
        f = New frmRegistration
        f.Show()
        Assert.Equal("", f.Controls.Find("txtSeed", True)(0).Text)
        Assert.False(f.Controls.Find("btnCreateMenu", True)(0).Enabled)
        f.Close()
    End Sub

    <Fact>
    Public Sub CreateMenuAddsTheEntriesOnceAndKeepsTheOthers()
        Dim dir As String = Nothing
        Dim f As frmRegistration = Open(dir)
        Dim menu As String = Path.Combine(dir, "install", "menuopts.add")
        ' a new file left by a run that failed before its rename is replaced, not added to
        File.WriteAllText(menu & ".new", "[Menu]" & vbCrLf & "Stale=x" & vbCrLf)
        Click(f, "btnCreateMenu")
        Click(f, "btnCreateMenu")
        Dim lines() As String = File.ReadAllLines(menu)
        Assert.Equal({"[Menu]", "Open price list=C:\PriceLists\prices.xls", "-=", "Company intranet=http://intranet.example/", "-="}, lines.Take(5))
        For Each entry As String In {"Create document in MAS=", "Create product(s) in MAS=", "Create customer(s) in MAS=", "Create vendor(s) in MAS=", "TalsaTo Offline Help=", "TalsaTo Online Help="}
            Assert.Single(lines, Function(l) l.StartsWith(entry))
        Next
        Assert.Equal(11, lines.Length)
        Assert.Equal(lines, File.ReadAllLines(menu & ".old"))
        ' No menu file in the installation folder: nothing is written.
        File.Delete(menu)
        Click(f, "btnCreateMenu", False)
        Assert.False(File.Exists(menu))
        f.Close()
    End Sub

    <Fact>
    Public Sub ResetRecopiesTheLicenceFileFromTheTemplate()
        Dim dir As String = Nothing
        Dim f As frmRegistration = Open(dir)
        Dim licFile As String = Path.Combine(dir, "install", "reginfo.lic")
        Dim template As String = Path.Combine(Path.GetDirectoryName(GetType(License).Assembly.Location), "reginfo.lic")
        Try
            File.WriteAllText(licFile, "used")
            File.WriteAllText(template, "template")
            Click(f, "btnReset")
            Assert.Equal("template", File.ReadAllText(licFile))
            ' Without the template the old file is gone and the copy fails.
            File.Delete(template)
            Click(f, "btnReset")
            Assert.False(File.Exists(licFile))
        Finally
            File.Delete(template)
            f.Close()
        End Try
    End Sub

End Class
