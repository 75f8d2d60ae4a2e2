' Runs a multi-panel wizard form that collects a new vendor's details and creates the vendor in
' Sage MAS. On load it checks the product registration and reads two configuration files. It then
' logs on to Sage MAS to fill the division, state, country, terms and tax schedule lists, and
' disconnects. Next and Back move through six panels by toggling their Visible flags, and the
' panels' VisibleChanged handlers enable or disable the buttons. Finish opens a fresh Sage MAS
' session, validates the required fields, refuses a code that already exists and creates the
' vendor, closing the session on every path.
Option Explicit On

Imports hit.Shared
Imports hit.Shared.Config
Imports hit.Shared.General
Imports hit.Shared.Response
Imports hit.SageMAS90

Public Class frmSupplierWizard

#Region "Private member vars"
    ''' <summary>
    ''' Next places each panel it shows at these coordinates, so every page sits at Left 10, Top 80
    ''' on the form; Back only toggles visibility and relies on that earlier placement.
    ''' </summary>
    Private Const pcPanelLeft As Integer = 10
    Private Const pcPanelTop As Integer = 80
    ''' <summary>
    ''' Separator placed between code and name when pick-list items are built, and given again to
    ''' ConcatValueLeft in CreateVendor when a choice is read back, so both uses must stay
    ''' identical.
    ''' </summary>
    Private Const pcArrayKeyNameSep As String = " - "
    Private Const pcCompatibleBuild As Single = 4.2
    Private Const pcCompatibleBuildMsg As String = "The version of Sage MAS configured " _
                                                 & "does not support creation of Vendors." _
                                                 & vbCrLf & vbCrLf _
                                                 & "Please contact your software reseller or Sage MAS partner to upgrade Sage MAS."

    ''' <summary>
    ''' Shared by every handler to show error, fatal and yes/no messages.
    ''' </summary>
    Private um As New UserMessaging
    ''' <summary>
    ''' Filled by InitialiseRegistered; CreateVendor reads the Sage logon options from confMain, so
    ''' it depends on initialisation having succeeded first.
    ''' </summary>
    Private confMain, confDoc As Settings

    ''' <summary>
    ''' True only after a successful Initialise; FormClosing asks for confirmation only while it is
    ''' set, so a failed start-up and the finished-without-another path close without prompting.
    ''' </summary>
    Private bShowCloseMsg As Boolean = False
#End Region

