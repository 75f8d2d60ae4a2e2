Imports hit.Shared.Registration
Imports hit.Shared.Response

Public Class frmRegistration
    Dim lic As QWlicense

    Dim um As New UserMessaging

    Private Sub frmRegistration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmSplash As Splash
        Try
            ' Prepare splash screen
            frmSplash = New Splash
            frmSplash.Show()
            frmSplash.Update()
            ' The designer caption holds {0}.{1:0}.{2:0} placeholders. For version 2.3.15 this
            ' gives "... v2.3.15". Running this a second time would find no placeholders left.
            Me.Text = String.Format(Me.Text, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build)

            lic = New QWlicense
            ' The seed stays blank and the menu, reset and licence buttons stay disabled unless
            ' the licence reports it is running.
            If lic.IsRunning Then
                txtSeed.Text = lic.getLicenseKey
                btnCreateMenu.Enabled = True
                btnReset.Enabled = True
                btnUpdateLic.Enabled = True
            End If


        Catch ex As Exception
            Call um.FatalErrorMessage("An error occured starting the " & My.Application.Info.ProductName & " utility." & vbCrLf & vbCrLf & ex.Message)
        Finally
            ' The splash is closed on both success and error.
            frmSplash.Close()
        End Try
    End Sub

    Private Sub lblEmail_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblEmail.LinkClicked
        '
        '-=ROUTINE DESCRIPTION=-
        'Execute a MailTo hyperlink to provide email link to the user.
        '

        Try
            lblEmail.LinkVisited = True
            ' The subject is URL-encoded; %20 is a space.
            System.Diagnostics.Process.Start("mailto:support@vendor-licensing.example?subject=TalsaTo-MAS90%20Registration")

        Catch ex As Exception
            Call um.ErrorMessage("Starting your email failed." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClipboard.Click
        '
        '-=ROUTINE DESCRIPTION=-
        'Copies the Registration Seed code to the Windows Clipboard so that the user can
        'paste it into an email.
        '

        Try
            ' Clipboard failures are ignored, so the user gets no feedback.
            Clipboard.SetText(txtSeed.Text)

        Catch ex As Exception
            'do nothing (suppress message)
        End Try

    End Sub

    Private Sub btnCreateMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateMenu.Click
        '
        '-=ROUTINE DESCRIPTION=-
        'Add TalsaTo to QuoteWerks runs menu file.
        '

        If WriteQWToolsMenu() Then Call um.InformationMessage("TalsaTo menu options successfully added!" & vbCrLf & "Next time users start QuoteWerks, the new TalsaTo menu options will appear on the Tools menu." & vbCrLf & vbCrLf)

    End Sub

    Private Function WriteQWToolsMenu() As Boolean
        '
        '-=ROUTINE DESCRIPTION=-
        'This function amends the menuopts.add file.  This file is read by QuoteWerks and any
        'commands found are added to the Tools menu of the application.  This function adds
        'commands to the Tools menu; create document, create product(s), create customer(s),
        'create vendor(s) and the offline and online help.  The commands rely on the
        'executables being available in this application's directory and pass the
        'QuoteWerks document number variable.
        '

        Dim str_cmdFile As String
        Dim b_result As Boolean
        Dim str_installPath As String

        Try
            ' An early Exit Try, for no install path or no menu file, returns False without any
            ' message. The caller reports success only on True.
            b_result = False
            ' Location of the menu options file
            str_installPath = lic.getInstallPath
            str_cmdFile = str_installPath & "\menuopts.add"
            ' Exit if QW not found
            If str_installPath = "" Then Exit Try
            'Exit if file does not exist!
            If Not System.IO.File.Exists(str_cmdFile) Then Exit Try

            Dim str_line As String

            Dim str_menuArray As String()
            Dim array_size As Integer
            Dim i As Integer

            ' Clear the line count
            array_size = 0

            ' Open a file to read from it.
            Using reader As New IO.StreamReader(str_cmdFile)
                ' The loop tests after the body, so the Nothing returned at end of file passes
                ' through the filter once; IsNullOrEmpty stops it from being stored.
                Do
                    ' Read the next line from the file until EOF.
                    str_line = reader.ReadLine()

                    ' A line is kept only if it is not empty and its leading characters do not
                    ' equal one of the add-on captions below, compared case-insensitively. Blank
                    ' lines anywhere in the file are dropped too.
                    If Not String.IsNullOrEmpty(str_line) And _
                        String.Compare(Strings.Left(str_line, 22), "Create document in MAS", True) <> 0 And _
                        String.Compare(Strings.Left(str_line, 24), "Create product(s) in MAS", True) <> 0 And _
                        String.Compare(Strings.Left(str_line, 25), "Create customer(s) in MAS", True) <> 0 And _
                        String.Compare(Strings.Left(str_line, 23), "Create vendor(s) in MAS", True) <> 0 And _
                        String.Compare(Strings.Left(str_line, 20), "TalsaTo Offline Help", True) <> 0 And _
                        String.Compare(Strings.Left(str_line, 19), "TalsaTo Online Help", True) <> 0 _
                                Then
                        ' Not empty and not a line added by CIT so add it to the menu array variable
                        ReDim Preserve str_menuArray(array_size)
                        str_menuArray(array_size) = str_line
                        array_size = array_size + 1
                    End If
                Loop Until str_line Is Nothing
                ' Close the readers.
                reader.Close()
            End Using

            ' If the file was empty or every line was filtered out, start with a "[Menu]" header.
            ' This keeps at least one element, which the trimming loop and the separator check
            ' below index into.
            If array_size = 0 Then
                ReDim Preserve str_menuArray(array_size)
                str_menuArray(array_size) = "[Menu]"
                array_size = array_size + 1
            End If

            ' remove any blank lines or lines with just -= at the end of the array
            i = array_size - 1
            ' This stops at index 1, so the first line is never removed and array_size stays at
            ' least 1. For example, "[Menu]", "A", "-=", "-=" trims to "[Menu]", "A".
            Do While i >= 1
                ' Only an exact "-=" counts as a separator here; " -=" or "-= " is kept.
                If Not (String.IsNullOrEmpty(str_menuArray(i)) Or String.Compare(str_menuArray(i), "-=") = 0) Then
                    Exit Do
                Else
                    ReDim Preserve str_menuArray(i - 1)
                    array_size = array_size - 1
                End If
                i = i - 1
            Loop

            ' Write changes to menuopts.add file
            Using writer As IO.StreamWriter = IO.File.CreateText(str_cmdFile & ".new")
                ' amended existing menu options
                For i = 0 To array_size - 1
                    writer.WriteLine(str_menuArray(i))
                Next
                ' Add -= if the line before is not -= or [Menu]
                If (String.Compare(str_menuArray(array_size - 1), "-=") <> 0) And (String.Compare(str_menuArray(array_size - 1), "[Menu]") <> 0) Then
                    writer.WriteLine("-=")
                End If

                ' add the TalsaTo Menu options on the end
                writer.WriteLine("Create document in MAS=" & My.Application.Info.DirectoryPath & "\TalsaTo.exe &DH_DocNo")
                ' Each command points at an executable in this utility's own directory, so the
                ' menu only works while those files stay beside it.
                writer.WriteLine("Create product(s) in MAS=" & My.Application.Info.DirectoryPath & "\CITProdWiz.exe &DH_DocNo")
                writer.WriteLine("Create customer(s) in MAS=" & My.Application.Info.DirectoryPath & "\CITCustWiz.exe &DH_DocNo")
                writer.WriteLine("Create vendor(s) in MAS=" & My.Application.Info.DirectoryPath & "\CITSuppWiz.exe &DH_DocNo")
                writer.WriteLine("TalsaTo Offline Help=" & My.Application.Info.DirectoryPath & "\Documentation\")
                writer.WriteLine("TalsaTo Online Help=http://www.product-help.example/kb/")
                writer.Flush()
                writer.Close()
            End Using

            ' Delete the existing old file if it exists
            If System.IO.File.Exists(str_cmdFile & ".old") Then
                ' File.Move throws if the target already exists, so any previous .old copy has to
                ' go first.
                System.IO.File.Delete(str_cmdFile & ".old")
            End If

            'Rename the current file to .old and the new file to the current name
            System.IO.File.Move(str_cmdFile, str_cmdFile & ".old")
            System.IO.File.Move(str_cmdFile & ".new", str_cmdFile)

            b_result = True

        Catch ex As Exception
            Call um.ErrorMessage("An error occurred reading from or writing to the QuoteWerks menu file '" & str_cmdFile & "'." & _
                    vbCrLf & "Please check that this file exists and that it is not in use and try again." & vbCrLf & vbCrLf & ex.Message)

        End Try

        Return b_result

    End Function

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        '
        '-=ROUTINE DESCRIPTION=-
        'Close routine code
        '

        Me.Close()
    End Sub

    Private Sub lblRegDoc_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRegDoc.LinkClicked
        Try
            lblRegDoc.LinkVisited = True
            System.Diagnostics.Process.Start("http://www.vendor-licensing.example/registration/index.aspx?p=CITMAS90")
            Call um.InformationMessage("If your download does not open within the next few seconds then a pop-up blocker or firewall may be stopping it." & vbCrLf & _
                "Please go to http://www.vendor-licensing.example/ and click Register to complete the online registration form.")

        Catch ex As Exception
            Call um.ErrorMessage("Starting your internet browser failed." & vbCrLf & vbCrLf & _
                "Please download the registration form from " & _
                "http://www.product-help.example/support/TalsaTo%20Registration%20Information.doc")
        End Try
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        Try
            ' The licence file sits in the QuoteWerks installation folder.
            Dim licFile As New License(lic.getInstallPath)
            ' The copy is attempted only after the delete returns True. If either returns False,
            ' no message is shown.
            If licFile.deleteRegInfoFile = True Then
                If licFile.copyRegInfoFile = True Then
                    Call um.InformationMessage(My.Application.Info.ProductName & " license details successfully reset!" & vbCrLf & vbCrLf & "Please now click the Get License Info button to refresh the license information from the TalsaTo License Server.")
                End If
            End If

        Catch ex As Exception
            Call um.FatalErrorMessage("Reseting the license information failed." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnUpdateLic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateLic.Click
        Try
            Dim reg As hit.Shared.Registration.Control = hit.Shared.Registration.Control.FromQuoteWerks

            'First check for ctrl-shift-click so name and license key details can be copied to clipboard
            If My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown Then
                If um.YesNoMessage("The primary License Key for this instance of QuoteWerks is '" & _
                                   lic.getLicenseKey & _
                                   "'." & vbCrLf & vbCrLf & _
                                   "Would you like to copy this information to Windows to clipboard?") = vbYes Then
                    Clipboard.SetText(lic.getLicenseKey)
                End If
            ElseIf reg.getLicenseInfo < 10 Then
                Call um.InformationMessage("TalsaTo was registered successfully!" & vbCrLf & vbCrLf & _
                        "Click the Create Menu button to add the TalsaTo menu items to the QuoteWerks Tools menu or the Close button to end.")
            Else
                ' Not valid
                Call um.ErrorMessage("TalsaTo failed to register correctly." & vbCrLf & vbCrLf & _
                        "Please contact your software reseller or see the TalsaTo Knowledgebase at http://www.product-help.example/kb/ for help on how to correct this problem.")
            End If

        Catch ex As Exception
            Call um.FatalErrorMessage("Updating the license information failed." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub
End Class
