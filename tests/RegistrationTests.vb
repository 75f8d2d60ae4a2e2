Imports hit.Shared.Registration

Public Class RegistrationTests

    ''' <summary>A copy of the QuoteWerks stand-in's sample in a new folder, named by QUOTEWERKS_FILE.</summary>
    Public Shared Function SampleQuoteWerks() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample"), dir)
        Environment.SetEnvironmentVariable("QUOTEWERKS_FILE", Path.Combine(dir, "quotewerks.txt"))
        Return dir
    End Function

    <Fact>
    Public Sub CheckRefusesOnTheQuoteWerksLicence()
        SampleQuoteWerks()
        Dim qw As New QWlicense
        Assert.True(qw.IsRunning)
        ' Registered licences of the primary's type add up: 5 + 3.
        Assert.Equal(8, qw.getQWUserCount)
        Assert.Throws(Of ApplicationException)(Function() Control.FromQuoteWerks().getRegistrationStatus())
    End Sub

End Class