#Region "Form routines"

    ''' <summary>
    ''' Returns True only when the registration status passes and InitialiseRegistered succeeds; any
    ''' exception from either, including Sage logon errors, is caught here, shown as a fatal message
    ''' and leaves the result False.
    ''' </summary>
    Private Function Initialise() As Boolean

        Initialise = False

        Try

            'Check the TalsaTo product registration is valid.
            'We want just enough layers to entice people to buy the product.
            Dim bRegisteredOK As Boolean = False

            Dim regEngine As Registration.Control = Registration.Control.FromQuoteWerks()

            ' A status below 10 counts as registered; otherwise the function returns False without
            ' its own message, and the Load handler reports the failure.
            If regEngine.getRegistrationStatus < 10 Then bRegisteredOK = True

            If bRegisteredOK Then Initialise = InitialiseRegistered()

        Catch ex As Exception
            um.FatalErrorMessage("Logon to Sage MAS failed or an error occured while " _
                               & "collating the Sage MAS information. Please check the Sage " _
                               & "MAS Logon settings using the TalsaTo Configuration " _
                               & "utility and try again." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' What Initialise does once the registration check has passed: configuration, Sage logon and
    ''' the pick lists. Its errors reach Initialise's Catch.
    ''' </summary>
    Private Function InitialiseRegistered() As Boolean

        ' Each stage runs only while bContinue is still True, so a failed config read skips the
        ' logon and a failed logon skips the pick lists.
        Dim bContinue As Boolean = True
        ' Records whether Connect succeeded so the Finally block disconnects only a session that
        ' was opened.
        Dim bSageConnected As Boolean = False
        Dim sageConnection As hit.SageMAS90.Functions = Nothing

        Try

            If bContinue Then

                'Read the config file
                confMain = New Settings(IIf(String.IsNullOrEmpty(My.Settings.ConfigFileNameMain), My.Application.Info.DirectoryPath & "\cit_main.xml", My.Settings.ConfigFileNameMain))
                ' Each path falls back to cit_main.xml or cit_doc.xml in the application folder
                ' when its setting is empty, and both files must report Initialised before logon
                ' is attempted.
                confDoc = New Settings(IIf(String.IsNullOrEmpty(My.Settings.ConfigFileNameDoc), My.Application.Info.DirectoryPath & "\cit_doc.xml", My.Settings.ConfigFileNameDoc))

                bContinue = confMain.Initialised And confDoc.Initialised

            End If

            If bContinue Then

                'Connect to Sage MAS
                sageConnection = New hit.SageMAS90.Functions(confMain.GetOption("SageLogon"), confMain.GetOption("SagePassword"), confMain.GetOption("SageMASHomePath"), confMain.GetOption("SageDefaultCompany"))
                ' A False return from Connect ends initialisation with a False result rather than
                ' raising an exception.
                bSageConnected = sageConnection.Connect("SY_Session")
                bContinue = bSageConnected

            End If

            If bContinue Then

                Dim myGeneralFunctions As New hit.Shared.General.Functions

                Dim sCollatedArray(), sKeyArray(), sNameArray() As String

                'Get the Codes and Description to populate the Combo boxes.

                ReDim sKeyArray(0)
                ReDim sNameArray(0)

                ' Every list is fetched the same way: the key and name arrays are reset to one
                ' element, filled by the Sage call, joined item by item with pcArrayKeyNameSep,
                ' and added to the combo only when the first joined entry is non-empty, so an
                ' empty result leaves the list empty instead of holding a blank item.
                sageConnection.APDivisionGetCodes(sKeyArray, sNameArray, "APDivisionNo$", "")

                myGeneralFunctions.ConcatArrays(sCollatedArray, sKeyArray, sNameArray, pcArrayKeyNameSep)

                'Add the above to the combo boxes
                cboAPDivision.Items.Clear()
                If Not String.IsNullOrEmpty(sCollatedArray(0)) Then
                    cboAPDivision.Items.AddRange(sCollatedArray)
                End If
                ' Only the division list gets a default selection, which satisfies
                ' ValidateVendor's division check unless the user clears it; the other lists start
                ' unselected.
                If cboAPDivision.Items.Count > 0 Then cboAPDivision.SelectedIndex = 0

                ReDim sKeyArray(0)
                ReDim sNameArray(0)

                sageConnection.SYStateGetCodes(sKeyArray, sNameArray, "StateName$", "")

                myGeneralFunctions.ConcatArrays(sCollatedArray, sKeyArray, sNameArray, pcArrayKeyNameSep)

                cboState.Items.Clear()
                If Not String.IsNullOrEmpty(sCollatedArray(0)) Then
                    cboState.Items.AddRange(sCollatedArray)
                End If

                ReDim sKeyArray(0)
                ReDim sNameArray(0)

                sageConnection.SYCountryGetCodes(sKeyArray, sNameArray, "CountryName$", "")

                myGeneralFunctions.ConcatArrays(sCollatedArray, sKeyArray, sNameArray, pcArrayKeyNameSep)

                cboCountry.Items.Clear()
                If Not String.IsNullOrEmpty(sCollatedArray(0)) Then
                    cboCountry.Items.AddRange(sCollatedArray)
                End If

                ReDim sKeyArray(0)
                ReDim sNameArray(0)

                sageConnection.APTermsGetCodes(sKeyArray, sNameArray, "TermsCode$", "")

                myGeneralFunctions.ConcatArrays(sCollatedArray, sKeyArray, sNameArray, pcArrayKeyNameSep)

                cboTermsCode.Items.Clear()
                If Not String.IsNullOrEmpty(sCollatedArray(0)) Then
                    cboTermsCode.Items.AddRange(sCollatedArray)
                End If

                ReDim sKeyArray(0)
                ReDim sNameArray(0)

                sageConnection.SYSalesTaxScheduleGetCodes(sKeyArray, sNameArray, "TaxSchedule$", "")

                myGeneralFunctions.ConcatArrays(sCollatedArray, sKeyArray, sNameArray, pcArrayKeyNameSep)

                cboTaxSchedule.Items.Clear()
                If Not String.IsNullOrEmpty(sCollatedArray(0)) Then
                    cboTaxSchedule.Items.AddRange(sCollatedArray)
                End If

            End If

            ' Stays False if any stage stopped early.
            InitialiseRegistered = bContinue

        Finally
            ' Runs even when a pick-list call throws, so the session closes before the exception
            ' reaches Initialise's Catch.
            If bSageConnected Then sageConnection.Disconnect()

        End Try

    End Function

    Private Sub frmSupplierWizard_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Update forces the splash to paint before the slow configuration read and Sage logon
            ' block the UI thread.
            Dim infoSplash As New Splash
            infoSplash.Show()
            infoSplash.Update()

            ' Any {0}, {1} and {2} placeholders in the designer caption become the major, minor
            ' and build numbers, e.g. version 3.1.5 turns "{0}.{1}.{2}" into "3.1.5".
            Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

            bShowCloseMsg = Initialise()

            ' Close runs while bShowCloseMsg is False, so FormClosing lets the form go without
            ' asking.
            If Not bShowCloseMsg Then um.ErrorMessage("Initialisation failed. The TalsaTo Create Vendor Wizard will now close.") : Me.Close()

            infoSplash.Close()

        Catch ex As Exception
            um.FatalErrorMessage("An error occured starting the TalsaTo Create Vendor Wizard." & vbCrLf & vbCrLf & ex.Message)
            Me.Close()

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click

        Try

            ' CreateVendor signals validation and duplicate-code problems as ApplicationException,
            ' which the first Catch shows as a plain error; anything else is reported as fatal.
            If CreateVendor() Then

                Dim answer As MsgBoxResult = _
                    um.YesNoMessage("The new Vendor was successfully created in Sage MAS." _
                      & vbCrLf & vbCrLf _
                      & "Would you like to use these details and create another Vendor in Sage MAS?")

                If answer = MsgBoxResult.Yes Then

                    'Yes

                    'Start again.

                    'Blank the form.

                    Me.txtCode.Text = ""
                    ' Only code and name are cleared; address, contact and option fields keep
                    ' their values so they can be reused for the next vendor.
                    Me.txtName.Text = ""

                    Me.pan1_Intro.Visible = False
                    Me.pan3_Address.Visible = False
                    Me.pan4_Contact.Visible = False
                    Me.pan7_Additional3.Visible = False
                    Me.pan10_Complete.Visible = False

                    ' Showing the mandatory panel disables Back through its VisibleChanged
                    ' handler, and hiding the complete panel re-enables Next.
                    Me.pan2_Mandatory.Visible = True

                Else

                    'No

                    Me.bShowCloseMsg = False
                    ' Clearing bShowCloseMsg on the line before stops FormClosing from asking for
                    ' confirmation after a successful finish.
                    Me.Close()

                End If

            Else
                Me.um.ErrorMessage("Creating the new Vendor in Sage MAS failed.")
            End If

        Catch ex As ApplicationException
            um.ErrorMessage(ex.Message)

        Catch ex As Exception
            um.FatalErrorMessage("Error occurred creating the Vendor in Sage MAS." & vbCrLf & vbCrLf & ex.Message)

        End Try


    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click

        ' Panels are checked from first to last, so a panel made visible by one step has already
        ' been passed and a click moves back exactly one page.
        If Me.pan2_Mandatory.Visible Then 'This is the outlier
            Me.pan2_Mandatory.Visible = False
            Me.pan1_Intro.Visible = True
            Me.btnBack.Enabled = False
        End If

        If Me.pan3_Address.Visible Then
            Me.pan3_Address.Visible = False
            Me.pan2_Mandatory.Visible = True
        End If
        If Me.pan4_Contact.Visible Then
            Me.pan4_Contact.Visible = False
            Me.pan3_Address.Visible = True
        End If
        If Me.pan7_Additional3.Visible Then
            Me.pan7_Additional3.Visible = False
            Me.pan4_Contact.Visible = True
        End If
        If Me.pan10_Complete.Visible Then
            Me.pan10_Complete.Visible = False
            Me.pan7_Additional3.Visible = True
        End If

    End Sub

    Private Sub frmSupplierWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If bShowCloseMsg Then

            ' bOnIntro is True when neither the intro nor the mandatory panel is visible, and only
            ' then does the prompt add the warning that entered details will be lost.
            Dim bOnIntro As Boolean = Not (Me.pan1_Intro.Visible Or Me.pan2_Mandatory.Visible)

            'Are you sure?
            Dim answer As MsgBoxResult = um.YesNoMessage("Are you sure you want to exit the " _
                                                  & "Create Vendor in Sage MAS wizard?" & IIf(bOnIntro, vbCrLf & vbCrLf _
                                                  & "Any details you have entered will be lost.", ""))

            ' Setting e.Cancel keeps the form open when the user answers No.
            If answer = MsgBoxResult.No Then e.Cancel = True

        End If

    End Sub

    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click

        ' Panels are tested from last to first: each step shows the following panel, whose test
        ' has already run, so one click advances exactly one page instead of cascading to the end.
        If Me.pan7_Additional3.Visible Then
            Me.pan7_Additional3.Visible = False
            Me.pan10_Complete.Left = pcPanelLeft
            Me.pan10_Complete.Top = pcPanelTop
            Me.pan10_Complete.Visible = True
        End If
        If Me.pan4_Contact.Visible Then
            Me.pan4_Contact.Visible = False
            Me.pan7_Additional3.Left = pcPanelLeft
            Me.pan7_Additional3.Top = pcPanelTop
            Me.pan7_Additional3.Visible = True
        End If
        If Me.pan3_Address.Visible Then
            Me.pan3_Address.Visible = False
            Me.pan4_Contact.Left = pcPanelLeft
            Me.pan4_Contact.Top = pcPanelTop
            Me.pan4_Contact.Visible = True
        End If
        If Me.pan2_Mandatory.Visible Then
            Me.pan2_Mandatory.Visible = False
            Me.pan3_Address.Left = pcPanelLeft
            Me.pan3_Address.Top = pcPanelTop
            Me.pan3_Address.Visible = True
        End If
        If Me.pan1_Intro.Visible Then
            Me.pan1_Intro.Visible = False
            Me.pan2_Mandatory.Left = pcPanelLeft
            Me.pan2_Mandatory.Top = pcPanelTop
            Me.pan2_Mandatory.Visible = True
        End If

    End Sub

    Private Sub pan1_Intro_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan1_Intro.VisibleChanged
        ' sender is late-bound, so Visible is resolved at run time. On the intro page Back and
        ' Finish are off; leaving it turns both on, and when Next then shows the mandatory panel
        ' its handler turns Back off again.
        If sender.Visible Then

            Me.btnBack.Enabled = False
            Me.btnFinish.Enabled = False

        Else
            Me.btnBack.Enabled = True
            Me.btnFinish.Enabled = True
        End If
    End Sub

    Private Sub pan2_Mandatory_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan2_Mandatory.VisibleChanged
        If sender.Visible Then
            Me.btnBack.Enabled = False
        Else
            Me.btnBack.Enabled = True
        End If
    End Sub

    Private Sub pan10_Complete_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan10_Complete.VisibleChanged
        If sender.Visible Then
            ' Next is disabled on the last page and re-enabled whenever that page is hidden.
            Me.btnNext.Enabled = False
        Else
            Me.btnNext.Enabled = True
        End If
    End Sub

    Private Sub txtCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCode.Leave
        ' Codes are upper-cased on leaving the box, so the duplicate check and the creation in
        ' CreateVendor see the upper-case value.
        sender.Text = UCase(sender.Text)
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Opens its own Sage session for each attempt, separate from the one used during loading, and
    ''' returns True only when APVendorCreate reports success.
    ''' </summary>
    Private Function CreateVendor() As Boolean

        Dim myGeneralFunctions As New hit.Shared.General.Functions

        Dim bSageConnected As Boolean = False
        Dim bVendorExists As Boolean
        Dim bVendorCreated As Boolean = False

        'Connect to Sage MAS
        Dim sageConnection As New hit.SageMAS90.Functions(confMain.GetOption("SageLogon"), confMain.GetOption("SagePassword"), confMain.GetOption("SageMASHomePath"), confMain.GetOption("SageDefaultCompany"))
        sageConnection.Connect("SY_Session")
        bSageConnected = True

        ' Validation runs inside the Try so Finally still disconnects when ValidateVendor or the
        ' duplicate check throws; those exceptions then propagate to btnFinish_Click.
        Try

            If ValidateVendor() Then

                'Vendor Exists?
                bVendorExists = sageConnection.APVendorCheckAccount(txtCode.Text)

                ' An existing code stops creation with an ApplicationException whose message
                ' btnFinish_Click shows to the user.
                If bVendorExists Then

                    Throw New ApplicationException("A Vendor already exists in Sage MAS with the code '" & txtCode.Text & "'." & vbCrLf _
                                                 & "This Vendor will not be created in Sage MAS.")

                End If

                ' Each combo choice is passed through ConcatValueLeft with the same separator used
                ' to build the list, and each check box is sent as "Y" or "N".
                bVendorCreated = sageConnection.APVendorCreate(myGeneralFunctions.ConcatValueLeft(cboAPDivision.Text, pcArrayKeyNameSep), _
                                                               txtCode.Text, _
                                                               txtName.Text, _
                                                               txtAddress1.Text, _
                                                               txtAddress2.Text, _
                                                               txtAddress3.Text, _
                                                               txtCity.Text, _
                                                               myGeneralFunctions.ConcatValueLeft(cboState.Text, pcArrayKeyNameSep), _
                                                               txtZipcode.Text, _
                                                               myGeneralFunctions.ConcatValueLeft(cboCountry.Text, pcArrayKeyNameSep), _
                                                               txtTelephone.Text, _
                                                               txtFax.Text, _
                                                               txtEMail.Text, _
                                                               txtWebsite.Text, _
                                                               myGeneralFunctions.ConcatValueLeft(cboTermsCode.Text, pcArrayKeyNameSep), _
                                                               IIf(chkTemporary.Checked, "Y", "N"), _
                                                               IIf(chkCreditCard.Checked, "Y", "N"), _
                                                               IIf(chkHoldPayment.Checked, "Y", "N"), _
                                                               IIf(chkExemptNo.Checked, "Y", "N"), _
                                                               myGeneralFunctions.ConcatValueLeft(cboTaxSchedule.Text, pcArrayKeyNameSep))

            End If

        Finally
            If bSageConnected Then sageConnection.Disconnect()
        End Try

        ' Holds APVendorCreate's result; the other failure paths throw before reaching here.
        CreateVendor = bVendorCreated

    End Function

    ''' <summary>
    ''' Checks name, then code, then AP division, throwing an ApplicationException for the first
    ''' empty one, so only one problem is reported per attempt. The message uses the label's current
    ''' caption, so renaming a label changes the text shown. Otherwise it returns True, which means
    ''' callers only ever see failure as an exception.
    ''' </summary>
    Private Function ValidateVendor() As Boolean

        ValidateVendor = False

        If String.IsNullOrEmpty(Me.txtName.Text) Then Throw New ApplicationException("A " & Me.lblName.Text & " must be entered for the Vendor.")

        If String.IsNullOrEmpty(Me.txtCode.Text) Then Throw New ApplicationException("A " & Me.lblCode.Text & " must be entered for the Vendor.")

        If String.IsNullOrEmpty(Me.cboAPDivision.Text) Then Throw New ApplicationException("A " & Me.lblAPDivision.Text & " must be entered for the Vendor.")

        ValidateVendor = True

    End Function
#End Region

  End Class
