Imports System.Reflection
Imports TalsaTo_Create_Product_Wizard

Public Class ProductWizardTests

    ''' <summary>The wizard behind the licence check: QuoteWerks' sample, a fresh copy of the ProvideX
    ''' sample home in the working folder (cit_main.xml names it SampleHome), the pick lists loaded
    ''' by the routine Initialise calls when the check passes.</summary>
    Private Shared Function Open() As frmProductWizard
        ' The helper points QUOTEWERKS_FILE at a fresh folder. Copying SampleHome into that same
        ' folder and making it the current directory lets the relative path in Item read what the
        ' wizard writes.
        Dim dir As String = RegistrationTests.SampleQuoteWerks()
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleHome"), Path.Combine(dir, "SampleHome"))
        Environment.CurrentDirectory = dir
        Dim f As New frmProductWizard
        ' The routine is private and is reached by reflection. A False result fails the test here,
        ' before any field is filled in.
        Assert.True(CBool(Run(f, "InitialiseRegistered")))
        Return f
    End Function

    Private Shared Function Run(f As frmProductWizard, name As String, ParamArray args() As Object) As Object
        Try
            ' Only non-public instance methods are looked up. Invoke wraps whatever the method
            ' throws, so the inner exception is rethrown to let Assert.Throws see the
            ' ApplicationException itself.
            Return GetType(frmProductWizard).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>Runs a button's handler, answering each message box it shows with its default button.</summary>
    Private Shared Sub Click(f As frmProductWizard, handler As String)
        ' The handler gets the form as its sender and EventArgs.Empty, which matches the usual
        ' event-handler signature.
        MessageBoxes.Answering(Sub() Run(f, handler, f, EventArgs.Empty))
    End Sub

    Private Shared Sub SetText(f As Form, name As String, value As String)
        ' Child controls are searched at every depth. A missing name throws on the (0) index
        ' instead of passing silently.
        f.Controls.Find(name, True)(0).Text = value
    End Sub

    ''' <summary>The item's record in the stand-in, column name to value; Nothing when there is none.</summary>
    Private Shared Function Item(code As String) As Dictionary(Of String, String)
        ' The first line holds the tab-separated column names, and every later line is one record
        ' in the same column order.
        Dim lines() As String = File.ReadAllLines(Path.Combine("SampleHome", "ABC", "CI_ItemCode.txt"))
        Dim cols() As String = lines(0).Split(ControlChars.Tab)
        For Each l As String In lines.Skip(1)
            Dim cells() As String = l.Split(ControlChars.Tab)
            ' Zip pairs each column name with its cell and stops at the shorter of the two. The
            ' first record whose first cell equals the code is returned.
            If cells(0) = code Then Return cols.Zip(cells, Function(c, v) New KeyValuePair(Of String, String)(c, v)).ToDictionary(Function(p) p.Key, Function(p) p.Value)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub FinishCreatesTheProduct()
        Dim f As frmProductWizard = Open()
        SetText(f, "txtCode", "GADGET-200")
        SetText(f, "txtDescription", "Gadget")
        SetText(f, "cboProductLine", "SOFT - Software")
        ' Index 1 of the list is expected to be stored as EACH.
        CType(f.Controls.Find("cboSalesUoM", True)(0), ComboBox).SelectedIndex = 1
        SetText(f, "txtStandardCost", "10.5")
        ' Empty amounts pass validation and are sent as 0.
        SetText(f, "txtRetailPrice", "")
        SetText(f, "txtVolume", "")
        Click(f, "btnFinish_Click")
        Dim rec As Dictionary(Of String, String) = Item("GADGET-200")
        ' The product line chosen as "SOFT - Software" is expected to be stored as just its code,
        ' SOFT. The blank retail price and volume are expected to be stored as 0.
        Assert.Equal({"Gadget", "SOFT", "F", "EACH", "10.5", "0", "0"}, {rec("ItemCodeDesc$"), rec("ProductLine$"), rec("ProductType$"), rec("SalesUnitOfMeasure$"), rec("StandardUnitCost"), rec("SuggestedRetailPrice"), rec("Volume")})
    End Sub

    <Fact>
    Public Sub CreateAllCreatesTheSelectedLines()
        Dim f As frmProductWizard = Open()
        ' Only the lines marked as selected in the sample document are expected to become items,
        ' so CB-HDMI stays absent.
        Click(f, "btnCreateAll_Click")
        Assert.Equal("Laptop 14 inch", Item("LT-1400")("ItemCodeDesc$"))
        Assert.Equal("Monitor 24 inch", Item("MN-2400")("ItemCodeDesc$"))
        Assert.Null(Item("CB-HDMI"))
    End Sub

    <Fact>
    Public Sub AnExistingCodeIsRefused()
        Dim f As frmProductWizard = Open()
        SetText(f, "txtCode", "WIDGET-100")
        SetText(f, "txtDescription", "Another widget")
        ' CreateProduct is called directly, so no message box appears and its exception reaches
        ' the assertion. The existing record keeps its original description.
        Assert.Contains("already exists", Assert.Throws(Of ApplicationException)(Function() Run(f, "CreateProduct")).Message)
        Assert.Equal("Standard Widget", Item("WIDGET-100")("ItemCodeDesc$"))
    End Sub

    <Fact>
    Public Sub AnEmptyDescriptionIsRefused()
        Dim f As frmProductWizard = Open()
        SetText(f, "txtCode", "GADGET-200")
        ' With no description the refusal comes before anything is written, so no record exists
        ' afterwards.
        Assert.Equal("A Description must be entered for the Product.", Assert.Throws(Of ApplicationException)(Function() Run(f, "CreateProduct")).Message)
        Assert.Null(Item("GADGET-200"))
    End Sub

End Class
