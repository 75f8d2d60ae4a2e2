Imports hit.Shared.Config

Public Class SettingsTests

    ''' <summary>
    ''' The path points at the file copied next to the test assembly.
    ''' </summary>
    Private Shared Function Beside(ByVal name As String) As String
        Return Path.Combine(Path.GetDirectoryName(GetType(SettingsTests).Assembly.Location), name)
    End Function

    <Fact>
    Public Sub ShippedPairAnswersOptionsAndDocumentRows()
        Dim confMain As New Settings(Beside("cit_main.xml"))
        Dim confDoc As New Settings(Beside("cit_doc.xml"))
        Assert.True(confMain.Initialised And confDoc.Initialised)
        Assert.Equal("True", confMain.GetOption("SageSuppAddressInSage"))
        ' An absent option yields an empty string rather than an exception.
        Assert.Equal("", confMain.GetOption("NoSuchOption"))
        ' The three-argument form looks up a row in the Document table by document type and
        ' starting status.
        Assert.Equal("S/O Quote", confDoc.GetOption("Quote", "Open", "SageDocumentType"))
        ' An unknown status likewise yields an empty string.
        Assert.Equal("", confDoc.GetOption("Quote", "NoSuchStatus", "SageDocumentType"))
    End Sub

    <Fact>
    Public Sub InactiveDocumentRowIsNotUsed()
        Dim confDoc As New Settings(Beside("cit_doc.xml"))
        Dim row As DataRow = confDoc.DS.Tables("Document").Select("QWDocumentType='Quote' AND QWStartingStatus='Open'")(0)
        ' The row is changed only in the loaded DataSet. Marking it inactive makes the same lookup
        ' return empty.
        row("Active") = False
        Assert.Equal("", confDoc.GetOption("Quote", "Open", "SageDocumentType"))
    End Sub

    <Fact>
    Public Sub MissingFileStartsEmptyAndStoreWritesWhatIsSet()
        ' A fresh GUID name gives a path that does not yet exist, so the settings start with
        ' nothing in them.
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".xml")
        Dim conf As New Settings(sFile)
        Assert.Equal("", conf.GetOption("SageLogon"))
        conf.SetOption("SageLogon", "user1")
        ' Store creates the file, and a new Settings object reads the stored value back from it.
        conf.Store()
        Assert.Equal("user1", New Settings(sFile).GetOption("SageLogon"))
        File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub DocumentOptionOnFileWithoutDocumentTableThrows()
        Dim conf As New Settings(Beside("cit_main.xml"))
        ' The main settings file has no Document table, so the document form of GetOption throws.
        Assert.Throws(Of ApplicationException)(Function() conf.GetOption("Quote", "Open", "SageDocumentType"))
    End Sub

End Class
