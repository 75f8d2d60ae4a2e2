Imports System.Reflection
Imports TalsaTo_Create_Customer_Wizard
Imports TalsaTo_Create_Supplier_Wizard

''' <summary>The customer and vendor wizards behind the licence check: each form's pick lists loaded
''' through InitialiseRegistered from a fresh copy of the ProvideX stand-in's sample home.</summary>
Public Class CustomerVendorWizardTests

    ''' <summary>
    ''' Set by each Open and read by Rows, so Rows always looks at the copy made by the most recent
    ''' Open; a test must open its form before it checks any table.
    ''' </summary>
    Private Shared sHome As String

    ''' <summary>The form after InitialiseRegistered (cit_main.xml names the home SampleHome, here
    ''' a copy in a new current folder).</summary>
    Private Shared Function Open(Of T As {Form, New})() As T
        ' A random folder under the temp folder on each call, so the records one test writes never
        ' reach another test's copy of the sample home.
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        sHome = Path.Combine(dir, "SampleHome")
        My.Computer.FileSystem.CopyDirectory(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleHome"), sHome)
        ' Changed before the form is constructed, because a relative path that the form resolves
        ' during construction or InitialiseRegistered is taken from the process-wide current
        ' folder, which stays on this copy until the next Open.
        Environment.CurrentDirectory = dir
        Dim f As New T
        ' InitialiseRegistered's result must convert to True; False fails the test here, before
        ' any field is filled.
        Assert.True(CBool(Run(f, "InitialiseRegistered")))
        Return f
    End Function

    ''' <summary>Calls the form's own (private) routine; what it throws comes out as itself.</summary>
    Private Shared Function Run(f As Form, sName As String, ParamArray args() As Object) As Object
        Try
            ' Only non-public instance methods are searched, so a public routine or a wrong name
            ' gives Nothing and the call fails with NullReferenceException; args must match the
            ' routine's parameters in number and order.
            Return f.GetType().GetMethod(sName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(f, args)
        Catch ex As TargetInvocationException
            ' Invoke wraps whatever the routine throws in TargetInvocationException; rethrowing
            ' the inner exception this way keeps its type and stack trace, so Assert.Throws(Of
            ' ApplicationException) in the tests matches it.
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            ' Never reached, since the Throw above does not return; it only gives the function a
            ' result on every path.
            Return Nothing
        End Try
    End Function

    ''' <summary>Fills the form's fields by name: a text box takes the text, a list the item that
    ''' begins with it.</summary>
    Private Shared Sub Fill(f As Form, ParamArray pairs() As String)
        ' pairs alternates control name and value, e.g. "txtCode", "0000300"; an odd count reaches
        ' past the end at pairs(i + 1).
        For i As Integer = 0 To pairs.Length - 1 Step 2
            ' Searches nested containers too and takes the first control of that name; a name the
            ' form lacks throws IndexOutOfRangeException.
            Dim c As Control = f.Controls.Find(pairs(i), True)(0)
            If TypeOf c Is ComboBox Then
                ' FindString picks the first item that starts with the text, ignoring case, so "02
                ' - 0001" selects the salesperson item that begins so; no match gives -1, which
                ' leaves nothing selected.
                CType(c, ComboBox).SelectedIndex = CType(c, ComboBox).FindString(pairs(i + 1))
            Else
                c.Text = pairs(i + 1)
            End If
        Next
    End Sub

    ''' <summary>The records of a table of company ABC whose column sColumn holds sValue.</summary>
    Private Shared Function Rows(sTable As String, sColumn As String, sValue As String) As List(Of Dictionary(Of String, String))
        Dim asLines As String() = File.ReadAllLines(Path.Combine(sHome, "ABC", sTable & ".txt"))
        Dim asCols As String() = asLines(0).Split(ControlChars.Tab)
        ' Zip stops at the shorter of header and line, and ToDictionary compares keys
        ' case-sensitively, so sColumn must match the header exactly and be present on every
        ' record, or the lookup throws KeyNotFoundException.
        Return asLines.Skip(1).Select(Function(l) asCols.Zip(l.Split(ControlChars.Tab), Function(c, v) New KeyValuePair(Of String, String)(c, v)).ToDictionary(Function(p) p.Key, Function(p) p.Value)).
            Where(Function(r) r(sColumn) = sValue).ToList()
    End Function

    ''' <summary>Answers the boxes to come, in turn, on another thread: each by Return on its button
    ''' named in a step ("Yes"), after typing the text after "|" into it ("OK|0000301").</summary>
    Private Shared Function Answer(ParamArray steps() As String) As Threading.Thread
        ' A separate thread is needed because the test thread sits inside the form's routine while
        ' its modal boxes are up; the caller starts this before Run and joins it afterwards.
        Dim t As New Threading.Thread(Sub()
                                          For Each sStep As String In steps
                                              Dim asStep As String() = sStep.Split("|"c)
                                              ' xdotool search exits 0 only when a visible
                                              ' window's name matches the pattern; ^ and $ anchor
                                              ' it, so the name must equal asStep(0) exactly.
                                              Dim sFind As String = "search --onlyvisible --name ^" & asStep(0) & "$"
                                              Dim i As Integer = 0
                                              ' Polls up to 101 times with 100 ms pauses, about
                                              ' ten seconds plus xdotool's own run time, then goes
                                              ' on even if nothing appeared.
                                              Do Until X(sFind) OrElse i > 100
                                                  Threading.Thread.Sleep(100) : i += 1
                                              Loop
                                              Threading.Thread.Sleep(300)
                                              ' For "OK|0000301" the text 0000301 is typed into
                                              ' the focused window before Return is pressed.
                                              If asStep.Length > 1 Then X(sFind & " windowfocus type " & asStep(1))
                                              ' Return is sent every 500 ms for as long as the
                                              ' window is still found, so a press that lands
                                              ' before the window accepts input is repeated; the
                                              ' next step starts only after the window is gone.
                                              Do While X(sFind)
                                                  X(sFind & " windowfocus key Return")
                                                  Threading.Thread.Sleep(500)
                                              Loop
                                          Next
                                      End Sub)
        t.Start()
        Return t
    End Function

    Private Shared Function X(sArgs As String) As Boolean
        ' Output and errors are redirected and never read, so they are not passed to the test's
        ' console; only the exit code is used.
        Dim p As Process = Process.Start(New ProcessStartInfo("xdotool", sArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        p.WaitForExit()
        Return p.ExitCode = 0
    End Function

    <Fact>
    Public Sub FinishCreatesTheTypedCustomer()
        Dim f As frmCustomerWizard = Open(Of frmCustomerWizard)()
        Fill(f, "txtCode", "0000300", "txtName", "Harbour Supplies", "cboARDivision", "02", "cboSalesperson", "02 - 0001",
             "txtAddress1", "1 Quay Street", "txtCity", "Toronto", "cboState", "ON", "cboCountry", "CAN", "cboTermsCode", "01",
             "cboShipCode", "UPS", "cboTaxSchedule", "NONTAX", "txtCreditLimit", "1500", "txtEMail", "ap@harbour.example")
        ' This check box is expected to show up as CreditHold$ "Y" below.
        CType(f.Controls.Find("chkCreditHold", True)(0), CheckBox).Checked = True
        Assert.True(CBool(Run(f, "CreateCustomer")))
        ' Single fails the test unless exactly one record carries the new number.
        Dim r As Dictionary(Of String, String) = Rows("AR_Customer", "CustomerNo$", "0000300").Single()
        ' The salesperson picked as "02 - 0001" is expected split into SalespersonDivisionNo$ "02"
        ' and SalespersonNo$ "0001", and cboShipCode's value lands in ShipMethod$.
        Assert.Equal({"02", "Harbour Supplies", "02", "0001", "1 Quay Street", "Toronto", "ON", "CAN", "01", "UPS", "NONTAX", "1500", "Y", "ap@harbour.example"},
                     {"ARDivisionNo$", "CustomerName$", "SalespersonDivisionNo$", "SalespersonNo$", "AddressLine1$", "City$", "State$", "CountryCode$", "TermsCode$", "ShipMethod$", "TaxSchedule$", "CreditLimit", "CreditHold$", "EmailAddress$"}.Select(Function(c) r(c)))
    End Sub

    <Fact>
    Public Sub CreateFromQuoteWerksCreatesTheSoldToShipToAndBillToCustomers()
        RegistrationTests.SampleQuoteWerks()
        Dim f As frmCustomerWizard = Open(Of frmCustomerWizard)()
        Dim asButtons As String() = {"SoldTo", "ShipTo", "BillTo"}
        ' One pass per button: i = 0, 1 and 2 give customer numbers 0000300, 0000301 and 0000302,
        ' which Answer types into the number box.
        For i As Integer = 0 To 2
            ' Continue?, the customer number, create more?
            Dim t As Threading.Thread = Answer("Yes", "OK|000030" & i, "Yes")
            ' The matching button is passed as the sender, with empty event arguments.
            Run(f, "CreateFromQW", f.Controls.Find("btnCreate" & asButtons(i), True)(0), EventArgs.Empty)
            ' Waits until all three answers have been given before the table is read.
            t.Join()
            Dim r As Dictionary(Of String, String) = Rows("AR_Customer", "CustomerNo$", "000030" & i).Single()
            ' Only the ShipTo pass (i = 1) expects "18 Dock Road"; SoldTo and BillTo share the
            ' other address.
            Assert.Equal({"01", "American Business Futures", If(i = 1, "18 Dock Road", "2131 North Main Street"), "Irvine", "CA", "USA"},
                         {"ARDivisionNo$", "CustomerName$", "AddressLine1$", "City$", "State$", "CountryCode$"}.Select(Function(c) r(c)))
        Next
    End Sub

    <Fact>
    Public Sub CustomerWithAnExistingCodeOrNoNameIsRefused()
        Dim f As frmCustomerWizard = Open(Of frmCustomerWizard)()
        Fill(f, "txtCode", "0000100", "txtName", "Another Acme")
        ' 0000100 must already be a customer in the sample home; the refusal must leave no record
        ' under the new name.
        Assert.Contains("already exists", Assert.Throws(Of ApplicationException)(Sub() Run(f, "CreateCustomer")).Message)
        Assert.Empty(Rows("AR_Customer", "CustomerName$", "Another Acme"))
        ' The code is changed to an unused number, so the only failure left is the empty name.
        Fill(f, "txtCode", "0000300", "txtName", "")
        Assert.Equal("A Customer Name must be entered for the Customer.", Assert.Throws(Of ApplicationException)(Sub() Run(f, "CreateCustomer")).Message)
        ' The refusal must come before any record is written.
        Assert.Empty(Rows("AR_Customer", "CustomerNo$", "0000300"))
    End Sub

    <Fact>
    Public Sub FinishCreatesTheTypedVendor()
        Dim f As frmSupplierWizard = Open(Of frmSupplierWizard)()
        Fill(f, "txtCode", "0000030", "txtName", "Nordic Cables AB", "cboAPDivision", "02", "txtAddress1", "Hamngatan 4",
             "txtCity", "Stockholm", "txtZipcode", "11147", "cboCountry", "SWE", "cboTermsCode", "02", "cboTaxSchedule", "NONTAX",
             "txtTelephone", "+46 8 555 0200")
        ' HoldPayment$ is expected "Y", and TemporaryVendor$ "N" although the test sets nothing
        ' for it.
        CType(f.Controls.Find("chkHoldPayment", True)(0), CheckBox).Checked = True
        Assert.True(CBool(Run(f, "CreateVendor")))
        Dim r As Dictionary(Of String, String) = Rows("AP_Vendor", "VendorNo$", "0000030").Single()
        Assert.Equal({"02", "Nordic Cables AB", "Hamngatan 4", "Stockholm", "11147", "SWE", "+46 8 555 0200", "02", "NONTAX", "N", "Y"},
                     {"APDivisionNo$", "VendorName$", "AddressLine1$", "City$", "ZipCode$", "CountryCode$", "TelephoneNo$", "TermsCode$", "TaxSchedule$", "TemporaryVendor$", "HoldPayment$"}.Select(Function(c) r(c)))
    End Sub

    <Fact>
    Public Sub VendorWithAnExistingCodeOrNoNameIsRefused()
        Dim f As frmSupplierWizard = Open(Of frmSupplierWizard)()
        ' 0000010 must already be a vendor in the sample home, so the name may not be written
        ' under it.
        Fill(f, "txtCode", "0000010", "txtName", "Another Supply Co")
        Assert.Contains("already exists", Assert.Throws(Of ApplicationException)(Sub() Run(f, "CreateVendor")).Message)
        Assert.Empty(Rows("AP_Vendor", "VendorName$", "Another Supply Co"))
        Fill(f, "txtCode", "0000030", "txtName", "")
        Assert.Equal("A Vendor Name must be entered for the Vendor.", Assert.Throws(Of ApplicationException)(Sub() Run(f, "CreateVendor")).Message)
        Assert.Empty(Rows("AP_Vendor", "VendorNo$", "0000030"))
    End Sub

End Class
