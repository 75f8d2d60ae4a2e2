<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomerWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomerWizard))
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.pan2_Mandatory = New System.Windows.Forms.Panel
        Me.cboSalesperson = New System.Windows.Forms.ComboBox
        Me.lblSalesperson = New System.Windows.Forms.Label
        Me.cboARDivision = New System.Windows.Forms.ComboBox
        Me.lblARDivision = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lbl2_Notes = New System.Windows.Forms.Label
        Me.lbl2_Title = New System.Windows.Forms.Label
        Me.pan3_Address = New System.Windows.Forms.Panel
        Me.cboState = New System.Windows.Forms.ComboBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.txtTelephone = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboCountry = New System.Windows.Forms.ComboBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.txtZipcode = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtAddress3 = New System.Windows.Forms.TextBox
        Me.txtAddress1 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lbl3_Notes = New System.Windows.Forms.Label
        Me.lbl3_Title = New System.Windows.Forms.Label
        Me.pan1_Intro = New System.Windows.Forms.Panel
        Me.btnCreateSoldTo = New System.Windows.Forms.Button
        Me.btnCreateShipTo = New System.Windows.Forms.Button
        Me.btnCreateBillTo = New System.Windows.Forms.Button
        Me.lbl1_Notes = New System.Windows.Forms.Label
        Me.lbl1_Title = New System.Windows.Forms.Label
        Me.pan10_Complete = New System.Windows.Forms.Panel
        Me.btnCreateSoldTo2 = New System.Windows.Forms.Button
        Me.btnCreateShipTo2 = New System.Windows.Forms.Button
        Me.btnCreateBillTo2 = New System.Windows.Forms.Button
        Me.lbl10_Notes = New System.Windows.Forms.Label
        Me.lbl10_Title = New System.Windows.Forms.Label
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pan4_Contact = New System.Windows.Forms.Panel
        Me.txtWebsite = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtEMail = New System.Windows.Forms.TextBox
        Me.lbl4_Notes = New System.Windows.Forms.Label
        Me.lbl4_Title = New System.Windows.Forms.Label
        Me.pan7_Additional3 = New System.Windows.Forms.Panel
        Me.txtCreditLimit = New System.Windows.Forms.TextBox
        Me.lblCreditLimit = New System.Windows.Forms.Label
        Me.chkCreditHold = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboTaxSchedule = New System.Windows.Forms.ComboBox
        Me.lblShipCode = New System.Windows.Forms.Label
        Me.cboShipCode = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboTermsCode = New System.Windows.Forms.ComboBox
        Me.lbl7_Notes = New System.Windows.Forms.Label
        Me.lbl7_Title = New System.Windows.Forms.Label
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan2_Mandatory.SuspendLayout()
        Me.pan3_Address.SuspendLayout()
        Me.pan1_Intro.SuspendLayout()
        Me.pan10_Complete.SuspendLayout()
        Me.pan4_Contact.SuspendLayout()
        Me.pan7_Additional3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnFinish
        '
        Me.btnFinish.Location = New System.Drawing.Point(403, 327)
        Me.btnFinish.Name = "btnFinish"
        Me.btnFinish.Size = New System.Drawing.Size(84, 25)
        Me.btnFinish.TabIndex = 1
        Me.btnFinish.Text = "&Finish"
        Me.tip.SetToolTip(Me.btnFinish, "Complete the TalsaTo Create Product Wizard")
        Me.btnFinish.UseVisualStyleBackColor = True
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(312, 327)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(84, 25)
        Me.btnNext.TabIndex = 0
        Me.btnNext.Text = "&Next >"
        Me.tip.SetToolTip(Me.btnNext, "Next step")
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'btnBack
        '
        Me.btnBack.Enabled = False
        Me.btnBack.Location = New System.Drawing.Point(222, 327)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(84, 25)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "< &Back"
        Me.tip.SetToolTip(Me.btnBack, "Previous step")
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(132, 327)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 25)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "&Cancel"
        Me.tip.SetToolTip(Me.btnCancel, "Cancel the TalsaTo Create Product Wizard")
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.White
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(-2, -1)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(501, 72)
        Me.picLogo.TabIndex = 37
        Me.picLogo.TabStop = False
        '
        'pan2_Mandatory
        '
        Me.pan2_Mandatory.Controls.Add(Me.cboSalesperson)
        Me.pan2_Mandatory.Controls.Add(Me.lblSalesperson)
        Me.pan2_Mandatory.Controls.Add(Me.cboARDivision)
        Me.pan2_Mandatory.Controls.Add(Me.lblARDivision)
        Me.pan2_Mandatory.Controls.Add(Me.txtCode)
        Me.pan2_Mandatory.Controls.Add(Me.txtName)
        Me.pan2_Mandatory.Controls.Add(Me.lblCode)
        Me.pan2_Mandatory.Controls.Add(Me.lblName)
        Me.pan2_Mandatory.Controls.Add(Me.lbl2_Notes)
        Me.pan2_Mandatory.Controls.Add(Me.lbl2_Title)
        Me.pan2_Mandatory.Location = New System.Drawing.Point(10, 387)
        Me.pan2_Mandatory.Name = "pan2_Mandatory"
        Me.pan2_Mandatory.Size = New System.Drawing.Size(474, 241)
        Me.pan2_Mandatory.TabIndex = 38
        Me.pan2_Mandatory.Visible = False
        '
        'cboSalesperson
        '
        Me.cboSalesperson.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalesperson.FormattingEnabled = True
        Me.cboSalesperson.Location = New System.Drawing.Point(185, 191)
        Me.cboSalesperson.Name = "cboSalesperson"
        Me.cboSalesperson.Size = New System.Drawing.Size(100, 21)
        Me.cboSalesperson.TabIndex = 27
        '
        'lblSalesperson
        '
        Me.lblSalesperson.AutoSize = True
        Me.lblSalesperson.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSalesperson.Location = New System.Drawing.Point(58, 194)
        Me.lblSalesperson.Name = "lblSalesperson"
        Me.lblSalesperson.Size = New System.Drawing.Size(93, 13)
        Me.lblSalesperson.TabIndex = 26
        Me.lblSalesperson.Text = "Salesperson Code"
        '
        'cboARDivision
        '
        Me.cboARDivision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboARDivision.DropDownWidth = 150
        Me.cboARDivision.FormattingEnabled = True
        Me.cboARDivision.Location = New System.Drawing.Point(185, 164)
        Me.cboARDivision.Name = "cboARDivision"
        Me.cboARDivision.Size = New System.Drawing.Size(100, 21)
        Me.cboARDivision.TabIndex = 25
        '
        'lblARDivision
        '
        Me.lblARDivision.AutoSize = True
        Me.lblARDivision.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblARDivision.Location = New System.Drawing.Point(58, 167)
        Me.lblARDivision.Name = "lblARDivision"
        Me.lblARDivision.Size = New System.Drawing.Size(67, 13)
        Me.lblARDivision.TabIndex = 24
        Me.lblARDivision.Text = "A/R Division"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(185, 138)
        Me.txtCode.MaxLength = 7
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(100, 20)
        Me.txtCode.TabIndex = 17
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(185, 112)
        Me.txtName.MaxLength = 30
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(238, 20)
        Me.txtName.TabIndex = 16
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblCode.Location = New System.Drawing.Point(58, 141)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(91, 13)
        Me.lblCode.TabIndex = 15
        Me.lblCode.Text = "Customer Number"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lblName.Location = New System.Drawing.Point(58, 115)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(82, 13)
        Me.lblName.TabIndex = 14
        Me.lblName.Text = "Customer Name"
        '
        'lbl2_Notes
        '
        Me.lbl2_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl2_Notes.Name = "lbl2_Notes"
        Me.lbl2_Notes.Size = New System.Drawing.Size(468, 86)
        Me.lbl2_Notes.TabIndex = 13
        Me.lbl2_Notes.Text = resources.GetString("lbl2_Notes.Text")
        '
        'lbl2_Title
        '
        Me.lbl2_Title.AutoSize = True
        Me.lbl2_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl2_Title.Name = "lbl2_Title"
        Me.lbl2_Title.Size = New System.Drawing.Size(466, 16)
        Me.lbl2_Title.TabIndex = 12
        Me.lbl2_Title.Text = "Enter the for mandatory information to create the customer in Sage."
        '
        'pan3_Address
        '
        Me.pan3_Address.Controls.Add(Me.cboState)
        Me.pan3_Address.Controls.Add(Me.Label43)
        Me.pan3_Address.Controls.Add(Me.txtFax)
        Me.pan3_Address.Controls.Add(Me.Label24)
        Me.pan3_Address.Controls.Add(Me.txtTelephone)
        Me.pan3_Address.Controls.Add(Me.Label21)
        Me.pan3_Address.Controls.Add(Me.Label18)
        Me.pan3_Address.Controls.Add(Me.cboCountry)
        Me.pan3_Address.Controls.Add(Me.txtCity)
        Me.pan3_Address.Controls.Add(Me.txtZipcode)
        Me.pan3_Address.Controls.Add(Me.Label16)
        Me.pan3_Address.Controls.Add(Me.txtAddress2)
        Me.pan3_Address.Controls.Add(Me.Label15)
        Me.pan3_Address.Controls.Add(Me.Label6)
        Me.pan3_Address.Controls.Add(Me.Label8)
        Me.pan3_Address.Controls.Add(Me.txtAddress3)
        Me.pan3_Address.Controls.Add(Me.txtAddress1)
        Me.pan3_Address.Controls.Add(Me.Label9)
        Me.pan3_Address.Controls.Add(Me.lbl3_Notes)
        Me.pan3_Address.Controls.Add(Me.lbl3_Title)
        Me.pan3_Address.Location = New System.Drawing.Point(10, 635)
        Me.pan3_Address.Name = "pan3_Address"
        Me.pan3_Address.Size = New System.Drawing.Size(474, 241)
        Me.pan3_Address.TabIndex = 40
        Me.pan3_Address.Visible = False
        '
        'cboState
        '
        Me.cboState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboState.DropDownWidth = 150
        Me.cboState.FormattingEnabled = True
        Me.cboState.Location = New System.Drawing.Point(186, 137)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(62, 21)
        Me.cboState.TabIndex = 4
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label43.Location = New System.Drawing.Point(59, 140)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(32, 13)
        Me.Label43.TabIndex = 22
        Me.Label43.Text = "State"
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(186, 216)
        Me.txtFax.MaxLength = 17
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(238, 20)
        Me.txtFax.TabIndex = 7
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label24.Location = New System.Drawing.Point(59, 219)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "Fax"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(186, 190)
        Me.txtTelephone.MaxLength = 17
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(238, 20)
        Me.txtTelephone.TabIndex = 7
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label21.Location = New System.Drawing.Point(59, 193)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(58, 13)
        Me.Label21.TabIndex = 19
        Me.Label21.Text = "Telephone"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label18.Location = New System.Drawing.Point(59, 166)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(43, 13)
        Me.Label18.TabIndex = 18
        Me.Label18.Text = "Country"
        '
        'cboCountry
        '
        Me.cboCountry.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCountry.FormattingEnabled = True
        Me.cboCountry.Location = New System.Drawing.Point(186, 163)
        Me.cboCountry.Name = "cboCountry"
        Me.cboCountry.Size = New System.Drawing.Size(238, 21)
        Me.cboCountry.TabIndex = 6
        '
        'txtCity
        '
        Me.txtCity.Location = New System.Drawing.Point(186, 118)
        Me.txtCity.MaxLength = 20
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(238, 20)
        Me.txtCity.TabIndex = 3
        '
        'txtZipcode
        '
        Me.txtZipcode.Location = New System.Drawing.Point(326, 137)
        Me.txtZipcode.MaxLength = 10
        Me.txtZipcode.Name = "txtZipcode"
        Me.txtZipcode.Size = New System.Drawing.Size(98, 20)
        Me.txtZipcode.TabIndex = 5
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label16.Location = New System.Drawing.Point(268, 141)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(46, 13)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Zipcode"
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(186, 80)
        Me.txtAddress2.MaxLength = 30
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(238, 20)
        Me.txtAddress2.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label15.Location = New System.Drawing.Point(59, 64)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(54, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "Address 1"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label6.Location = New System.Drawing.Point(59, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Address 2"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label8.Location = New System.Drawing.Point(59, 121)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "City"
        '
        'txtAddress3
        '
        Me.txtAddress3.Location = New System.Drawing.Point(186, 99)
        Me.txtAddress3.MaxLength = 30
        Me.txtAddress3.Name = "txtAddress3"
        Me.txtAddress3.Size = New System.Drawing.Size(238, 20)
        Me.txtAddress3.TabIndex = 2
        '
        'txtAddress1
        '
        Me.txtAddress1.Location = New System.Drawing.Point(186, 61)
        Me.txtAddress1.MaxLength = 30
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(238, 20)
        Me.txtAddress1.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label9.Location = New System.Drawing.Point(59, 102)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(54, 13)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "Address 3"
        '
        'lbl3_Notes
        '
        Me.lbl3_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl3_Notes.Name = "lbl3_Notes"
        Me.lbl3_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl3_Notes.TabIndex = 1
        Me.lbl3_Notes.Text = "Enter the customer's address, telephone and fax details."
        '
        'lbl3_Title
        '
        Me.lbl3_Title.AutoSize = True
        Me.lbl3_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl3_Title.Name = "lbl3_Title"
        Me.lbl3_Title.Size = New System.Drawing.Size(252, 16)
        Me.lbl3_Title.TabIndex = 0
        Me.lbl3_Title.Text = "Enter the customer address details."
        '
        'pan1_Intro
        '
        Me.pan1_Intro.Controls.Add(Me.btnCreateSoldTo)
        Me.pan1_Intro.Controls.Add(Me.btnCreateShipTo)
        Me.pan1_Intro.Controls.Add(Me.btnCreateBillTo)
        Me.pan1_Intro.Controls.Add(Me.lbl1_Notes)
        Me.pan1_Intro.Controls.Add(Me.lbl1_Title)
        Me.pan1_Intro.Location = New System.Drawing.Point(10, 80)
        Me.pan1_Intro.Name = "pan1_Intro"
        Me.pan1_Intro.Size = New System.Drawing.Size(489, 241)
        Me.pan1_Intro.TabIndex = 43
        '
        'btnCreateSoldTo
        '
        Me.btnCreateSoldTo.Location = New System.Drawing.Point(212, 208)
        Me.btnCreateSoldTo.Name = "btnCreateSoldTo"
        Me.btnCreateSoldTo.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateSoldTo.TabIndex = 0
        Me.btnCreateSoldTo.Tag = "SoldTo"
        Me.btnCreateSoldTo.Text = "Create &SoldTo"
        Me.tip.SetToolTip(Me.btnCreateSoldTo, "Click here to create a customer in Sage using the details from the SoldTo fields" & _
                " on the current active QuoteWerks document")
        Me.btnCreateSoldTo.UseVisualStyleBackColor = True
        '
        'btnCreateShipTo
        '
        Me.btnCreateShipTo.Location = New System.Drawing.Point(302, 208)
        Me.btnCreateShipTo.Name = "btnCreateShipTo"
        Me.btnCreateShipTo.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateShipTo.TabIndex = 1
        Me.btnCreateShipTo.Tag = "ShipTo"
        Me.btnCreateShipTo.Text = "Create S&hipTo"
        Me.tip.SetToolTip(Me.btnCreateShipTo, "Click here to create a customer in Sage using the details from the ShipTo fields " & _
                "on the current active QuoteWerks document")
        Me.btnCreateShipTo.UseVisualStyleBackColor = True
        '
        'btnCreateBillTo
        '
        Me.btnCreateBillTo.Location = New System.Drawing.Point(393, 208)
        Me.btnCreateBillTo.Name = "btnCreateBillTo"
        Me.btnCreateBillTo.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateBillTo.TabIndex = 2
        Me.btnCreateBillTo.Tag = "BillTo"
        Me.btnCreateBillTo.Text = "Create B&illTo"
        Me.tip.SetToolTip(Me.btnCreateBillTo, "Click here to create a customer in Sage using the details from the BillTo fields " & _
                "on the current active QuoteWerks document")
        Me.btnCreateBillTo.UseVisualStyleBackColor = True
        '
        'lbl1_Notes
        '
        Me.lbl1_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl1_Notes.Name = "lbl1_Notes"
        Me.lbl1_Notes.Size = New System.Drawing.Size(468, 209)
        Me.lbl1_Notes.TabIndex = 44
        Me.lbl1_Notes.Text = resources.GetString("lbl1_Notes.Text")
        '
        'lbl1_Title
        '
        Me.lbl1_Title.AutoSize = True
        Me.lbl1_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl1_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl1_Title.Name = "lbl1_Title"
        Me.lbl1_Title.Size = New System.Drawing.Size(364, 16)
        Me.lbl1_Title.TabIndex = 43
        Me.lbl1_Title.Text = "Welcome to the TalsaTo Create Customer Wizard."
        '
        'pan10_Complete
        '
        Me.pan10_Complete.Controls.Add(Me.btnCreateSoldTo2)
        Me.pan10_Complete.Controls.Add(Me.btnCreateShipTo2)
        Me.pan10_Complete.Controls.Add(Me.btnCreateBillTo2)
        Me.pan10_Complete.Controls.Add(Me.lbl10_Notes)
        Me.pan10_Complete.Controls.Add(Me.lbl10_Title)
        Me.pan10_Complete.Location = New System.Drawing.Point(517, 508)
        Me.pan10_Complete.Name = "pan10_Complete"
        Me.pan10_Complete.Size = New System.Drawing.Size(489, 241)
        Me.pan10_Complete.TabIndex = 46
        Me.pan10_Complete.Visible = False
        '
        'btnCreateSoldTo2
        '
        Me.btnCreateSoldTo2.Location = New System.Drawing.Point(213, 208)
        Me.btnCreateSoldTo2.Name = "btnCreateSoldTo2"
        Me.btnCreateSoldTo2.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateSoldTo2.TabIndex = 0
        Me.btnCreateSoldTo2.Tag = "SoldTo"
        Me.btnCreateSoldTo2.Text = "Create &SoldTo"
        Me.tip.SetToolTip(Me.btnCreateSoldTo2, "Click here to create a customer in Sage using the details from the SoldTo fields" & _
                " on the current active QuoteWerks document")
        Me.btnCreateSoldTo2.UseVisualStyleBackColor = True
        '
        'btnCreateShipTo2
        '
        Me.btnCreateShipTo2.Location = New System.Drawing.Point(303, 208)
        Me.btnCreateShipTo2.Name = "btnCreateShipTo2"
        Me.btnCreateShipTo2.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateShipTo2.TabIndex = 1
        Me.btnCreateShipTo2.Tag = "ShipTo"
        Me.btnCreateShipTo2.Text = "Create S&hipTo"
        Me.tip.SetToolTip(Me.btnCreateShipTo2, "Click here to create a customer in Sage using the details from the ShipTo fields " & _
                "on the current active QuoteWerks document")
        Me.btnCreateShipTo2.UseVisualStyleBackColor = True
        '
        'btnCreateBillTo2
        '
        Me.btnCreateBillTo2.Location = New System.Drawing.Point(393, 208)
        Me.btnCreateBillTo2.Name = "btnCreateBillTo2"
        Me.btnCreateBillTo2.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateBillTo2.TabIndex = 2
        Me.btnCreateBillTo2.Tag = "BillTo"
        Me.btnCreateBillTo2.Text = "Create B&illTo"
        Me.tip.SetToolTip(Me.btnCreateBillTo2, "Click here to create a customer in Sage using the details from the BillTo fields " & _
                "on the current active QuoteWerks document")
        Me.btnCreateBillTo2.UseVisualStyleBackColor = True
        '
        'lbl10_Notes
        '
        Me.lbl10_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl10_Notes.Name = "lbl10_Notes"
        Me.lbl10_Notes.Size = New System.Drawing.Size(468, 209)
        Me.lbl10_Notes.TabIndex = 44
        Me.lbl10_Notes.Text = resources.GetString("lbl10_Notes.Text")
        '
        'lbl10_Title
        '
        Me.lbl10_Title.AutoSize = True
        Me.lbl10_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl10_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl10_Title.Name = "lbl10_Title"
        Me.lbl10_Title.Size = New System.Drawing.Size(78, 16)
        Me.lbl10_Title.TabIndex = 43
        Me.lbl10_Title.Text = "Complete!"
        '
        'pan4_Contact
        '
        Me.pan4_Contact.Controls.Add(Me.txtWebsite)
        Me.pan4_Contact.Controls.Add(Me.Label19)
        Me.pan4_Contact.Controls.Add(Me.Label20)
        Me.pan4_Contact.Controls.Add(Me.txtEMail)
        Me.pan4_Contact.Controls.Add(Me.lbl4_Notes)
        Me.pan4_Contact.Controls.Add(Me.lbl4_Title)
        Me.pan4_Contact.Location = New System.Drawing.Point(517, -1)
        Me.pan4_Contact.Name = "pan4_Contact"
        Me.pan4_Contact.Size = New System.Drawing.Size(474, 241)
        Me.pan4_Contact.TabIndex = 47
        Me.pan4_Contact.Visible = False
        '
        'txtWebsite
        '
        Me.txtWebsite.Location = New System.Drawing.Point(186, 87)
        Me.txtWebsite.MaxLength = 50
        Me.txtWebsite.Name = "txtWebsite"
        Me.txtWebsite.Size = New System.Drawing.Size(238, 20)
        Me.txtWebsite.TabIndex = 3
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label19.Location = New System.Drawing.Point(59, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 13)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "e-Mail"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(59, 90)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "Website"
        '
        'txtEMail
        '
        Me.txtEMail.Location = New System.Drawing.Point(186, 61)
        Me.txtEMail.MaxLength = 50
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(238, 20)
        Me.txtEMail.TabIndex = 2
        '
        'lbl4_Notes
        '
        Me.lbl4_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl4_Notes.Name = "lbl4_Notes"
        Me.lbl4_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl4_Notes.TabIndex = 1
        Me.lbl4_Notes.Text = "Enter the customer's contact information."
        '
        'lbl4_Title
        '
        Me.lbl4_Title.AutoSize = True
        Me.lbl4_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl4_Title.Name = "lbl4_Title"
        Me.lbl4_Title.Size = New System.Drawing.Size(274, 16)
        Me.lbl4_Title.TabIndex = 0
        Me.lbl4_Title.Text = "Enter the customer contact information."
        '
        'pan7_Additional3
        '
        Me.pan7_Additional3.Controls.Add(Me.txtCreditLimit)
        Me.pan7_Additional3.Controls.Add(Me.lblCreditLimit)
        Me.pan7_Additional3.Controls.Add(Me.chkCreditHold)
        Me.pan7_Additional3.Controls.Add(Me.Label5)
        Me.pan7_Additional3.Controls.Add(Me.cboTaxSchedule)
        Me.pan7_Additional3.Controls.Add(Me.lblShipCode)
        Me.pan7_Additional3.Controls.Add(Me.cboShipCode)
        Me.pan7_Additional3.Controls.Add(Me.Label1)
        Me.pan7_Additional3.Controls.Add(Me.cboTermsCode)
        Me.pan7_Additional3.Controls.Add(Me.lbl7_Notes)
        Me.pan7_Additional3.Controls.Add(Me.lbl7_Title)
        Me.pan7_Additional3.Location = New System.Drawing.Point(517, 261)
        Me.pan7_Additional3.Name = "pan7_Additional3"
        Me.pan7_Additional3.Size = New System.Drawing.Size(474, 241)
        Me.pan7_Additional3.TabIndex = 48
        Me.pan7_Additional3.Visible = False
        '
        'txtCreditLimit
        '
        Me.txtCreditLimit.Location = New System.Drawing.Point(186, 140)
        Me.txtCreditLimit.MaxLength = 10
        Me.txtCreditLimit.Name = "txtCreditLimit"
        Me.txtCreditLimit.Size = New System.Drawing.Size(100, 20)
        Me.txtCreditLimit.TabIndex = 27
        Me.txtCreditLimit.Text = "0.00"
        Me.txtCreditLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCreditLimit
        '
        Me.lblCreditLimit.AutoSize = True
        Me.lblCreditLimit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCreditLimit.Location = New System.Drawing.Point(59, 143)
        Me.lblCreditLimit.Name = "lblCreditLimit"
        Me.lblCreditLimit.Size = New System.Drawing.Size(58, 13)
        Me.lblCreditLimit.TabIndex = 26
        Me.lblCreditLimit.Text = "Credit Limit"
        '
        'chkCreditHold
        '
        Me.chkCreditHold.AutoSize = True
        Me.chkCreditHold.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCreditHold.Location = New System.Drawing.Point(292, 142)
        Me.chkCreditHold.Name = "chkCreditHold"
        Me.chkCreditHold.Size = New System.Drawing.Size(78, 17)
        Me.chkCreditHold.TabIndex = 25
        Me.chkCreditHold.Text = "Credit Hold"
        Me.chkCreditHold.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(59, 116)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Tax Schedule"
        '
        'cboTaxSchedule
        '
        Me.cboTaxSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxSchedule.FormattingEnabled = True
        Me.cboTaxSchedule.Location = New System.Drawing.Point(186, 113)
        Me.cboTaxSchedule.Name = "cboTaxSchedule"
        Me.cboTaxSchedule.Size = New System.Drawing.Size(238, 21)
        Me.cboTaxSchedule.TabIndex = 23
        '
        'lblShipCode
        '
        Me.lblShipCode.AutoSize = True
        Me.lblShipCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblShipCode.Location = New System.Drawing.Point(59, 89)
        Me.lblShipCode.Name = "lblShipCode"
        Me.lblShipCode.Size = New System.Drawing.Size(56, 13)
        Me.lblShipCode.TabIndex = 22
        Me.lblShipCode.Text = "Ship Code"
        '
        'cboShipCode
        '
        Me.cboShipCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboShipCode.FormattingEnabled = True
        Me.cboShipCode.Location = New System.Drawing.Point(186, 86)
        Me.cboShipCode.Name = "cboShipCode"
        Me.cboShipCode.Size = New System.Drawing.Size(238, 21)
        Me.cboShipCode.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(59, 63)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Terms Code"
        '
        'cboTermsCode
        '
        Me.cboTermsCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTermsCode.FormattingEnabled = True
        Me.cboTermsCode.Location = New System.Drawing.Point(186, 60)
        Me.cboTermsCode.Name = "cboTermsCode"
        Me.cboTermsCode.Size = New System.Drawing.Size(238, 21)
        Me.cboTermsCode.TabIndex = 19
        '
        'lbl7_Notes
        '
        Me.lbl7_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl7_Notes.Name = "lbl7_Notes"
        Me.lbl7_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl7_Notes.TabIndex = 1
        Me.lbl7_Notes.Text = "Enter the following information for the new customer's account (where applicable)" & _
            "."
        '
        'lbl7_Title
        '
        Me.lbl7_Title.AutoSize = True
        Me.lbl7_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl7_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl7_Title.Name = "lbl7_Title"
        Me.lbl7_Title.Size = New System.Drawing.Size(259, 16)
        Me.lbl7_Title.TabIndex = 0
        Me.lbl7_Title.Text = "Enter additional account information."
        '
        'frmCustomerWizard
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(499, 363)
        Me.Controls.Add(Me.pan7_Additional3)
        Me.Controls.Add(Me.pan4_Contact)
        Me.Controls.Add(Me.pan10_Complete)
        Me.Controls.Add(Me.pan3_Address)
        Me.Controls.Add(Me.pan1_Intro)
        Me.Controls.Add(Me.pan2_Mandatory)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.btnNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmCustomerWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TalsaTo Create Customer Wizard v{0}.{1:0}.{2:0}"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan2_Mandatory.ResumeLayout(False)
        Me.pan2_Mandatory.PerformLayout()
        Me.pan3_Address.ResumeLayout(False)
        Me.pan3_Address.PerformLayout()
        Me.pan1_Intro.ResumeLayout(False)
        Me.pan1_Intro.PerformLayout()
        Me.pan10_Complete.ResumeLayout(False)
        Me.pan10_Complete.PerformLayout()
        Me.pan4_Contact.ResumeLayout(False)
        Me.pan4_Contact.PerformLayout()
        Me.pan7_Additional3.ResumeLayout(False)
        Me.pan7_Additional3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pan2_Mandatory As System.Windows.Forms.Panel
    Friend WithEvents pan3_Address As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lbl3_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl3_Title As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lbl2_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl2_Title As System.Windows.Forms.Label
    Friend WithEvents pan1_Intro As System.Windows.Forms.Panel
    Friend WithEvents lbl1_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl1_Title As System.Windows.Forms.Label
    Friend WithEvents pan10_Complete As System.Windows.Forms.Panel
    Friend WithEvents lbl10_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl10_Title As System.Windows.Forms.Label
    Friend WithEvents tip As System.Windows.Forms.ToolTip
    Friend WithEvents btnCreateBillTo As System.Windows.Forms.Button
    Friend WithEvents btnCreateBillTo2 As System.Windows.Forms.Button
    Friend WithEvents btnCreateSoldTo As System.Windows.Forms.Button
    Friend WithEvents btnCreateShipTo As System.Windows.Forms.Button
    Friend WithEvents btnCreateShipTo2 As System.Windows.Forms.Button
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents btnCreateSoldTo2 As System.Windows.Forms.Button
    Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtZipcode As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents pan4_Contact As System.Windows.Forms.Panel
    Friend WithEvents txtWebsite As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents lbl4_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl4_Title As System.Windows.Forms.Label
    Friend WithEvents pan7_Additional3 As System.Windows.Forms.Panel
    Friend WithEvents lbl7_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl7_Title As System.Windows.Forms.Label
    Friend WithEvents cboState As System.Windows.Forms.ComboBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboTaxSchedule As System.Windows.Forms.ComboBox
    Friend WithEvents lblShipCode As System.Windows.Forms.Label
    Friend WithEvents cboShipCode As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboTermsCode As System.Windows.Forms.ComboBox
    Friend WithEvents txtCreditLimit As System.Windows.Forms.TextBox
    Friend WithEvents lblCreditLimit As System.Windows.Forms.Label
    Friend WithEvents chkCreditHold As System.Windows.Forms.CheckBox
    Friend WithEvents cboARDivision As System.Windows.Forms.ComboBox
    Friend WithEvents lblARDivision As System.Windows.Forms.Label
    Friend WithEvents cboSalesperson As System.Windows.Forms.ComboBox
    Friend WithEvents lblSalesperson As System.Windows.Forms.Label

End Class
