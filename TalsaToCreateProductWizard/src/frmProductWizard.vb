''' <summary>
''' Multi-page Windows Forms wizard that collects item settings and creates inventory items through
''' hit.SageMAS90.Functions. It works either one item at a time from the entered code and
''' description, or in bulk for the selected line items of the active hit.QuoteWerks document. Load
''' runs Initialise, which checks registration, loads confMain and confDoc and fills the pick-list
''' combos over a short-lived connection; every later step reads options from those settings. Next
''' and Back move through six panels by toggling Visible, and the VisibleChanged handlers keep the
''' navigation buttons in step. Finish and the bulk buttons both go through CreateProduct, which
''' calls ValidateProduct and opens its own connection for each item, while bShowCloseMsg decides
''' whether closing asks for confirmation.
''' </summary>
Public Class frmProductWizard

    ''' <summary>
    ''' Every page is moved to this left/top position when Next shows it, so panels laid out
    ''' elsewhere in the designer all appear in the same spot.
    ''' </summary>
    Private Const pcPanelLeft As Integer = 10
    Private Const pcPanelTop As Integer = 80
    ''' <summary>
    ''' Separator placed between key and name when the pick lists are built by ConcatArrays, and
    ''' passed again to ConcatValueLeft in CreateProduct to read those combo texts back, so both
    ''' uses must stay the same string.
    ''' </summary>
    Private Const pcArrayKeyNameSep As String = " - "
    ''' <summary>
    ''' Lowest SageBuild option value accepted by Finish and the bulk buttons; for example a
    ''' configured build of 4.3 stops creation with pcCompatibleBuildMsg, while 4.4 or higher
    ''' continues.
    ''' </summary>
    Private Const pcCompatibleBuild As Single = 4.4
    Private Const pcCompatibleBuildMsg As String = "The version of Sage MAS configured does not support creation of Products." & vbCrLf & vbCrLf & _
                                                    "Please contact your software reseller or Sage MAS partner to upgrade Sage MAS."
    '+
    Private bShowCloseMsg As Boolean = False

    ''' <summary>
    ''' Main and document settings, created in InitialiseRegistered; every handler that reads
    ''' options depends on Initialise having run first, otherwise these are Nothing.
    ''' </summary>
    Private confMain As hit.Shared.Config.Settings
    Private confDoc As hit.Shared.Config.Settings

    ''' <summary>
    ''' Shared helper for all message boxes; its YesNoMessage results drive the branching in the
    ''' create handlers and in FormClosing.
    ''' </summary>
    Private um As New hit.Shared.Response.UserMessaging

    '+-------------------------------------------------------------------------
    '| PROCESS PRODUCT CREATION
    '+-------------------------------------------------------------------------
    Private Sub btnCreateAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCreateAll.Click, btnCreateAll2.Click
        ' Bulk creation for the active document: each stage below runs only while bOKtoProcess is
        ' still True, so the first failed check or No answer skips every later stage and falls
        ' through to the final progress update and the Finally that closes frmProgress.
        Dim frmProgress As New frmProgress
        Dim ret As MsgBoxResult
        Dim bOKtoProcess As Boolean
        Dim bHasNonStdChars As Boolean
        Dim bHasLongNames As Boolean
        Dim doc As hit.Document.Document
        Dim [function] As hit.Shared.General.Functions
        ' total ends as the number of line items scanned, selected as the selected lines
        ' attempted, and created as the CreateProduct calls that returned without throwing.
        Dim nIndex As Integer, total As Integer, selected As Integer, created As Integer
        Dim cit As hit.QuoteWerks.Application
        Dim productList As String

        ret = Me.um.YesNoMessage("This will create a Product record in Sage MAS for all the selected Product/Service lines on the current active document in QuoteWerks using the settings on the steps of this wizard. You should check that all settings are correct for the selected Product/Services before continuing." & vbCrLf & vbCrLf & "Do you want to continue?")

        If ret = MsgBoxResult.Yes Then
            Try

                total = 0
                selected = 0
                created = 0
                bOKtoProcess = True
                bHasNonStdChars = False
                bHasLongNames = False
                productList = ""

                'create instance of Function class
                [function] = New hit.Shared.General.Functions

                '** show the progress window
                frmProgress.SetMessageText("Initialising...")
                frmProgress.SetMainProcessMin(0)                'init progress bar
                ' Seven steps on the main bar; the six IncrementMainProcess calls below advance it
                ' stage by stage, and the end of the run sets it to the maximum whichever stage
                ' stopped it.
                frmProgress.SetMainProcessMax(7)               'init progress bar
                frmProgress.SetMainProcessValue(frmProgress.GetMainProcessMin)
                frmProgress.Show()

                ' Clearing the code and description first means that, if no line turns out to be
                ' selected, the fields are left empty rather than holding a previous product.
                txtCode.Text = ""
                txtDescription.Text = ""
                'Check the configuration settings file is compatible with this Wizard
                If bOKtoProcess Then
                    ' SageBuild is converted to Single and compared with pcCompatibleBuild; a
                    ' lower build stops the run before the document is loaded.
                    bOKtoProcess = (CType(confMain.GetOption("SageBuild"), Single) >= pcCompatibleBuild)
                    If bOKtoProcess = False Then
                        um.ErrorMessage(pcCompatibleBuildMsg)
                    End If
                End If

                If bOKtoProcess Then
                    frmProgress.IncrementMainProcess(1)
                    ' Created only once the build check has passed; it is handed to the Document
                    ' constructor below.
                    cit = New hit.QuoteWerks.Application
                End If

                If bOKtoProcess Then
                    frmProgress.SetMessageText("Loading document information...")
                    frmProgress.IncrementMainProcess(1)
                    Try
                        ' The Document reads the active document through cit using both settings
                        ' objects and reports its own progress on frmProgress; any exception here
                        ' ends this run but leaves the wizard open.
                        doc = New hit.Document.Document(cit, confMain, confDoc, frmProgress)
                    Catch ex As Exception
                        bOKtoProcess = False
                        Me.um.FatalErrorMessage("Fatal Error loading the document to memory." & vbCrLf & vbCrLf & ex.Message)
                    End Try
                End If

                'Validate the Product information
                If bOKtoProcess Then
                    frmProgress.SetMessageText("Validating Product details...")
                    frmProgress.IncrementMainProcess(1)

                    ' Skipped when the WizardSuppressDescNonStd option is True; otherwise
                    ' HasNonStdChars fills productList with one tab-indented line per offending
                    ' product, which is then shown in the prompt.
                    If confMain.GetOption("WizardSuppressDescNonStd") = False Then
                        bHasNonStdChars = doc.HasNonStdChars(productList, vbTab, vbCrLf)
                    End If
                    If bHasNonStdChars Then
                        ret = Me.um.YesNoMessage("Product Codes with non-standard characters exist on the QuoteWerks document:" & vbCrLf & productList & vbCrLf & "Do you want to continue?")
                        If ret = MsgBoxResult.No Then
                            bOKtoProcess = False
                        End If
                    End If

                    'Check maximum number of characters settings
                    productList = ""
                    If confMain.GetOption("WizardSuppressTooLong") = False Then
                        ' Codes over 15 characters are checked first and short names over 30 only
                        ' if no long code was found, so when both exist the list shows only the
                        ' long codes; for example a 16-character code sets bHasLongNames and skips
                        ' the short-name check.
                        bHasLongNames = doc.HasCodesLongerThan(15, productList, vbTab, vbCrLf)
                        If bHasLongNames = False Then
                            bHasLongNames = doc.HasShortNamesLongerThan(30, productList, vbTab, vbCrLf)
                        End If
                    End If
                    If bHasLongNames Then
                        productList = "Products with long Codes and/or Descriptions exist on the QuoteWerks document:" & vbCrLf & productList
                        ' If the user already declined at the non-standard-characters prompt, the
                        ' long-name list is only shown for information, since the run is stopping
                        ' anyway.
                        If bOKtoProcess Then
                            ret = Me.um.YesNoMessage(productList & vbCrLf & "Do you want to continue?")
                            If ret = MsgBoxResult.No Then
                                bOKtoProcess = False
                            End If
                        Else
                            um.InformationMessage(productList)
                        End If
                    End If
                End If

                '** Check there is 1 or more product selected to transfer
                If bOKtoProcess Then
                    frmProgress.SetMessageText("Checking product details...")
                    frmProgress.IncrementMainProcess(1)
                    ' Finds the first selected line and loads its code and cleaned short name into
                    ' the form so ValidateProduct can check them with the wizard's settings;
                    ' nIndex keeps that index for the creation loop, and total counts the
                    ' unselected lines passed before it.
                    For nIndex = doc.LineItems.GetLowerBound(0) To doc.LineItems.GetUpperBound(0)
                        If doc.LineItems(nIndex).IsSelected Then

                            txtCode.Text = doc.LineItems(nIndex).Code
                            txtDescription.Text = [function].StripUnwantedCharacters(doc.LineItems(nIndex).ShortNameSales, " ")
                            Exit For

                        End If
                        total += 1
                    Next

                    '** If none are selected stop the wizard now
                    If total > doc.LineItems.GetUpperBound(0) Then
                        bOKtoProcess = False
                        Me.um.InformationMessage("No products are selected on the current QuoteWerks document." & vbCrLf & "The Wizard has not created any products in Sage.")
                    Else
                        Try
                            ' Validates only the first selected line plus the shared settings; a
                            ' failure here stops the run before any item is created, whereas
                            ' per-item failures later are handled inside the creation loop.
                            ValidateProduct()
                        Catch exApp As ApplicationException
                            bOKtoProcess = False
                            um.ErrorMessage(exApp.Message & vbCrLf & vbCrLf & "The wizard will now stop without creating any of the selected products.")
                        Catch ex As Exception
                            bOKtoProcess = False
                            um.FatalErrorMessage("Validating the product settings failed with a fatal error." & vbCrLf & "The wizard will now stop without creating any of the selected products." & vbCrLf & vbCrLf & ex.Message)
                        End Try
                    End If
                End If

                '** Start creating the selected products in Sage MAS
                If bOKtoProcess Then
                    frmProgress.SetMessageText("Initialising Product transfer...")

                    frmProgress.IncrementMainProcess(1)
                    ' The sub-bar spans the array bounds so that setting it to nIndex after each
                    ' line shows the position reached in the document.
                    frmProgress.SetSubProcessMin(doc.LineItems.GetLowerBound(0))
                    frmProgress.SetSubProcessMax(doc.LineItems.GetUpperBound(0))
                    frmProgress.SetSubProcessValue(frmProgress.GetSubProcessMin)
                    frmProgress.SetMessageText("Transferring Products...")
                    frmProgress.IncrementMainProcess(1)

                    For nIndex = nIndex To doc.LineItems.GetUpperBound(0)

                        If doc.LineItems(nIndex).IsSelected Then
                            ' Each selected line is copied into the form fields because
                            ' CreateProduct reads its inputs from the controls, not from the line
                            ' item; all other settings on the pages are shared by every item.
                            txtCode.Text = doc.LineItems(nIndex).Code
                            txtDescription.Text = [function].StripUnwantedCharacters(doc.LineItems(nIndex).ShortNameSales, " ")

                            '** Add the line item 
                            Try
                                ' CreateProduct validates the fields again and opens its own
                                ' connection for this item.
                                CreateProduct()
                                created += 1
                            Catch exAppCodeExists As ApplicationException
                                If confMain.GetOption("WizardSuppressCodeExists") = False Then
                                    If um.YesNoMessage("An error occurred creating the product '" & txtCode.Text & "' - '" & txtDescription.Text & "':" & vbCrLf & exAppCodeExists.Message & vbCrLf & vbCrLf & "Do you want to continue?") = MsgBoxResult.No Then
                                        Throw New Exception("User selected to exit.")
                                    End If
                                End If
                            Catch ex As Exception
                                ' Other errors always prompt, using the line item's own code and
                                ' short name rather than the form fields; No ends the run the same
                                ' way.
                                If um.YesNoMessage("An error occurred creating the product '" & doc.LineItems(nIndex).Code & "' - '" & doc.LineItems(nIndex).ShortNameSales & "':" & vbCrLf & ex.Message & vbCrLf & vbCrLf & "Do you want to continue?") = MsgBoxResult.No Then
                                    Throw New Exception("User selected to exit.")
                                End If
                            End Try
                            ' Counted for every selected line that was attempted, whether or not
                            ' creation succeeded.
                            selected += 1
                        End If

                        frmProgress.SetSubProcessValue(nIndex)

                        total += 1
                    Next

                    ' A No answer closes the form without the exit prompt; Yes clears only the
                    ' code so the page settings stay on screen for another run.
                    If Me.um.YesNoMessage("The new products were successfully created in Sage MAS:" & vbCrLf & vbTab & total.ToString & " line items on the document." & vbCrLf & vbTab & selected.ToString & " line items selected." & vbCrLf & vbTab & created.ToString & " Products created." & vbCrLf & vbCrLf & "Would you like to use these details to create more products in Sage MAS?") = MsgBoxResult.No Then
                        Me.bShowCloseMsg = False
                        Me.Close()
                    Else
                        txtCode.Text = ""
                    End If
                End If

                frmProgress.SetMessageText("Exiting...")
                ' Reached on every path that did not throw, including when a check stopped the
                ' run, so the bar always finishes full before Finally hides it.
                frmProgress.SetMainProcessValue(frmProgress.GetMainProcessMax)

            Catch ex As Exception
                ' Reached by a No answer in the creation loop and by any unexpected error; no
                ' summary of counts is shown on this path.
                um.ErrorMessage("An error occured creating Products in Sage MAS." & vbCrLf & vbCrLf & ex.Message)
            Finally
                ' frmProgress is hidden and closed on success, early stop and error alike.
                frmProgress.Hide()
                frmProgress.Close()
            End Try
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing goes through frmProductWizard_FormClosing, which asks for confirmation while
        ' bShowCloseMsg is True.
        Me.Close()
    End Sub

    Private Sub btnFinish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        ' Single-item creation from whatever is currently on the pages; bCreated carries the build
        ' check into the creation result, so one False path covers both.
        Dim bCreated As Boolean
        Try
            'Check the configuration settings file is compatible with this Wizard
            bCreated = (CType(confMain.GetOption("SageBuild"), Single) >= pcCompatibleBuild)
            If bCreated Then
                ' CreateProduct throws ApplicationException for missing or invalid inputs and for
                ' an existing code; those are shown as plain errors below, other exceptions as
                ' fatal.
                bCreated = CreateProduct()
            Else
                um.ErrorMessage(pcCompatibleBuildMsg)
            End If
            '
            If bCreated Then
                If um.YesNoMessage("The new product was successfully created in Sage MAS." & vbCrLf & vbCrLf & "Would you like to use these details and create another product in Sage MAS?") = MsgBoxResult.Yes Then
                    ' Yes restarts at the code and description page with only the code cleared, so
                    ' the remaining settings are kept for the next item; hiding pan7_Complete
                    ' re-enables Next through its VisibleChanged handler.
                    txtCode.Text = ""
                    pan1_Intro.Visible = False
                    pan3_Details.Visible = False
                    pan4_SalesDetails.Visible = False
                    pan5_PurchaseDetails.Visible = False
                    pan7_Complete.Visible = False
                    pan2_DescAndCode.Visible = True
                Else
                    Me.bShowCloseMsg = False
                    Me.Close()
                End If
            Else
                ' Shown for an incompatible build, after its own message, as well as for a False
                ' result from CreateProduct.
                um.ErrorMessage("Creating the new product in Sage MAS failed.")
            End If
        Catch exApp As ApplicationException
            um.ErrorMessage(exApp.Message)
        Catch ex As Exception
            um.FatalErrorMessage("Error occurred creating the Product in Sage MAS." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        ' Panels are checked from first to last so each click moves back only one page: the panel
        ' made visible is always earlier than the one being checked, so its check has already
        ' passed and cannot fire again.
        If pan2_DescAndCode.Visible Then
            pan2_DescAndCode.Visible = False
            pan1_Intro.Visible = True
            btnBack.Enabled = False
        End If
        If pan3_Details.Visible Then
            pan3_Details.Visible = False
            pan2_DescAndCode.Visible = True
        End If
        If pan4_SalesDetails.Visible Then
            pan4_SalesDetails.Visible = False
            pan3_Details.Visible = True
        End If
        If pan5_PurchaseDetails.Visible Then
            pan5_PurchaseDetails.Visible = False
            pan4_SalesDetails.Visible = True
        End If
        If pan7_Complete.Visible Then
            pan7_Complete.Visible = False
            pan5_PurchaseDetails.Visible = True
        End If
    End Sub

    Private Sub frmProductWizard_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The warning about losing entered details is added only beyond the first two pages.
        Dim doShowWarning As Boolean = False
        Dim ret As MsgBoxResult
        If Me.bShowCloseMsg Then
            doShowWarning = Not (Me.pan1_Intro.Visible Or Me.pan2_DescAndCode.Visible)

            ' IIf returns Object, hence the CType to String before concatenation.
            ret = Me.um.YesNoMessage("Are you sure you want to exit the TalsaTo Create Product Wizard?" & CType(IIf(doShowWarning, vbCrLf & vbCrLf & "Any details you have entered will be lost.", ""), String))
            If ret = MsgBoxResult.No Then
                ' Cancelling keeps the form open; with bShowCloseMsg False the form closes with no
                ' prompt at all.
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub frmProductWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sp As Splash

        Try
            ' The splash stays up while Initialise connects and fills the combos.
            sp = New Splash
            sp.Show()
            sp.Update()
            ' The designer caption is used as a format string: placeholders {0}, {1} and {2}
            ' receive the major, minor and build numbers of the application version.
            Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)
            ' Initialise's result also arms the exit prompt, so a failed start closes without
            ' asking.
            Me.bShowCloseMsg = Me.Initialise()
            If Not Me.bShowCloseMsg Then
                um.ErrorMessage("Initialisation failed. The TalsaTo Create Product Wizard will now close.")
                Me.Close()
            End If
            sp.Close()
        Catch ex As Exception
            um.FatalErrorMessage("An error occured starting the TalsaTo Create Product Wizard." & vbCrLf & vbCrLf & ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Panels are checked from last to first so each click advances only one page; checking
        ' pan1_Intro first would show pan2_DescAndCode and the next check would immediately move
        ' on again. Each newly shown panel is placed at pcPanelLeft, pcPanelTop.
        If pan5_PurchaseDetails.Visible Then
            pan5_PurchaseDetails.Visible = False
            pan7_Complete.Left = pcPanelLeft
            pan7_Complete.Top = pcPanelTop
            pan7_Complete.Visible = True
        End If
        If pan4_SalesDetails.Visible Then
            pan4_SalesDetails.Visible = False
            pan5_PurchaseDetails.Left = pcPanelLeft
            pan5_PurchaseDetails.Top = pcPanelTop
            pan5_PurchaseDetails.Visible = True
        End If
        If pan3_Details.Visible Then
            pan3_Details.Visible = False
            pan4_SalesDetails.Left = pcPanelLeft
            pan4_SalesDetails.Top = pcPanelTop
            pan4_SalesDetails.Visible = True
        End If
        If pan2_DescAndCode.Visible Then
            pan2_DescAndCode.Visible = False
            pan3_Details.Left = pcPanelLeft
            pan3_Details.Top = pcPanelTop
            pan3_Details.Visible = True
        End If
        If pan1_Intro.Visible Then
            pan1_Intro.Visible = False
            pan2_DescAndCode.Left = pcPanelLeft
            pan2_DescAndCode.Top = pcPanelTop
            pan2_DescAndCode.Visible = True
        End If
    End Sub

    Private Sub pan1_Intro_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan1_Intro.VisibleChanged
        ' sender is Object, so sender.Visible is resolved by late binding at run time. The intro
        ' page disables Back and Finish; leaving it enables both.
        If sender.Visible Then
            btnBack.Enabled = False
            btnFinish.Enabled = False
        Else
            btnBack.Enabled = True
            btnFinish.Enabled = True
        End If
    End Sub

    Private Sub pan2_DescAndCode_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan2_DescAndCode.VisibleChanged
        ' Runs after pan1_Intro's handler when Next moves from the intro, so Back ends disabled on
        ' this page even though hiding the intro enabled it; leaving for page three enables it
        ' again.
        If sender.Visible Then
            btnBack.Enabled = False
        Else
            btnBack.Enabled = True
        End If
    End Sub

    Private Sub pan7_Complete_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles pan7_Complete.VisibleChanged
        ' Next is disabled only while the last page is showing.
        If sender.Visible Then
            btnNext.Enabled = False
        Else
            btnNext.Enabled = True
        End If
    End Sub

    Private Sub txtCode_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCode.Leave
        ' Forces the code to upper case when the field loses focus; text assigned in code, as the
        ' bulk run does, does not raise Leave and is left as it is.
        sender.Text = UCase(sender.Text)
    End Sub

    ''' <summary>
    ''' Checks registration, then runs InitialiseRegistered; returns True only if both succeed. An
    ''' exception from either is reported here and the function then returns its default of False.
    ''' </summary>
    Private Function Initialise() As Boolean
        Dim bRegistered As Boolean
        Dim reg As hit.Shared.Registration.Control

        Try

            bRegistered = False

            'Test the registration status
            reg = hit.Shared.Registration.Control.FromQuoteWerks()
            ' Registration statuses below 10 count as registered; any other value skips logon and
            ' Initialise returns False.
            If reg.getRegistrationStatus < 10 Then
                bRegistered = True
            End If
            If bRegistered Then
                bRegistered = InitialiseRegistered()
            End If

            'return status
            Initialise = bRegistered

        Catch ex As Exception
            um.FatalErrorMessage("Logon to Sage MAS failed or an error occured while collating the Sage MAS information. Please check the Sage MAS Logon settings using the TalsaTo Configuration utility and try again." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' What Initialise does once the licence check has passed: configuration, Sage logon and the
    ''' pick lists. Its errors reach Initialise's handler.
    ''' </summary>
    Private Function InitialiseRegistered() As Boolean
        Dim bInitialised As Boolean
        Dim [function] As hit.Shared.General.Functions
        Dim arrKeys() As String
        Dim arrValue() As String
        Dim arrList() As String
        Dim hasConnected As Boolean
        Dim sageFunc As hit.SageMAS90.Functions
        Dim sageLastSelection As String
        Dim lenKey As Integer, i As Integer
        Dim SageMAS90Logon As String
        Dim SageMAS90Password As String
        Dim SageMASHomePath As String
        Dim SageMASDefaultCompany As String

        Try

            ' bInitialised gates each stage; hasConnected records that Connect was reached so the
            ' Finally disconnects only then.
            bInitialised = True
            hasConnected = False

            'Set up the configuration file class(es) required by this module
            If bInitialised Then
                ' An empty file-name setting falls back to cit_main.xml or cit_doc.xml in the
                ' application folder. Both files must report Initialised or no logon is attempted.
                confMain = New hit.Shared.Config.Settings(CType(IIf(String.IsNullOrEmpty(My.Settings.ConfigFileNameMain), My.Application.Info.DirectoryPath & "\cit_main.xml", My.Settings.ConfigFileNameMain), String))
                confDoc = New hit.Shared.Config.Settings(CType(IIf(String.IsNullOrEmpty(My.Settings.ConfigFileNameDoc), My.Application.Info.DirectoryPath & "\cit_doc.xml", My.Settings.ConfigFileNameDoc), String))
                bInitialised = (confMain.Initialised And confDoc.Initialised)
            End If

            'Configuration setting loaded ok?
            If bInitialised Then
                'Logon to Sage MAS and get the values require to populate the controls
                SageMAS90Logon = confMain.GetOption("SageLogon")
                SageMAS90Password = confMain.GetOption("SagePassword")
                SageMASHomePath = confMain.GetOption("SageMASHomePath")
                SageMASDefaultCompany = confMain.GetOption("SageDefaultCompany")
                ' The connection uses the logon, password, home path and default company from
                ' confMain and is closed again in the Finally once the lists are read;
                ' CreateProduct opens its own later.
                sageFunc = New hit.SageMAS90.Functions(SageMAS90Logon, SageMAS90Password, SageMASHomePath, SageMASDefaultCompany)
                '***********************
                'create connection to sage
                '***********************
                bInitialised = sageFunc.Connect("SY_Session")
                ' Set even when Connect returns False, so Disconnect still runs after a failed
                ' connect; it stays False only if construction or Connect throws.
                hasConnected = True
            End If


            If bInitialised Then
                [function] = New hit.Shared.General.Functions

                '** Get Product Lines for the combo
                ReDim arrKeys(0)
                ReDim arrValue(0)
                ' Each lookup below follows the same pattern: fill parallel key and value arrays,
                ' join them with pcArrayKeyNameSep into arrList, clear the combo, and add arrList
                ' only when its first entry is not empty, so an empty result leaves the combo
                ' empty.
                sageFunc.IMProductLineGetCodes(arrKeys, arrValue, "ProductLine$", "")

                'Concatenate the elements of the array as code - desc
                [function].ConcatArrays(arrList, arrKeys, arrValue, pcArrayKeyNameSep)
                cboProductLine.Items.Clear()

                'Does the returned array contain data?
                If Not String.IsNullOrEmpty(arrList(0)) Then
                    'The combobox data source needs to be an array of objects. Since
                    'arrList is an array of strings we can add it to
                    'the combo with the command below
                    cboProductLine.Items.AddRange(CType(arrList, Object()))
                    ' Product Line defaults to the first entry before any saved choice is applied.
                    cboProductLine.SelectedIndex = 0
                End If

                ' The saved choice is compared case-insensitively with the same-length prefix of
                ' each entry, so a saved key AB matches AB - Something, and the first match wins.
                ' If none matches, the loop ends with i equal to Count and the default selection
                ' stays.
                sageLastSelection = confMain.GetOption("ProductProductLine")
                If Not String.IsNullOrEmpty(sageLastSelection) Then
                    'zip through array and find the last selected, and reselect it
                    lenKey = sageLastSelection.Length
                    For i = 0 To cboProductLine.Items.Count - 1
                        If String.Compare(sageLastSelection, Mid(cboProductLine.Items(i).ToString, 1, lenKey), True) = 0 Then
                            Exit For
                        End If
                    Next
                    If i < cboProductLine.Items.Count Then
                        cboProductLine.SelectedIndex = i
                    End If
                End If

                '+get the product types and set the combobox
                If cboProductType.Items.Count > 0 Then
                    ' Product Type entries are not loaded here; the combo keeps the items it
                    ' already holds and defaults to the first.
                    cboProductType.SelectedIndex = 0
                End If

                sageLastSelection = confMain.GetOption("ProductProductType")
                If Not String.IsNullOrEmpty(sageLastSelection) Then
                    'zip through array and find the last selected, and reselect it
                    lenKey = sageLastSelection.Length
                    For i = 0 To cboProductType.Items.Count - 1
                        If String.Compare(sageLastSelection, Mid(cboProductType.Items(i).ToString, 1, lenKey), True) = 0 Then
                            Exit For
                        End If
                    Next
                    If i < cboProductType.Items.Count Then
                        cboProductType.SelectedIndex = i
                    End If
                End If
                '+get the Default Warehouse settings and set the combobox
                ReDim arrKeys(0)
                ReDim arrValue(0)
                sageFunc.IMWarehouseGetCodes(arrKeys, arrValue, "WarehouseCode$", "")

                'Concatenate the elements of the array
                [function].ConcatArrays(arrList, arrKeys, arrValue, pcArrayKeyNameSep)
                ' Warehouse, price code and warranty combos are filled but given no default
                ' selection, so they stay blank unless the user picks one.
                cboDefaultWarehouse.Items.Clear()

                'Does the returned array contain data?
                If Not String.IsNullOrEmpty(arrList(0)) Then
                    'The combobox data source needs to be an array of objects. Since
                    'arrList is an array of strings we can add it to
                    'the combo with the command below
                    cboDefaultWarehouse.Items.AddRange(CType(arrList, Object()))
                End If

                ReDim arrKeys(0)
                ReDim arrValue(0)
                sageFunc.IMPriceCodeGetCodes(arrKeys, arrValue, "PriceCode$", "")

                'Concatenate the elements of the array
                [function].ConcatArrays(arrList, arrKeys, arrValue, pcArrayKeyNameSep)
                cboPriceCode.Items.Clear()

                'Does the returned array contain data?
                If Not String.IsNullOrEmpty(arrList(0)) Then
                    'The combobox data source needs to be an array of objects. Since
                    'arrList is an array of strings we can add it to
                    'the combo with the command below
                    cboPriceCode.Items.AddRange(CType(arrList, Object()))
                End If

                '+get the TaxClass combobox
                ReDim arrKeys(0)
                ReDim arrValue(0)
                sageFunc.SYSalesTaxClassGetCodes(arrKeys, arrValue, "TaxClass$", "")

                'Concatenate the elements of the array
                [function].ConcatArrays(arrList, arrKeys, arrValue, pcArrayKeyNameSep)

                ' One tax-class list feeds both the sales and purchase combos, just as one
                ' unit-of-measure list feeds all three UoM combos below.
                cboSalesTaxClass.Items.Clear()
                cboPurchaseTaxClass.Items.Clear()

                'Does the returned array contain data?
                If Not String.IsNullOrEmpty(arrList(0)) Then
                    'The combobox data source needs to be an array of objects. Since
                    'arrList is an array of strings we can add it to
                    'the combo with the command below
                    cboSalesTaxClass.Items.AddRange(CType(arrList, Object()))
                    cboPurchaseTaxClass.Items.AddRange(CType(arrList, Object()))
                End If

                'Get the Warranty codes and populate the combo
                ReDim arrKeys(0)
                ReDim arrValue(0)
                sageFunc.IMWarrantyGetCodes(arrKeys, arrValue, "WarrantyCode$", "")

                'Concatenate the elements of the array
                [function].ConcatArrays(arrList, arrKeys, arrValue, pcArrayKeyNameSep)
                cboWarrantyCode.Items.Clear()

                'Does the returned array contain data?
                If Not String.IsNullOrEmpty(arrList(0)) Then
                    'The combobox data source needs to be an array of objects. Since
                    'arrList is an array of strings we can add it to
                    'the combo with the command below
                    cboWarrantyCode.Items.AddRange(CType(arrList, Object()))
                End If

                'Get the UOM codes and populate the combos
                ReDim arrKeys(0)
                ReDim arrValue(0)
                sageFunc.CIUnitOfMeasureGetCodes(arrKeys, arrValue, "UnitOfMeasure$", "")

                'Concatenate the elements of the array
                [function].ConcatArrays(arrList, arrKeys, arrValue, pcArrayKeyNameSep)
                cboStandardUoM.Items.Clear()
                cboPurchaseUoM.Items.Clear()
                cboSalesUoM.Items.Clear()

                'Does the returned array contain data?
                If Not String.IsNullOrEmpty(arrList(0)) Then
                    'The combobox data source needs to be an array of objects. Since
                    'arrList is an array of strings we can add it to
                    'the combo with the command below
                    cboStandardUoM.Items.AddRange(CType(arrList, Object()))
                    cboPurchaseUoM.Items.AddRange(CType(arrList, Object()))
                    cboSalesUoM.Items.AddRange(CType(arrList, Object()))
                End If

            End If

            'set the max length of the code and desc fields
            If bInitialised Then
                ' MaxLength limits typing to the lengths reported by the connection; text assigned
                ' in code is not limited by MaxLength.
                txtCode.MaxLength = sageFunc.LenIMProductCode
                txtDescription.MaxLength = sageFunc.LenIMProductDescription
            End If

            'return status
            InitialiseRegistered = bInitialised

        Finally
            ' Runs even when a step above throws, so the connection opened here is closed before
            ' the error reaches Initialise's handler.
            If hasConnected Then
                sageFunc.Disconnect()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Creates one item from the current form controls over a new connection: validates, optionally
    ''' strips spaces from the code, refuses a code that already exists, then passes every page's
    ''' settings to CIItemCreate and returns that call's result as Boolean. Validation and
    ''' existing-code failures throw ApplicationException for the callers to report.
    ''' </summary>
    Private Function CreateProduct() As Boolean
        Dim sageFunc As hit.SageMAS90.Functions
        Dim bTransferOK As Boolean
        Dim bSageLoggedOn As Boolean
        Dim bProductExists As Boolean
        Dim [function] As hit.Shared.General.Functions
        Dim arrKeys() As String, arrValue() As String
        Dim bStripBlanks As Boolean

        bTransferOK = False
        [function] = New hit.Shared.General.Functions

        '**************
        'get data from config file at start
        '**************
        bSageLoggedOn = False

        ' ProductRemoveSpaces is converted with CType, so a value that does not convert to Boolean
        ' throws before any connection is made.
        bStripBlanks = CType(confMain.GetOption("ProductRemoveSpaces"), Boolean)

        'logon to sage
        bTransferOK = False
        sageFunc = New hit.SageMAS90.Functions(confMain.GetOption("SageLogon"), confMain.GetOption("SagePassword"), confMain.GetOption("SageMASHomePath"), confMain.GetOption("SageDefaultCompany"))
        sageFunc.Connect("SY_Session")

        bSageLoggedOn = True
        If ValidateProduct() Then
            If bStripBlanks Then
                ' Spaces are removed from the form field itself, so the existence check, the
                ' created item and the code shown afterwards all use the stripped code; for
                ' example AB 12 becomes AB12.
                txtCode.Text = Replace(txtCode.Text, " ", "")
            End If
            'Check the Product Code doesn't already exists in Sage
            bProductExists = sageFunc.CIItemGetCodes(arrKeys, arrValue, "ItemCode$", txtCode.Text)
            If bProductExists Then
                Throw New ApplicationException("A product already exists in Sage MAS with the code '" & txtCode.Text & "'." & vbCrLf & "This product will not be created in Sage MAS.")
            End If

            ' Code-list combos hold code - desc text, so each is passed through ConcatValueLeft
            ' with the same separator; type, procurement and restock texts are cut to the code
            ' lengths from sageFunc. Empty numeric fields are sent as 0, and Valuation is sent as
            ' its list position plus one, so the first entry becomes 1.
            bTransferOK = CBool(sageFunc.CIItemCreate(txtCode.Text, _
                                      txtDescription.Text, _
                                      chkUseInAR.Checked, _
                                      chkUseInSO.Checked, _
                                      chkUseInPO.Checked, _
                                      chkUseInBM.Checked, _
                                      [function].ConcatValueLeft(cboSalesUoM.Text, pcArrayKeyNameSep), _
                                      [function].ConcatValueLeft(cboPurchaseUoM.Text, pcArrayKeyNameSep), _
                                      [function].ConcatValueLeft(cboStandardUoM.Text, pcArrayKeyNameSep), _
                                       [function].ConcatValueLeft(cboProductLine.Text, pcArrayKeyNameSep), _
                                   Microsoft.VisualBasic.Strings.Left(cboProductType.Text, sageFunc.LenIMProductTypeCode), _
                                   If(txtStandardCost.Text = "", "0", txtStandardCost.Text), _
                                   If(txtStandardPrice.Text = "", "0", txtStandardPrice.Text), _
                                   If(txtRetailPrice.Text = "", "0", txtRetailPrice.Text), _
                                   If(txtVolume.Text = "", "0", txtVolume.Text), _
                                   [function].ConcatValueLeft(cboSalesTaxClass.Text, pcArrayKeyNameSep), _
                                   [function].ConcatValueLeft(cboPurchaseTaxClass.Text, pcArrayKeyNameSep), _
                                   cboValuation.SelectedIndex + 1, _
                                   [function].ConcatValueLeft(cboDefaultWarehouse.Text, pcArrayKeyNameSep), _
                                   txtInventoryCycle.Text, _
                                   Microsoft.VisualBasic.Strings.Left(cboProcurement.Text, sageFunc.LenCIProcurementTypeCode), _
                                   [function].ConcatValueLeft(cboPriceCode.Text, pcArrayKeyNameSep), _
                                   [function].ConcatValueLeft(cboWarrantyCode.Text, pcArrayKeyNameSep), _
                                   Microsoft.VisualBasic.Strings.Left(cboRestockMethod.Text, sageFunc.LenIMRestockingMethodCode), _
                                   chkReturns.Checked, _
                                   chkBackOrders.Checked, _
                                   chkTradeDiscount.Checked, _
                                   chkAllocateLandedCost.Checked))

        End If

        'exit
        If bSageLoggedOn Then
            sageFunc.Disconnect()
        End If

        'return status
        CreateProduct = bTransferOK

    End Function

    ''' <summary>
    ''' Checks the form fields in a fixed order and throws ApplicationException with a user-facing
    ''' message at the first failure, so it returns True or throws and never returns False. Serial
    ''' valuation, in any case, must have no purchase or sales UoM, and price, cost and volume must
    ''' be empty or numeric; empty ones are sent as 0 by CreateProduct.
    ''' </summary>
    Private Function ValidateProduct() As Boolean
        Dim bValid As Boolean

        bValid = False
        'Validate inputs
        If String.IsNullOrEmpty(txtDescription.Text) Then
            Throw New ApplicationException("A Description must be entered for the Product.")
        ElseIf String.IsNullOrEmpty(txtCode.Text) Then
            Throw New ApplicationException("A Code must be entered for the Product.")
        ElseIf String.IsNullOrEmpty(cboProductLine.Text) Then
            Throw New ApplicationException("A Standard Product Line must be selected for the Product.")
        ElseIf String.IsNullOrEmpty(cboProductType.Text) Then
            Throw New ApplicationException("A Standard Product Type must be selected for the Product.")
        ElseIf (String.Compare("Serial", cboValuation.Text, True) = 0) AndAlso (Not String.IsNullOrEmpty(cboPurchaseUoM.Text)) Then
            Throw New ApplicationException("A Purchase Unit Of Measure should not be selected for a Product when Valuation is set to 'Serial'." & vbCrLf & vbCrLf & "Please select a different Valuation Type or restart the Wizard to clear the Purchase Unit Of Measure selected.")
        ElseIf (String.Compare("Serial", cboValuation.Text, True) = 0) AndAlso (Not String.IsNullOrEmpty(cboSalesUoM.Text)) Then
            Throw New ApplicationException("A Sales Unit Of Measure should not be selected for a Product when Valuation is set to 'Serial'." & vbCrLf & vbCrLf & "Please select a different Valuation Type or restart the Wizard to clear the Sales Unit Of Measure selected.")
        ElseIf Not String.IsNullOrEmpty(txtRetailPrice.Text) AndAlso Not IsNumeric(txtRetailPrice.Text) Then
            Throw New ApplicationException("Retail Price must be numeric.")
        ElseIf Not String.IsNullOrEmpty(txtStandardPrice.Text) AndAlso Not IsNumeric(txtStandardPrice.Text) Then
            Throw New ApplicationException("Standard Price must be numeric.")
        ElseIf Not String.IsNullOrEmpty(txtStandardCost.Text) AndAlso Not IsNumeric(txtStandardCost.Text) Then
            Throw New ApplicationException("Standard Cost must be numeric.")
        ElseIf Not String.IsNullOrEmpty(txtVolume.Text) AndAlso Not IsNumeric(txtVolume.Text) Then
            Throw New ApplicationException("Volume must be numeric.")
        Else
            bValid = True
        End If

        Return bValid

    End Function


End Class
