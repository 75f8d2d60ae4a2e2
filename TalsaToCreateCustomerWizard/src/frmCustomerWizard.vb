' Runs a multi-step wizard form that creates a customer account through hit.SageMAS90.Functions,
' using contact details taken from hit.QuoteWerks.Application or typed in by the user. On load,
' Initialise checks registration, reads the two configuration files and fills the pick lists from
' one Sage session, then closes that session. The user moves through the step panels with Back and
' Next, and then presses Finish. Alternatively, one of the six Create buttons fills the form from
' the active document and creates the customer at once. Both routes go through CreateCustomer,
' which opens its own session, runs ValidateCustomer and checks for an existing account before
' creating one. The bShowCloseMsg field decides whether closing the form asks the user to confirm.
Option Explicit On

Public Class frmCustomerWizard
    ''' <summary>
    ''' btnNext_Click moves every panel it reveals to this position, so each step appears in the
    ''' same place on the form.
    ''' </summary>
    Private Const pcPanelLeft As Integer = 10
    Private Const pcPanelTop As Integer = 80

    ' Separator used when fetching array key / names from SageMAS and QuoteWerks conversions.
    Private Const pcArrayKeyNameSep As String = " - "

    ' Minimum compatible build of Sage MAS required to create Customers.
    Private Const pcCompatibleBuild As Single = 4.2
    ''' <summary>
    ''' CreateFromQW shows this message and stops when the SageBuild option in confMain is below
    ''' pcCompatibleBuild.
    ''' </summary>
    Private Const pcCompatibleBuildMsg As String = "The version of Sage MAS configured does not support creation" _
                            & " of Customers." & ControlChars.CrLf & ControlChars.CrLf _
                            & "Please contact your software reseller or Sage MAS partner to upgrade Sage MAS."

    Private um As New hit.Shared.Response.UserMessaging
    ''' <summary>
    ''' confMain and confDoc are only set by InitialiseRegistered, which must succeed before
    ''' CreateFromQW or CreateCustomer can read logon, build and wizard options from confMain.
    ''' </summary>
    Private confMain As hit.Shared.Config.Settings
    Private confDoc As hit.Shared.Config.Settings

    ''' <summary>
    ''' The Load handler sets this from Initialise's result. While it is True, FormClosing asks for
    ''' confirmation. The code sets it False before its own Me.Close calls after a successful
    ''' create, so the user is not asked twice.
    ''' </summary>
    Private bShowCloseMsg As Boolean = False

    ''' <summary>
    ''' Returns True only when the registration check passes and InitialiseRegistered succeeds. Any
    ''' exception from config loading, the Sage connection or list loading ends in the Catch below,
    ''' which shows the logon message and returns False.
    ''' </summary>
    Private Function Initialise() As Boolean
        Dim bReturn As Boolean = False
        Dim bContinue As Boolean = False

        Try
            ' Initialisation - Load and Check TalsaTo Configuration
            Dim RegControl As hit.Shared.Registration.Control
            bContinue = False
            RegControl = hit.Shared.Registration.Control.FromQuoteWerks()
            ' must be Suite or CustWiz Only
            If RegControl.getRegistrationStatus() < 10 Then
                bContinue = True
            End If

            If bContinue Then
                bReturn = InitialiseRegistered()
            End If

        Catch ex As Exception
            um.FatalErrorMessage("Logon to Sage MAS failed or an error occured while collating" _
                    & " the Sage MAS information. Please check the Sage MAS Logon settings using" _
                    & " the TalsaTo Configuration utility and try again." & ControlChars.CrLf _
                    & ControlChars.CrLf & ex.Message)
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' What Initialise does once the registration check has passed: configuration, Sage logon and
    ''' the pick lists. Its errors reach Initialise's Catch.
    ''' </summary>
    Private Function InitialiseRegistered() As Boolean
        Dim bReturn As Boolean = False
        ' Each stage below runs only if the one before it left bContinue True: configuration, then
        ' connection, then lists.
        Dim bContinue As Boolean = True

        Dim aryCode() As String
        Dim aryName() As String

        Dim aryItems() As String

        Dim sageMAS As hit.SageMAS90.Functions
        Dim bSageConnected As Boolean = False

        Try
            If bContinue Then
                ' When a setting is empty, the file beside the executable is used instead; an
                ' empty ConfigFileNameMain gives DirectoryPath & "\cit_main.xml". Both files must
                ' report Initialised before the connection is tried.
                confMain = New hit.Shared.Config.Settings(IIf(String.IsNullOrEmpty(My.Settings.ConfigFileNameMain), My.Application.Info.DirectoryPath & "\cit_main.xml", My.Settings.ConfigFileNameMain))
                confDoc = New hit.Shared.Config.Settings(IIf(String.IsNullOrEmpty(My.Settings.ConfigFileNameDoc), My.Application.Info.DirectoryPath & "\cit_doc.xml", My.Settings.ConfigFileNameDoc))
                bContinue = confMain.Initialised And confDoc.Initialised
            End If

            If bContinue Then
                sageMAS = New hit.SageMAS90.Functions(confMain.GetOption("SageLogon"), confMain.GetOption("SagePassword"), confMain.GetOption("SageMASHomePath"), confMain.GetOption("SageDefaultCompany"))
                ' bSageConnected records whether the session opened, so the Finally block
                ' disconnects only an open session, even when a list load throws.
                bSageConnected = sageMAS.Connect("SY_Session")
                bContinue = bSageConnected
            End If

            If bContinue Then
                ' After initialisation - Load these Sage MAS items into lists.
                ' Also - A/R Division, Salesperson, State, Terms, Ship Method, Country.
                Dim fn As New hit.Shared.General.Functions

                ' A/R Division List
                ReDim aryCode(0)
                ReDim aryName(0)
                ' Every list follows this pattern: both arrays are reset to one element, the
                ' getter fills them for the named field, and aryItems is added only when its first
                ' entry is non-empty. An empty result therefore leaves the combo box with no items
                ' rather than one blank item, and Clear stops a second run from duplicating
                ' entries.
                Call sageMAS.ARDivisionGetCodes(aryCode, aryName, "ARDivisionNo$")
                Call fn.ConcatArrays(aryItems, aryCode, aryName, pcArrayKeyNameSep)
                cboARDivision.Items.Clear()
                If Not String.IsNullOrEmpty(aryItems(0)) Then
                    cboARDivision.Items.AddRange(aryItems)
                End If
                ' Only the division and salesperson lists preselect their first entry.
                ' ValidateCustomer rejects an empty division or salesperson, so this gives them a
                ' default. State, country, terms, ship code and tax schedule start with nothing
                ' selected.
                If cboARDivision.Items.Count > 0 Then
                    cboARDivision.SelectedIndex = 0
                End If

                ' Salesperson List
                ReDim aryCode(0)
                ReDim aryName(0)
                Call sageMAS.ARSalesPersonGetCodes(aryCode, aryName, "SalesPersonName$")
                Call fn.ConcatArrays(aryItems, aryCode, aryName, pcArrayKeyNameSep)
                cboSalesperson.Items.Clear()
                If Not String.IsNullOrEmpty(aryItems(0)) Then
                    cboSalesperson.Items.AddRange(aryItems)
                End If
                If cboSalesperson.Items.Count > 0 Then
                    cboSalesperson.SelectedIndex = 0
                End If

                ' State List
                ReDim aryCode(0)
                ReDim aryName(0)
                Call sageMAS.SYStateGetCodes(aryCode, aryName, "StateName$")
                Call fn.ConcatArrays(aryItems, aryCode, aryName, pcArrayKeyNameSep)
                cboState.Items.Clear()
                If Not String.IsNullOrEmpty(aryItems(0)) Then
                    cboState.Items.AddRange(aryItems)
                End If

                ' Country List
                ReDim aryCode(0)
                ReDim aryName(0)
                Call sageMAS.SYCountryGetCodes(aryCode, aryName, "CountryName$")
                Call fn.ConcatArrays(aryItems, aryCode, aryName, pcArrayKeyNameSep)
                cboCountry.Items.Clear()
                If Not String.IsNullOrEmpty(aryItems(0)) Then
                    cboCountry.Items.AddRange(aryItems)
                End If

                ' Terms List
                ReDim aryCode(0)
                ReDim aryName(0)
                Call sageMAS.ARTermsGetCodes(aryCode, aryName, "TermsCode$")
                Call fn.ConcatArrays(aryItems, aryCode, aryName, pcArrayKeyNameSep)
                cboTermsCode.Items.Clear()
                If Not String.IsNullOrEmpty(aryItems(0)) Then
                    cboTermsCode.Items.AddRange(aryItems)
                End If

                ' Ship Code List
                ReDim aryCode(0)
                ReDim aryName(0)
                Call sageMAS.SOShippingRateGetCodes(aryCode, aryName, "ShippingCode$")
                Call fn.ConcatArrays(aryItems, aryCode, aryName, pcArrayKeyNameSep)
                cboShipCode.Items.Clear()
                If Not String.IsNullOrEmpty(aryItems(0)) Then
                    cboShipCode.Items.AddRange(aryItems)
                End If

                ' Tax Schedule List
                ReDim aryCode(0)
                ReDim aryName(0)
                Call sageMAS.SYSalesTaxScheduleGetCodes(aryCode, aryName, "TaxSchedule$")
                Call fn.ConcatArrays(aryItems, aryCode, aryName, pcArrayKeyNameSep)
                cboTaxSchedule.Items.Clear()
                If Not String.IsNullOrEmpty(aryItems(0)) Then
                    cboTaxSchedule.Items.AddRange(aryItems)
                End If
            End If

            ' True only when configuration, connection and every list load succeeded.
            bReturn = bContinue

        Finally
            If bSageConnected Then
                sageMAS.Disconnect()
            End If
        End Try

        Return bReturn
    End Function

    Private Sub frmCustomerWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim frmSplash As New Splash
            ' Update forces the splash to paint before Initialise, which blocks the UI thread.
            frmSplash.Show()
            frmSplash.Update()

            ' Main form
            Text = String.Format(Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
            bShowCloseMsg = Initialise()
            If Not bShowCloseMsg Then
                um.ErrorMessage("Initialisation failed. The TalsaTo Create Customer Wizard will now close.")
                ' bShowCloseMsg is False at this point, so FormClosing closes the form without a
                ' confirmation prompt.
                Me.Close()
            End If
            frmSplash.Close()
        Catch ex As Exception
            um.FatalErrorMessage("An error occured starting the TalsaTo Create Customer Wizard." & ControlChars.CrLf & ControlChars.CrLf & ex.Message)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by six buttons. Each button's Tag is passed to GetContactInfo and used in the
    ''' messages, so the Tag selects which contact on the document is used. The steps are chained
    ''' through bOK, and any step can stop the run. Contact data is copied into the wizard's own
    ''' controls before CreateCustomer runs, so CreateCustomer sends exactly what the form shows. If
    ''' the run stops, the user can correct the fields and press Finish.
    ''' </summary>
    Private Sub CreateFromQW(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                Handles btnCreateSoldTo2.Click, btnCreateBillTo2.Click, _
                                btnCreateShipTo2.Click, btnCreateBillTo.Click, _
                                btnCreateShipTo.Click, btnCreateSoldTo.Click
        Dim frmProgress As New frmProgress
        Dim qw As hit.QuoteWerks.Application
        Dim ctNew As hit.CRM.Contact
        Dim doc As hit.Document.Document
        Dim iLoop As Integer
        Dim bOK As Boolean
        Dim bHasNonStd As Boolean = False
        Dim bTooLong As Boolean = False
        Dim bCountrySet As Boolean = False
        Dim sCode As String

        If um.YesNoMessage("This will create a Customer record in Sage using the " & sender.tag & " fields on the current active document in QuoteWerks and the settings on the steps of this wizard." _
                & " You should check that all details are correct for the Customer before continuing." & ControlChars.CrLf & ControlChars.CrLf & "Do you want to continue?") = vbYes Then
            Try
                bOK = True
                frmProgress.SetMessageText("Initialising...")
                frmProgress.SetMainProcessMin(0)
                ' The range 0 to 4 matches four IncrementMainProcess calls (build check, contact
                ' load, validation, form fill); the bar is then set to the maximum after
                ' CreateCustomer.
                frmProgress.SetMainProcessMax(4)
                frmProgress.SetMainProcessValue(frmProgress.GetMainProcessMin)
                frmProgress.Show()

                ' Check that the configured Sage MAS build supports creating customers.
                If bOK Then
                    ' A missing or non-numeric SageBuild option makes CSng throw, which lands in
                    ' the outer Catch. A value such as "4.0" is below 4.2, so the compatibility
                    ' message is shown and the run stops.
                    bOK = (CSng(confMain.GetOption("SageBuild")) >= pcCompatibleBuild)
                    If Not bOK Then
                        um.ErrorMessage(pcCompatibleBuildMsg)
                    End If
                End If

                If bOK Then
                    frmProgress.IncrementMainProcess(1)
                    qw = New hit.QuoteWerks.Application
                End If

                ' Get Customer information from QW ' Assumed this is the active doc.
                If bOK Then
                    frmProgress.SetMessageText("Loading Customer information...")
                    frmProgress.IncrementMainProcess(1)
                    ' This inner Try gives a contact-load failure its own message. If
                    ' GetContactInfo returns False, the run stops here with no message.
                    Try
                        ctNew = New hit.CRM.Contact
                        doc = New hit.Document.Document
                        bOK = qw.GetContactInfo(ctNew, sender.Tag)
                    Catch exQW As Exception
                        bOK = False
                        um.FatalErrorMessage("Fatal Error loading the customer information to memory." _
                                & ControlChars.CrLf & ControlChars.CrLf & exQW.Message)
                    End Try
                End If

                ' Collect Customer "code" from user
                ' Validate that the Customer Name and Account reference are OK (not too long).
                If bOK Then
                    frmProgress.SetMessageText("Validating Customer details...")
                    frmProgress.IncrementMainProcess(1)

                    ' Collect Account reference/Code from user.
                    sCode = InputBox("Please enter an " & lblCode.Text & " for Customer '" & ctNew.CompanyName & "'", My.Application.Info.ProductName, "")

                    ' Check if Account Reference/Code uses non-std chars
                    If Not Boolean.Parse(confMain.GetOption("WizardSuppressDescNonStd")) Then
                        bHasNonStd = doc.HasNonStdChars(sCode)
                    End If
                    If bHasNonStd Then
                        If um.YesNoMessage("The " & lblCode.Text & " entered uses non-standard characters." _
                                    & ControlChars.CrLf & ControlChars.CrLf & "Do you want to continue?") = vbNo Then
                            bOK = False
                            ' no need to show warning about length if user stops process here.
                        End If
                    End If

                    ' Check if fields are too long.
                    If Not Boolean.Parse(confMain.GetOption("WizardSuppressTooLong")) Then
                        ' The company name is checked first, and the code only if the name fits. A
                        ' 31-character name, or an 8-character code such as "ABCDEFGH", sets
                        ' bTooLong.
                        bTooLong = (Len(ctNew.CompanyName) > 30)
                        If Not bTooLong Then
                            bTooLong = (Len(sCode) > 7)
                        End If
                    End If

                    If bTooLong Then
                        ' If the user has already declined at the non-standard prompt, the length
                        ' problem is only reported, without a question, and bOK stays False.
                        If bOK Then
                            If um.YesNoMessage("This Company has a Name or Account Reference" _
                                        & " which is too long for Sage MAS." & ControlChars.CrLf _
                                        & ControlChars.CrLf & "Do you want to continue?") = vbNo Then
                                bOK = False
                            End If
                        Else
                            Call um.InformationMessage("This Company has a Name or Account Reference" _
                                        & " which is too long for Sage MAS.")
                        End If
                    End If
                End If

                ' Load fields into form for create based on QW data.
                If bOK Then
                    frmProgress.SetMessageText("Creating customer...")
                    frmProgress.IncrementMainProcess(1)

                    ' Load details into form.
                    txtCode.Text = UCase(sCode) ' Account code is from user.
                    txtName.Text = ctNew.CompanyName
                    txtAddress1.Text = ctNew.Address1
                    txtAddress2.Text = ctNew.Address2
                    txtAddress3.Text = ctNew.Address3
                    ' Address4 is used as the city and Address5 as the state code.
                    txtCity.Text = ctNew.Address4
                    ' cboState is a drop-down list of "code - name" items: select the state's.
                    cboState.SelectedIndex = cboState.FindString(ctNew.Address5 & pcArrayKeyNameSep)
                    txtZipcode.Text = ctNew.Postcode

                    ' Set Country.
                    Dim aryCountry As String()

                    ' Country is treated differently as there may be some variants for US and UK Countries.
                    aryCountry = Split(My.Settings.CountryUKVariants, "|")
                    For iLoop = aryCountry.GetLowerBound(0) To aryCountry.GetUpperBound(0)
                        If String.Compare(IIf(String.IsNullOrEmpty(ctNew.Country), "", ctNew.Country), aryCountry(iLoop), True) = 0 Then
                            ' Country in config as UK
                            cboCountry.Text = My.Settings.CountryUKCaption
                            bCountrySet = True
                            Exit For
                        End If
                    Next

                    If Not bCountrySet Then
                        ' The US variants are tried only when no UK variant matched.
                        aryCountry = Split(My.Settings.CountryUSVariants, "|")
                        For iLoop = aryCountry.GetLowerBound(0) To aryCountry.GetUpperBound(0)
                            If String.Compare(IIf(String.IsNullOrEmpty(ctNew.Country), "", ctNew.Country), aryCountry(iLoop), True) = 0 Then
                                ' Country in config as US
                                cboCountry.Text = My.Settings.CountryUSCaption
                                bCountrySet = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Check native country value; an empty one would match the first item.
                    If Not bCountrySet And Not String.IsNullOrEmpty(ctNew.Country) Then
                        ' Each item is cut to the length of the country value and compared
                        ' case-insensitively, and the first match wins. The value "Can" selects
                        ' the first item beginning "CAN". A value longer than an item never
                        ' matches it, because Left returns the whole item.
                        For iLoop = 0 To cboCountry.Items.Count - 1
                            If String.Compare(ctNew.Country, (Strings.Left(cboCountry.Items(iLoop).ToString, Len(ctNew.Country))), True) = 0 Then
                                cboCountry.SelectedIndex = iLoop
                                bCountrySet = True
                                Exit For
                            End If
                        Next
                    End If

                    ' Set Telephone, Fax and Email.
                    txtTelephone.Text = ctNew.Phone & IIf(String.IsNullOrEmpty(ctNew.PhoneExt), "", " x" & ctNew.PhoneExt)
                    txtFax.Text = ctNew.Fax & IIf(String.IsNullOrEmpty(ctNew.FaxExt), "", " x" & ctNew.FaxExt)
                    txtEMail.Text = ctNew.Email

                    ' An unmatched country keeps the form filled but skips creation. The message
                    ' tells the user to set the country and finish by hand.
                    bOK = bCountrySet
                    If Not bCountrySet Then
                        um.InformationMessage("The " & sender.Tag & " Customer information has been loaded, but" _
                                & " the Country '" & ctNew.Country & "' could not be found in Sage MAS." _
                                & ControlChars.CrLf & ControlChars.CrLf & "Please go to step 3 of the Wizard, set" _
                                & " the appropriate value for the Country and press Finish to create the Customer" _
                                & " in Sage MAS.")
                    End If
                End If

                ' Create Customer in Sage MAS
                If bOK Then
                    ' An ApplicationException from validation or the duplicate check is caught by
                    ' the generic Catch below, and its text is shown after the general message.
                    bOK = CreateCustomer()
                    frmProgress.SetMessageText("Exiting...")
                    frmProgress.SetMainProcessValue(frmProgress.GetMainProcessMax)
                    If bOK Then
                        ' Answering No closes the form without the exit prompt. Answering Yes
                        ' clears only the code and name, so the address and settings can be reused
                        ' for another customer.
                        If um.YesNoMessage("The new Customer was successfully created in Sage MAS." _
                                & ControlChars.CrLf & "Would you like to use these details to create more customers in Sage MAS?" _
                                ) = vbNo Then
                            bShowCloseMsg = False
                            Me.Close()
                        Else
                            txtCode.Text = ""
                            txtName.Text = ""
                        End If
                    Else
                        um.ErrorMessage("Creating the new Customer in Sage MAS failed.")
                    End If
                End If

            Catch ex As Exception
                um.ErrorMessage("An error occured creating Customer in Sage MAS." & ControlChars.CrLf & ControlChars.CrLf & ex.Message)
            Finally
                ' The progress form is closed on every path, including early stops and exceptions.
                frmProgress.Close()
            End Try
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' ValidateCustomer and the duplicate check raise ApplicationException, whose text is shown as
    ''' a plain error. Any other exception is treated as fatal.
    ''' </summary>
    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                btnFinish.Click
        Try
            If CreateCustomer() Then
                If um.YesNoMessage("The new Customer was successfully created in Sage MAS." _
                            & ControlChars.CrLf & ControlChars.CrLf _
                            & "Would you like to use these details and create another Customer in Sage MAS?" _
                            ) = vbYes Then
                    ' Clears only the code and name and returns to the mandatory step. Hiding pan1
                    ' keeps Finish enabled through its VisibleChanged handler, and showing pan2
                    ' disables Back.
                    txtCode.Text = ""
                    txtName.Text = ""
                    pan1_Intro.Visible = False
                    pan3_Address.Visible = False
                    pan4_Contact.Visible = False
                    pan7_Additional3.Visible = False
                    pan10_Complete.Visible = False
                    pan2_Mandatory.Visible = True
                Else
                    bShowCloseMsg = False
                    Me.Close()
                End If
            Else
                um.ErrorMessage("Creating the new Customer in Sage MAS failed.")
            End If
        Catch exApp As ApplicationException
            um.ErrorMessage(exApp.Message)
        Catch ex As Exception
            um.FatalErrorMessage("Error occurred creating the Customer in Sage MAS." _
                    & ControlChars.CrLf & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The panels are tested in step order, and each panel is made visible only after its own test
    ''' has run. One click therefore moves back exactly one step instead of chaining through several
    ''' steps.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                btnBack.Click
        If pan2_Mandatory.Visible Then
            pan2_Mandatory.Visible = False
            pan1_Intro.Visible = True
            btnBack.Enabled = False
        End If
        If pan3_Address.Visible Then
            pan3_Address.Visible = False
            pan2_Mandatory.Visible = True
        End If
        If pan4_Contact.Visible Then
            pan4_Contact.Visible = False
            pan3_Address.Visible = True
        End If
        If pan7_Additional3.Visible Then
            pan7_Additional3.Visible = False
            pan4_Contact.Visible = True
        End If
        If pan10_Complete.Visible Then
            pan10_Complete.Visible = False
            pan7_Additional3.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Asks only while bShowCloseMsg is True. Answering No sets e.Cancel and keeps the form open.
    ''' </summary>
    Private Sub frmCustomerWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.bShowCloseMsg Then
            ' Past the first two steps, the prompt adds a warning that entered details will be
            ' lost.
            Dim showClearMsg As Boolean = Not (pan1_Intro.Visible Or pan2_Mandatory.Visible)
            If um.YesNoMessage("Are you sure you want to exit the Create Customer in Sage MAS wizard?" & IIf(showClearMsg, ControlChars.CrLf & ControlChars.CrLf & "Any details you have entered will be lost.", "")) = vbNo Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The panels are tested in reverse step order, so a panel revealed here is never tested again
    ''' in the same click. Testing from pan1 forward would carry one click through to the last step.
    ''' Each revealed panel is moved to pcPanelLeft and pcPanelTop first.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                btnNext.Click
        If pan7_Additional3.Visible Then
            pan7_Additional3.Visible = False
            pan10_Complete.Left = pcPanelLeft
            pan10_Complete.Top = pcPanelTop
            pan10_Complete.Visible = True
        End If
        If pan4_Contact.Visible Then
            pan4_Contact.Visible = False
            pan7_Additional3.Left = pcPanelLeft
            pan7_Additional3.Top = pcPanelTop
            pan7_Additional3.Visible = True
        End If
        If pan3_Address.Visible Then
            pan3_Address.Visible = False
            pan4_Contact.Left = pcPanelLeft
            pan4_Contact.Top = pcPanelTop
            pan4_Contact.Visible = True
        End If
        If pan2_Mandatory.Visible Then
            pan2_Mandatory.Visible = False
            pan3_Address.Left = pcPanelLeft
            pan3_Address.Top = pcPanelTop
            pan3_Address.Visible = True
        End If
        If pan1_Intro.Visible Then
            pan1_Intro.Visible = False
            pan2_Mandatory.Left = pcPanelLeft
            pan2_Mandatory.Top = pcPanelTop
            pan2_Mandatory.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Back and Finish are disabled only on the intro step, so Finish is available from the
    ''' mandatory step onward.
    ''' </summary>
    Private Sub pan1_Intro_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan1_Intro.VisibleChanged
        If sender.Visible Then
            btnBack.Enabled = False
            btnFinish.Enabled = False
        Else
            btnBack.Enabled = True
            btnFinish.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Moving back from pan2 to pan1 first enables Back here; the pan1 handler and btnBack_Click
    ''' then disable it again.
    ''' </summary>
    Private Sub pan2_Mandatory_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan2_Mandatory.VisibleChanged
        If sender.Visible Then
            btnBack.Enabled = False
        Else
            btnBack.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Next is disabled only on the last step.
    ''' </summary>
    Private Sub pan10_Complete_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan10_Complete.VisibleChanged
        If sender.Visible Then
            btnNext.Enabled = False
        Else
            btnNext.Enabled = True
        End If
    End Sub

    Private Sub txtCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.Leave
        ' Map UCase onto the key/code for the Customer
        sender.Text = UCase(sender.Text)
    End Sub

    ''' <summary>
    ''' Opens its own session on each call. Validation and duplicate-account failures are raised as
    ''' ApplicationException rather than returned. The Boolean result comes from ARCustomerCreate
    ''' when those checks pass.
    ''' </summary>
    Private Function CreateCustomer() As Boolean
        Dim bReturn As Boolean
        Dim fn As New hit.Shared.General.Functions
        Dim bConnect As Boolean = False
        Dim bOK As Boolean = False
        bReturn = False

        ' Connect to Sage
        Dim sageMAS As New hit.SageMAS90.Functions(confMain.GetOption("SageLogon"), confMain.GetOption("SagePassword"), confMain.GetOption("SageMASHomePath"), confMain.GetOption("SageDefaultCompany"))
        sageMAS.Connect("SY_Session")
        bConnect = True

        ' Validate Customer
        bOK = ValidateCustomer()

        ' Check if a Customer already exists
        If bOK Then
            ' ARCustomerCheckAccount returns True when the code is already in use, so the result
            ' is inverted before the duplicate test.
            bOK = Not sageMAS.ARCustomerCheckAccount(txtCode.Text)
            If Not bOK Then
                Throw New ApplicationException("A Customer already exists in Sage MAS with the code '" & txtCode.Text & "'." & ControlChars.CrLf & "This Customer will not be created in Sage MAS.")
            End If
        End If

        ' Create customer
        If bOK Then
            ' Combo values pass through fn.ConcatValueLeft with the same separator the lists were
            ' built with, and the salesperson is also passed through fn.ConcatValueRight. Text
            ' boxes are sent as typed. An empty credit limit is sent as 0, otherwise it is
            ' converted with CSng after ValidateCustomer has checked it is numeric. Credit hold is
            ' sent as "Y" or "N".
            bReturn = sageMAS.ARCustomerCreate( _
                    fn.ConcatValueLeft(cboARDivision.Text, pcArrayKeyNameSep), _
                    txtCode.Text, _
                    txtName.Text, _
                    fn.ConcatValueLeft(cboSalesperson.Text, pcArrayKeyNameSep), _
                    fn.ConcatValueRight(cboSalesperson.Text, pcArrayKeyNameSep), _
                    txtAddress1.Text, _
                    txtAddress2.Text, _
                    txtAddress3.Text, _
                    txtCity.Text, _
                    fn.ConcatValueLeft(cboState.Text, pcArrayKeyNameSep), _
                    txtZipcode.Text, _
                    fn.ConcatValueLeft(cboCountry.Text, pcArrayKeyNameSep), _
                    txtTelephone.Text, _
                    txtFax.Text, _
                    txtEMail.Text, _
                    txtWebsite.Text, _
                    fn.ConcatValueLeft(cboShipCode.Text, pcArrayKeyNameSep), _
                    fn.ConcatValueLeft(cboTaxSchedule.Text, pcArrayKeyNameSep), _
                    fn.ConcatValueLeft(cboTermsCode.Text, pcArrayKeyNameSep), _
                    CSng(IIf(String.IsNullOrEmpty(txtCreditLimit.Text), 0, txtCreditLimit.Text)), _
                    IIf(chkCreditHold.Checked, "Y", "N"))
        End If

        ' Disconnect from Sage
        If bConnect Then
            sageMAS.Disconnect()
        End If
        Return bReturn
    End Function

    ''' <summary>
    ''' Throws an ApplicationException at the first failed check, with wording built from the form's
    ''' label captions. It returns True otherwise and never returns False.
    ''' </summary>
    Private Function ValidateCustomer() As Boolean
        Dim bReturn As Boolean = False

        ' Check that all relevant information has been filled in and is correct before allowing the save
        If String.IsNullOrEmpty(txtName.Text) Then
            Throw New ApplicationException("A " & lblName.Text & " must be entered for the Customer.")
        End If
        If String.IsNullOrEmpty(txtCode.Text) Then
            Throw New ApplicationException("A " & lblCode.Text & " must be entered for the Customer.")
        End If
        If String.IsNullOrEmpty(cboARDivision.Text) Then
            Throw New ApplicationException("A " & lblARDivision.Text & " must be entered for the Customer.")
        End If
        If String.IsNullOrEmpty(cboSalesperson.Text) Then
            Throw New ApplicationException("A " & lblSalesperson.Text & " must be entered for the Customer.")
        End If
        ' The credit limit is optional; when entered, it must pass IsNumeric so that CSng in
        ' CreateCustomer can convert it.
        If Not String.IsNullOrEmpty(txtCreditLimit.Text) Then
            If Not IsNumeric(txtCreditLimit.Text) Then
                Throw New ApplicationException(lblCreditLimit.Text & " must be numeric.")
            End If
        End If

        bReturn = True
        Return bReturn
    End Function

End Class
