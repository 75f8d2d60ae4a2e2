<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSupplierWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSupplierWizard))
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.pan2_Mandatory = New System.Windows.Forms.Panel
        Me.cboAPDivision = New System.Windows.Forms.ComboBox
        Me.lblAPDivision = New System.Windows.Forms.Label
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lbl2_Notes = New System.Windows.Forms.Label
        Me.lbl2_Title = New System.Windows.Forms.Label
        Me.pan3_Address = New System.Windows.Forms.Panel
        Me.cboState = New System.Windows.Forms.ComboBox
        Me.lblState = New System.Windows.Forms.Label
        Me.txtFax = New System.Windows.Forms.TextBox
        Me.lblFax = New System.Windows.Forms.Label
        Me.txtTelephone = New System.Windows.Forms.TextBox
        Me.lblTelephone = New System.Windows.Forms.Label
        Me.lblCountry = New System.Windows.Forms.Label
        Me.cboCountry = New System.Windows.Forms.ComboBox
        Me.txtCity = New System.Windows.Forms.TextBox
        Me.txtZipcode = New System.Windows.Forms.TextBox
        Me.lblZipcode = New System.Windows.Forms.Label
        Me.txtAddress2 = New System.Windows.Forms.TextBox
        Me.lblAddress1 = New System.Windows.Forms.Label
        Me.lblAddress2 = New System.Windows.Forms.Label
        Me.lblCity = New System.Windows.Forms.Label
        Me.txtAddress3 = New System.Windows.Forms.TextBox
        Me.txtAddress1 = New System.Windows.Forms.TextBox
        Me.lblAddress3 = New System.Windows.Forms.Label
        Me.lbl3_Notes = New System.Windows.Forms.Label
        Me.lbl3_Title = New System.Windows.Forms.Label
        Me.pan1_Intro = New System.Windows.Forms.Panel
        Me.lbl1_Notes = New System.Windows.Forms.Label
        Me.lbl1_Title = New System.Windows.Forms.Label
        Me.pan10_Complete = New System.Windows.Forms.Panel
        Me.lbl10_Notes = New System.Windows.Forms.Label
        Me.lbl10_Title = New System.Windows.Forms.Label
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.pan4_Contact = New System.Windows.Forms.Panel
        Me.txtWebsite = New System.Windows.Forms.TextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.lblWebsite = New System.Windows.Forms.Label
        Me.txtEMail = New System.Windows.Forms.TextBox
        Me.lbl4_Notes = New System.Windows.Forms.Label
        Me.lbl4_Title = New System.Windows.Forms.Label
        Me.pan7_Additional3 = New System.Windows.Forms.Panel
        Me.chkExemptNo = New System.Windows.Forms.CheckBox
        Me.chkHoldPayment = New System.Windows.Forms.CheckBox
        Me.chkCreditCard = New System.Windows.Forms.CheckBox
        Me.txtReference = New System.Windows.Forms.TextBox
        Me.chkTemporary = New System.Windows.Forms.CheckBox
        Me.lblTaxSchedule = New System.Windows.Forms.Label
        Me.cboTaxSchedule = New System.Windows.Forms.ComboBox
        Me.lblReference = New System.Windows.Forms.Label
        Me.lblTermsCode = New System.Windows.Forms.Label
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
        Me.pan2_Mandatory.Controls.Add(Me.cboAPDivision)
        Me.pan2_Mandatory.Controls.Add(Me.lblAPDivision)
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
        'cboAPDivision
        '
        Me.cboAPDivision.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAPDivision.DropDownWidth = 150
        Me.cboAPDivision.FormattingEnabled = True
        Me.cboAPDivision.Location = New System.Drawing.Point(185, 164)
        Me.cboAPDivision.Name = "cboAPDivision"
        Me.cboAPDivision.Size = New System.Drawing.Size(100, 21)
        Me.cboAPDivision.TabIndex = 25
        '
        'lblAPDivision
        '
        Me.lblAPDivision.AutoSize = True
        Me.lblAPDivision.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAPDivision.Location = New System.Drawing.Point(58, 167)
        Me.lblAPDivision.Name = "lblAPDivision"
        Me.lblAPDivision.Size = New System.Drawing.Size(66, 13)
        Me.lblAPDivision.TabIndex = 24
        Me.lblAPDivision.Text = "A/P Division"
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
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(58, 141)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(81, 13)
        Me.lblCode.TabIndex = 15
        Me.lblCode.Text = "Vendor Number"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(58, 115)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(72, 13)
        Me.lblName.TabIndex = 14
        Me.lblName.Text = "Vendor Name"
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
        Me.lbl2_Title.Size = New System.Drawing.Size(451, 16)
        Me.lbl2_Title.TabIndex = 12
        Me.lbl2_Title.Text = "Enter the for mandatory information to create the vendor in Sage."
        '
        'pan3_Address
        '
        Me.pan3_Address.Controls.Add(Me.cboState)
        Me.pan3_Address.Controls.Add(Me.lblState)
        Me.pan3_Address.Controls.Add(Me.txtFax)
        Me.pan3_Address.Controls.Add(Me.lblFax)
        Me.pan3_Address.Controls.Add(Me.txtTelephone)
        Me.pan3_Address.Controls.Add(Me.lblTelephone)
        Me.pan3_Address.Controls.Add(Me.lblCountry)
        Me.pan3_Address.Controls.Add(Me.cboCountry)
        Me.pan3_Address.Controls.Add(Me.txtCity)
        Me.pan3_Address.Controls.Add(Me.txtZipcode)
        Me.pan3_Address.Controls.Add(Me.lblZipcode)
        Me.pan3_Address.Controls.Add(Me.txtAddress2)
        Me.pan3_Address.Controls.Add(Me.lblAddress1)
        Me.pan3_Address.Controls.Add(Me.lblAddress2)
        Me.pan3_Address.Controls.Add(Me.lblCity)
        Me.pan3_Address.Controls.Add(Me.txtAddress3)
        Me.pan3_Address.Controls.Add(Me.txtAddress1)
        Me.pan3_Address.Controls.Add(Me.lblAddress3)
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
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblState.Location = New System.Drawing.Point(59, 140)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(32, 13)
        Me.lblState.TabIndex = 22
        Me.lblState.Text = "State"
        '
        'txtFax
        '
        Me.txtFax.Location = New System.Drawing.Point(186, 216)
        Me.txtFax.MaxLength = 17
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(238, 20)
        Me.txtFax.TabIndex = 7
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFax.Location = New System.Drawing.Point(59, 219)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(24, 13)
        Me.lblFax.TabIndex = 21
        Me.lblFax.Text = "Fax"
        '
        'txtTelephone
        '
        Me.txtTelephone.Location = New System.Drawing.Point(186, 190)
        Me.txtTelephone.MaxLength = 17
        Me.txtTelephone.Name = "txtTelephone"
        Me.txtTelephone.Size = New System.Drawing.Size(238, 20)
        Me.txtTelephone.TabIndex = 7
        '
        'lblTelephone
        '
        Me.lblTelephone.AutoSize = True
        Me.lblTelephone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTelephone.Location = New System.Drawing.Point(59, 193)
        Me.lblTelephone.Name = "lblTelephone"
        Me.lblTelephone.Size = New System.Drawing.Size(58, 13)
        Me.lblTelephone.TabIndex = 19
        Me.lblTelephone.Text = "Telephone"
        '
        'lblCountry
        '
        Me.lblCountry.AutoSize = True
        Me.lblCountry.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCountry.Location = New System.Drawing.Point(59, 166)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(43, 13)
        Me.lblCountry.TabIndex = 18
        Me.lblCountry.Text = "Country"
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
        'lblZipcode
        '
        Me.lblZipcode.AutoSize = True
        Me.lblZipcode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblZipcode.Location = New System.Drawing.Point(268, 141)
        Me.lblZipcode.Name = "lblZipcode"
        Me.lblZipcode.Size = New System.Drawing.Size(46, 13)
        Me.lblZipcode.TabIndex = 14
        Me.lblZipcode.Text = "Zipcode"
        '
        'txtAddress2
        '
        Me.txtAddress2.Location = New System.Drawing.Point(186, 80)
        Me.txtAddress2.MaxLength = 30
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(238, 20)
        Me.txtAddress2.TabIndex = 1
        '
        'lblAddress1
        '
        Me.lblAddress1.AutoSize = True
        Me.lblAddress1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddress1.Location = New System.Drawing.Point(59, 64)
        Me.lblAddress1.Name = "lblAddress1"
        Me.lblAddress1.Size = New System.Drawing.Size(54, 13)
        Me.lblAddress1.TabIndex = 12
        Me.lblAddress1.Text = "Address 1"
        '
        'lblAddress2
        '
        Me.lblAddress2.AutoSize = True
        Me.lblAddress2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddress2.Location = New System.Drawing.Point(59, 83)
        Me.lblAddress2.Name = "lblAddress2"
        Me.lblAddress2.Size = New System.Drawing.Size(54, 13)
        Me.lblAddress2.TabIndex = 10
        Me.lblAddress2.Text = "Address 2"
        '
        'lblCity
        '
        Me.lblCity.AutoSize = True
        Me.lblCity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCity.Location = New System.Drawing.Point(59, 121)
        Me.lblCity.Name = "lblCity"
        Me.lblCity.Size = New System.Drawing.Size(24, 13)
        Me.lblCity.TabIndex = 6
        Me.lblCity.Text = "City"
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
        'lblAddress3
        '
        Me.lblAddress3.AutoSize = True
        Me.lblAddress3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAddress3.Location = New System.Drawing.Point(59, 102)
        Me.lblAddress3.Name = "lblAddress3"
        Me.lblAddress3.Size = New System.Drawing.Size(54, 13)
        Me.lblAddress3.TabIndex = 3
        Me.lblAddress3.Text = "Address 3"
        '
        'lbl3_Notes
        '
        Me.lbl3_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl3_Notes.Name = "lbl3_Notes"
        Me.lbl3_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl3_Notes.TabIndex = 1
        Me.lbl3_Notes.Text = "Enter the vendor's address, telephone and fax details."
        '
        'lbl3_Title
        '
        Me.lbl3_Title.AutoSize = True
        Me.lbl3_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl3_Title.Name = "lbl3_Title"
        Me.lbl3_Title.Size = New System.Drawing.Size(237, 16)
        Me.lbl3_Title.TabIndex = 0
        Me.lbl3_Title.Text = "Enter the vendor address details."
        '
        'pan1_Intro
        '
        Me.pan1_Intro.Controls.Add(Me.lbl1_Notes)
        Me.pan1_Intro.Controls.Add(Me.lbl1_Title)
        Me.pan1_Intro.Location = New System.Drawing.Point(10, 80)
        Me.pan1_Intro.Name = "pan1_Intro"
        Me.pan1_Intro.Size = New System.Drawing.Size(489, 241)
        Me.pan1_Intro.TabIndex = 43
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
        Me.lbl1_Title.Size = New System.Drawing.Size(349, 16)
        Me.lbl1_Title.TabIndex = 43
        Me.lbl1_Title.Text = "Welcome to the TalsaTo Create Vendor Wizard."
        '
        'pan10_Complete
        '
        Me.pan10_Complete.Controls.Add(Me.lbl10_Notes)
        Me.pan10_Complete.Controls.Add(Me.lbl10_Title)
        Me.pan10_Complete.Location = New System.Drawing.Point(517, 508)
        Me.pan10_Complete.Name = "pan10_Complete"
        Me.pan10_Complete.Size = New System.Drawing.Size(489, 241)
        Me.pan10_Complete.TabIndex = 46
        Me.pan10_Complete.Visible = False
        '
        'lbl10_Notes
        '
        Me.lbl10_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl10_Notes.Name = "lbl10_Notes"
        Me.lbl10_Notes.Size = New System.Drawing.Size(468, 209)
        Me.lbl10_Notes.TabIndex = 44
        Me.lbl10_Notes.Text = "You have successfully entered details for your new vendor. Select Finish and the " & _
            "new vendor will be created in Sage MAS."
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
        Me.pan4_Contact.Controls.Add(Me.lblEmail)
        Me.pan4_Contact.Controls.Add(Me.lblWebsite)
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
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEmail.Location = New System.Drawing.Point(59, 64)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(35, 13)
        Me.lblEmail.TabIndex = 12
        Me.lblEmail.Text = "e-Mail"
        '
        'lblWebsite
        '
        Me.lblWebsite.AutoSize = True
        Me.lblWebsite.Location = New System.Drawing.Point(59, 90)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Size = New System.Drawing.Size(46, 13)
        Me.lblWebsite.TabIndex = 10
        Me.lblWebsite.Text = "Website"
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
        Me.lbl4_Notes.Text = "Enter the vendor's contact information."
        '
        'lbl4_Title
        '
        Me.lbl4_Title.AutoSize = True
        Me.lbl4_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl4_Title.Name = "lbl4_Title"
        Me.lbl4_Title.Size = New System.Drawing.Size(259, 16)
        Me.lbl4_Title.TabIndex = 0
        Me.lbl4_Title.Text = "Enter the vendor contact information."
        '
        'pan7_Additional3
        '
        Me.pan7_Additional3.Controls.Add(Me.chkExemptNo)
        Me.pan7_Additional3.Controls.Add(Me.chkHoldPayment)
        Me.pan7_Additional3.Controls.Add(Me.chkCreditCard)
        Me.pan7_Additional3.Controls.Add(Me.txtReference)
        Me.pan7_Additional3.Controls.Add(Me.chkTemporary)
        Me.pan7_Additional3.Controls.Add(Me.lblTaxSchedule)
        Me.pan7_Additional3.Controls.Add(Me.cboTaxSchedule)
        Me.pan7_Additional3.Controls.Add(Me.lblReference)
        Me.pan7_Additional3.Controls.Add(Me.lblTermsCode)
        Me.pan7_Additional3.Controls.Add(Me.cboTermsCode)
        Me.pan7_Additional3.Controls.Add(Me.lbl7_Notes)
        Me.pan7_Additional3.Controls.Add(Me.lbl7_Title)
        Me.pan7_Additional3.Location = New System.Drawing.Point(517, 261)
        Me.pan7_Additional3.Name = "pan7_Additional3"
        Me.pan7_Additional3.Size = New System.Drawing.Size(474, 241)
        Me.pan7_Additional3.TabIndex = 48
        Me.pan7_Additional3.Visible = False
        '
        'chkExemptNo
        '
        Me.chkExemptNo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExemptNo.Location = New System.Drawing.Point(58, 182)
        Me.chkExemptNo.Name = "chkExemptNo"
        Me.chkExemptNo.Size = New System.Drawing.Size(142, 17)
        Me.chkExemptNo.TabIndex = 5
        Me.chkExemptNo.Text = "Exemption No. On File"
        Me.chkExemptNo.UseVisualStyleBackColor = True
        '
        'chkHoldPayment
        '
        Me.chkHoldPayment.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkHoldPayment.Location = New System.Drawing.Point(58, 159)
        Me.chkHoldPayment.Name = "chkHoldPayment"
        Me.chkHoldPayment.Size = New System.Drawing.Size(142, 17)
        Me.chkHoldPayment.TabIndex = 4
        Me.chkHoldPayment.Text = "Hold Payment"
        Me.chkHoldPayment.UseVisualStyleBackColor = True
        '
        'chkCreditCard
        '
        Me.chkCreditCard.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCreditCard.Location = New System.Drawing.Point(58, 136)
        Me.chkCreditCard.Name = "chkCreditCard"
        Me.chkCreditCard.Size = New System.Drawing.Size(142, 17)
        Me.chkCreditCard.TabIndex = 3
        Me.chkCreditCard.Text = "Credit Card Vendor"
        Me.chkCreditCard.UseVisualStyleBackColor = True
        '
        'txtReference
        '
        Me.txtReference.Location = New System.Drawing.Point(186, 87)
        Me.txtReference.MaxLength = 15
        Me.txtReference.Name = "txtReference"
        Me.txtReference.Size = New System.Drawing.Size(238, 20)
        Me.txtReference.TabIndex = 1
        '
        'chkTemporary
        '
        Me.chkTemporary.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkTemporary.Location = New System.Drawing.Point(58, 113)
        Me.chkTemporary.Name = "chkTemporary"
        Me.chkTemporary.Size = New System.Drawing.Size(142, 17)
        Me.chkTemporary.TabIndex = 2
        Me.chkTemporary.Text = "Temporary Vendor"
        Me.chkTemporary.UseVisualStyleBackColor = True
        '
        'lblTaxSchedule
        '
        Me.lblTaxSchedule.AutoSize = True
        Me.lblTaxSchedule.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTaxSchedule.Location = New System.Drawing.Point(59, 208)
        Me.lblTaxSchedule.Name = "lblTaxSchedule"
        Me.lblTaxSchedule.Size = New System.Drawing.Size(73, 13)
        Me.lblTaxSchedule.TabIndex = 24
        Me.lblTaxSchedule.Text = "Tax Schedule"
        '
        'cboTaxSchedule
        '
        Me.cboTaxSchedule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaxSchedule.FormattingEnabled = True
        Me.cboTaxSchedule.Location = New System.Drawing.Point(186, 205)
        Me.cboTaxSchedule.Name = "cboTaxSchedule"
        Me.cboTaxSchedule.Size = New System.Drawing.Size(238, 21)
        Me.cboTaxSchedule.TabIndex = 6
        '
        'lblReference
        '
        Me.lblReference.AutoSize = True
        Me.lblReference.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReference.Location = New System.Drawing.Point(59, 89)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Size = New System.Drawing.Size(57, 13)
        Me.lblReference.TabIndex = 22
        Me.lblReference.Text = "Reference"
        '
        'lblTermsCode
        '
        Me.lblTermsCode.AutoSize = True
        Me.lblTermsCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTermsCode.Location = New System.Drawing.Point(59, 63)
        Me.lblTermsCode.Name = "lblTermsCode"
        Me.lblTermsCode.Size = New System.Drawing.Size(64, 13)
        Me.lblTermsCode.TabIndex = 20
        Me.lblTermsCode.Text = "Terms Code"
        '
        'cboTermsCode
        '
        Me.cboTermsCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTermsCode.FormattingEnabled = True
        Me.cboTermsCode.Location = New System.Drawing.Point(186, 60)
        Me.cboTermsCode.Name = "cboTermsCode"
        Me.cboTermsCode.Size = New System.Drawing.Size(238, 21)
        Me.cboTermsCode.TabIndex = 0
        '
        'lbl7_Notes
        '
        Me.lbl7_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl7_Notes.Name = "lbl7_Notes"
        Me.lbl7_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl7_Notes.TabIndex = 1
        Me.lbl7_Notes.Text = "Enter the following information for the new vendor's account (where applicable)."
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
        'frmSupplierWizard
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
        Me.Name = "frmSupplierWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TalsaTo Create Vendor Wizard v{0}.{1:0}.{2:0}"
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
    Friend WithEvents lblAddress1 As System.Windows.Forms.Label
    Friend WithEvents lblAddress2 As System.Windows.Forms.Label
    Friend WithEvents lblCity As System.Windows.Forms.Label
    Friend WithEvents txtAddress3 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress3 As System.Windows.Forms.Label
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
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents cboCountry As System.Windows.Forms.ComboBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents txtZipcode As System.Windows.Forms.TextBox
    Friend WithEvents lblZipcode As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents txtTelephone As System.Windows.Forms.TextBox
    Friend WithEvents lblTelephone As System.Windows.Forms.Label
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents pan4_Contact As System.Windows.Forms.Panel
    Friend WithEvents txtWebsite As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblWebsite As System.Windows.Forms.Label
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents lbl4_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl4_Title As System.Windows.Forms.Label
    Friend WithEvents pan7_Additional3 As System.Windows.Forms.Panel
    Friend WithEvents lbl7_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl7_Title As System.Windows.Forms.Label
    Friend WithEvents cboState As System.Windows.Forms.ComboBox
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents lblTaxSchedule As System.Windows.Forms.Label
    Friend WithEvents cboTaxSchedule As System.Windows.Forms.ComboBox
    Friend WithEvents lblReference As System.Windows.Forms.Label
    Friend WithEvents lblTermsCode As System.Windows.Forms.Label
    Friend WithEvents cboTermsCode As System.Windows.Forms.ComboBox
    Friend WithEvents chkTemporary As System.Windows.Forms.CheckBox
    Friend WithEvents cboAPDivision As System.Windows.Forms.ComboBox
    Friend WithEvents lblAPDivision As System.Windows.Forms.Label
    Friend WithEvents txtReference As System.Windows.Forms.TextBox
    Friend WithEvents chkExemptNo As System.Windows.Forms.CheckBox
    Friend WithEvents chkHoldPayment As System.Windows.Forms.CheckBox
    Friend WithEvents chkCreditCard As System.Windows.Forms.CheckBox

End Class
