''' <summary>
''' Checks two shared helpers: the selector form, clicked Ok with no company ticked, must report no
''' selection rather than a cancel, and money formatted for SQL loses its thousands separator.
''' </summary>
Public Class SharedTests

    <Fact>
    Public Sub SelectorTakesOkWithNothingTickedAsAChoice()
        Dim f As New frmSelector({"ABC", "DEF"}, {"Company", "Select"}, "Companies", "Select the companies", "&Ok", "&Cancel", False) With {.IsSupplierSelect = False}
        f.Show()
        CType(f.Controls.Find("btnOk", True)(0), Button).PerformClick()
        Assert.True(f.NoneSelected)
        Assert.False(f.Cancelled)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub NumbersForSQLLoseTheirSeparators()
        Assert.Equal("1234.5", New hit.Shared.General.Functions().FormatStringForSQL("1,234.5", "money"))
    End Sub

End Class
