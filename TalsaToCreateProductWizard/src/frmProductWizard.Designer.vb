<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProductWizard))
        Me.btnFinish = New System.Windows.Forms.Button
        Me.btnNext = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.pan2_DescAndCode = New System.Windows.Forms.Panel
        Me.chkUseInSO = New System.Windows.Forms.CheckBox
        Me.chkUseInPO = New System.Windows.Forms.CheckBox
        Me.chkUseInBM = New System.Windows.Forms.CheckBox
        Me.chkUseInAR = New System.Windows.Forms.CheckBox
        Me.txtCode = New System.Windows.Forms.TextBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbl2_Notes = New System.Windows.Forms.Label
        Me.lbl2_Title = New System.Windows.Forms.Label
        Me.pan3_Details = New System.Windows.Forms.Panel
        Me.cboPurchaseUoM = New System.Windows.Forms.ComboBox
        Me.cboSalesUoM = New System.Windows.Forms.ComboBox
        Me.lblSalesUoM = New System.Windows.Forms.Label
        Me.lblPurchaseUoM = New System.Windows.Forms.Label
        Me.cboStandardUoM = New System.Windows.Forms.ComboBox
        Me.lblStandardUoM = New System.Windows.Forms.Label
        Me.txtVolume = New System.Windows.Forms.TextBox
        Me.lblVolume = New System.Windows.Forms.Label
        Me.txtWeight = New System.Windows.Forms.TextBox
        Me.lblWeight = New System.Windows.Forms.Label
        Me.cboProcurement = New System.Windows.Forms.ComboBox
        Me.lblProcurement = New System.Windows.Forms.Label
        Me.txtInventoryCycle = New System.Windows.Forms.TextBox
        Me.lblInventoryCycle = New System.Windows.Forms.Label
        Me.cboValuation = New System.Windows.Forms.ComboBox
        Me.cboProductLine = New System.Windows.Forms.ComboBox
        Me.lblProductLine = New System.Windows.Forms.Label
        Me.cboProductType = New System.Windows.Forms.ComboBox
        Me.lblProductType = New System.Windows.Forms.Label
        Me.lblValuation = New System.Windows.Forms.Label
        Me.lbl3_Notes = New System.Windows.Forms.Label
        Me.lbl3_Title = New System.Windows.Forms.Label
        Me.pan4_SalesDetails = New System.Windows.Forms.Panel
        Me.cboPurchaseTaxClass = New System.Windows.Forms.ComboBox
        Me.lblPurchaseTaxClass = New System.Windows.Forms.Label
        Me.txtStandardCost = New System.Windows.Forms.TextBox
        Me.lblStandardCost = New System.Windows.Forms.Label
        Me.txtStandardPrice = New System.Windows.Forms.TextBox
        Me.lblStandardPrice = New System.Windows.Forms.Label
        Me.txtRetailPrice = New System.Windows.Forms.TextBox
        Me.lblRetailPrice = New System.Windows.Forms.Label
        Me.cboSalesTaxClass = New System.Windows.Forms.ComboBox
        Me.lblSalesTaxClass = New System.Windows.Forms.Label
        Me.cboDefaultWarehouse = New System.Windows.Forms.ComboBox
        Me.lblDefaultWarehouse = New System.Windows.Forms.Label
        Me.cboRestockMethod = New System.Windows.Forms.ComboBox
        Me.lblRestockMethod = New System.Windows.Forms.Label
        Me.cboWarrantyCode = New System.Windows.Forms.ComboBox
        Me.lblWarrantyCode = New System.Windows.Forms.Label
        Me.cboPrimaryVendor = New System.Windows.Forms.ComboBox
        Me.cboPriceCode = New System.Windows.Forms.ComboBox
        Me.lblPrimaryVendor = New System.Windows.Forms.Label
        Me.lblPriceCode = New System.Windows.Forms.Label
        Me.lbl4_Notes = New System.Windows.Forms.Label
        Me.lbl4_Title = New System.Windows.Forms.Label
        Me.pan1_Intro = New System.Windows.Forms.Panel
        Me.btnCreateAll = New System.Windows.Forms.Button
        Me.lbl1_Notes = New System.Windows.Forms.Label
        Me.lbl1_Title = New System.Windows.Forms.Label
        Me.pan5_PurchaseDetails = New System.Windows.Forms.Panel
        Me.chkReturns = New System.Windows.Forms.CheckBox
        Me.chkSetupCharge = New System.Windows.Forms.CheckBox
        Me.chkPlannedByMRP = New System.Windows.Forms.CheckBox
        Me.chkAllocateLandedCost = New System.Windows.Forms.CheckBox
        Me.chkDropShip = New System.Windows.Forms.CheckBox
        Me.chkCalculateCommission = New System.Windows.Forms.CheckBox
        Me.chkConfirmCostIncr = New System.Windows.Forms.CheckBox
        Me.chkPrintReceiptLabels = New System.Windows.Forms.CheckBox
        Me.chkPostToGLByDivision = New System.Windows.Forms.CheckBox
        Me.chkTradeDiscount = New System.Windows.Forms.CheckBox
        Me.chkBackOrders = New System.Windows.Forms.CheckBox
        Me.lbl5_Notes = New System.Windows.Forms.Label
        Me.lbl5_Title = New System.Windows.Forms.Label
        Me.pan7_Complete = New System.Windows.Forms.Panel
        Me.btnCreateAll2 = New System.Windows.Forms.Button
        Me.lbl7_Notes = New System.Windows.Forms.Label
        Me.lbl7_Title = New System.Windows.Forms.Label
        Me.tip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pan2_DescAndCode.SuspendLayout()
        Me.pan3_Details.SuspendLayout()
        Me.pan4_SalesDetails.SuspendLayout()
        Me.pan1_Intro.SuspendLayout()
        Me.pan5_PurchaseDetails.SuspendLayout()
        Me.pan7_Complete.SuspendLayout()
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
        'pan2_DescAndCode
        '
        Me.pan2_DescAndCode.Controls.Add(Me.chkUseInSO)
        Me.pan2_DescAndCode.Controls.Add(Me.chkUseInPO)
        Me.pan2_DescAndCode.Controls.Add(Me.chkUseInBM)
        Me.pan2_DescAndCode.Controls.Add(Me.chkUseInAR)
        Me.pan2_DescAndCode.Controls.Add(Me.txtCode)
        Me.pan2_DescAndCode.Controls.Add(Me.txtDescription)
        Me.pan2_DescAndCode.Controls.Add(Me.Label4)
        Me.pan2_DescAndCode.Controls.Add(Me.Label3)
        Me.pan2_DescAndCode.Controls.Add(Me.lbl2_Notes)
        Me.pan2_DescAndCode.Controls.Add(Me.lbl2_Title)
        Me.pan2_DescAndCode.Location = New System.Drawing.Point(517, 12)
        Me.pan2_DescAndCode.Name = "pan2_DescAndCode"
        Me.pan2_DescAndCode.Size = New System.Drawing.Size(474, 241)
        Me.pan2_DescAndCode.TabIndex = 38
        Me.pan2_DescAndCode.Visible = False
        '
        'chkUseInSO
        '
        Me.chkUseInSO.AutoSize = True
        Me.chkUseInSO.Checked = True
        Me.chkUseInSO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseInSO.Enabled = False
        Me.chkUseInSO.Location = New System.Drawing.Point(185, 187)
        Me.chkUseInSO.Name = "chkUseInSO"
        Me.chkUseInSO.Size = New System.Drawing.Size(80, 17)
        Me.chkUseInSO.TabIndex = 3
        Me.chkUseInSO.Text = "Use In S/O"
        Me.chkUseInSO.UseVisualStyleBackColor = True
        '
        'chkUseInPO
        '
        Me.chkUseInPO.AutoSize = True
        Me.chkUseInPO.Checked = True
        Me.chkUseInPO.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseInPO.Enabled = False
        Me.chkUseInPO.Location = New System.Drawing.Point(185, 164)
        Me.chkUseInPO.Name = "chkUseInPO"
        Me.chkUseInPO.Size = New System.Drawing.Size(80, 17)
        Me.chkUseInPO.TabIndex = 2
        Me.chkUseInPO.Text = "Use In P/O"
        Me.chkUseInPO.UseVisualStyleBackColor = True
        '
        'chkUseInBM
        '
        Me.chkUseInBM.AutoSize = True
        Me.chkUseInBM.Checked = True
        Me.chkUseInBM.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseInBM.Enabled = False
        Me.chkUseInBM.Location = New System.Drawing.Point(284, 164)
        Me.chkUseInBM.Name = "chkUseInBM"
        Me.chkUseInBM.Size = New System.Drawing.Size(81, 17)
        Me.chkUseInBM.TabIndex = 4
        Me.chkUseInBM.Text = "Use In B/M"
        Me.chkUseInBM.UseVisualStyleBackColor = True
        '
        'chkUseInAR
        '
        Me.chkUseInAR.AutoSize = True
        Me.chkUseInAR.Enabled = False
        Me.chkUseInAR.Location = New System.Drawing.Point(284, 187)
        Me.chkUseInAR.Name = "chkUseInAR"
        Me.chkUseInAR.Size = New System.Drawing.Size(80, 17)
        Me.chkUseInAR.TabIndex = 5
        Me.chkUseInAR.Text = "Use In A/R"
        Me.chkUseInAR.UseVisualStyleBackColor = True
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(185, 138)
        Me.txtCode.MaxLength = 15
        Me.txtCode.Name = "txtCode"
        Me.txtCode.Size = New System.Drawing.Size(100, 20)
        Me.txtCode.TabIndex = 1
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(185, 112)
        Me.txtDescription.MaxLength = 30
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(238, 20)
        Me.txtDescription.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label4.Location = New System.Drawing.Point(58, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Code"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Location = New System.Drawing.Point(58, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Description"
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
        Me.lbl2_Title.Size = New System.Drawing.Size(455, 16)
        Me.lbl2_Title.TabIndex = 12
        Me.lbl2_Title.Text = "Enter the for mandatory information to create the product in Sage."
        '
        'pan3_Details
        '
        Me.pan3_Details.Controls.Add(Me.cboPurchaseUoM)
        Me.pan3_Details.Controls.Add(Me.cboSalesUoM)
        Me.pan3_Details.Controls.Add(Me.lblSalesUoM)
        Me.pan3_Details.Controls.Add(Me.lblPurchaseUoM)
        Me.pan3_Details.Controls.Add(Me.cboStandardUoM)
        Me.pan3_Details.Controls.Add(Me.lblStandardUoM)
        Me.pan3_Details.Controls.Add(Me.txtVolume)
        Me.pan3_Details.Controls.Add(Me.lblVolume)
        Me.pan3_Details.Controls.Add(Me.txtWeight)
        Me.pan3_Details.Controls.Add(Me.lblWeight)
        Me.pan3_Details.Controls.Add(Me.cboProcurement)
        Me.pan3_Details.Controls.Add(Me.lblProcurement)
        Me.pan3_Details.Controls.Add(Me.txtInventoryCycle)
        Me.pan3_Details.Controls.Add(Me.lblInventoryCycle)
        Me.pan3_Details.Controls.Add(Me.cboValuation)
        Me.pan3_Details.Controls.Add(Me.cboProductLine)
        Me.pan3_Details.Controls.Add(Me.lblProductLine)
        Me.pan3_Details.Controls.Add(Me.cboProductType)
        Me.pan3_Details.Controls.Add(Me.lblProductType)
        Me.pan3_Details.Controls.Add(Me.lblValuation)
        Me.pan3_Details.Controls.Add(Me.lbl3_Notes)
        Me.pan3_Details.Controls.Add(Me.lbl3_Title)
        Me.pan3_Details.Location = New System.Drawing.Point(514, 522)
        Me.pan3_Details.Name = "pan3_Details"
        Me.pan3_Details.Size = New System.Drawing.Size(474, 241)
        Me.pan3_Details.TabIndex = 40
        Me.pan3_Details.Visible = False
        '
        'cboPurchaseUoM
        '
        Me.cboPurchaseUoM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPurchaseUoM.DropDownWidth = 100
        Me.cboPurchaseUoM.FormattingEnabled = True
        Me.cboPurchaseUoM.Location = New System.Drawing.Point(351, 113)
        Me.cboPurchaseUoM.Name = "cboPurchaseUoM"
        Me.cboPurchaseUoM.Size = New System.Drawing.Size(100, 21)
        Me.cboPurchaseUoM.TabIndex = 5
        '
        'cboSalesUoM
        '
        Me.cboSalesUoM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalesUoM.DropDownWidth = 100
        Me.cboSalesUoM.FormattingEnabled = True
        Me.cboSalesUoM.Items.AddRange(New Object() {"Stock Item", "Non-stock Item", "Service Item"})
        Me.cboSalesUoM.Location = New System.Drawing.Point(351, 140)
        Me.cboSalesUoM.Name = "cboSalesUoM"
        Me.cboSalesUoM.Size = New System.Drawing.Size(100, 21)
        Me.cboSalesUoM.TabIndex = 6
        '
        'lblSalesUoM
        '
        Me.lblSalesUoM.AutoSize = True
        Me.lblSalesUoM.Location = New System.Drawing.Point(250, 142)
        Me.lblSalesUoM.Name = "lblSalesUoM"
        Me.lblSalesUoM.Size = New System.Drawing.Size(58, 13)
        Me.lblSalesUoM.TabIndex = 48
        Me.lblSalesUoM.Text = "Sales U/M"
        '
        'lblPurchaseUoM
        '
        Me.lblPurchaseUoM.AutoSize = True
        Me.lblPurchaseUoM.Location = New System.Drawing.Point(250, 116)
        Me.lblPurchaseUoM.Name = "lblPurchaseUoM"
        Me.lblPurchaseUoM.Size = New System.Drawing.Size(77, 13)
        Me.lblPurchaseUoM.TabIndex = 47
        Me.lblPurchaseUoM.Text = "Purchase U/M"
        '
        'cboStandardUoM
        '
        Me.cboStandardUoM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStandardUoM.DropDownWidth = 100
        Me.cboStandardUoM.FormattingEnabled = True
        Me.cboStandardUoM.Location = New System.Drawing.Point(351, 86)
        Me.cboStandardUoM.Name = "cboStandardUoM"
        Me.cboStandardUoM.Size = New System.Drawing.Size(100, 21)
        Me.cboStandardUoM.TabIndex = 4
        '
        'lblStandardUoM
        '
        Me.lblStandardUoM.AutoSize = True
        Me.lblStandardUoM.Location = New System.Drawing.Point(250, 89)
        Me.lblStandardUoM.Name = "lblStandardUoM"
        Me.lblStandardUoM.Size = New System.Drawing.Size(75, 13)
        Me.lblStandardUoM.TabIndex = 46
        Me.lblStandardUoM.Text = "Standard U/M"
        '
        'txtVolume
        '
        Me.txtVolume.Location = New System.Drawing.Point(351, 192)
        Me.txtVolume.MaxLength = 9
        Me.txtVolume.Name = "txtVolume"
        Me.txtVolume.Size = New System.Drawing.Size(100, 20)
        Me.txtVolume.TabIndex = 8
        Me.txtVolume.Text = "0.0000"
        Me.txtVolume.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblVolume
        '
        Me.lblVolume.AutoSize = True
        Me.lblVolume.Location = New System.Drawing.Point(250, 195)
        Me.lblVolume.Name = "lblVolume"
        Me.lblVolume.Size = New System.Drawing.Size(42, 13)
        Me.lblVolume.TabIndex = 43
        Me.lblVolume.Text = "Volume"
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(351, 166)
        Me.txtWeight.MaxLength = 10
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Size = New System.Drawing.Size(100, 20)
        Me.txtWeight.TabIndex = 7
        '
        'lblWeight
        '
        Me.lblWeight.AutoSize = True
        Me.lblWeight.Location = New System.Drawing.Point(250, 169)
        Me.lblWeight.Name = "lblWeight"
        Me.lblWeight.Size = New System.Drawing.Size(41, 13)
        Me.lblWeight.TabIndex = 41
        Me.lblWeight.Text = "Weight"
        '
        'cboProcurement
        '
        Me.cboProcurement.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcurement.FormattingEnabled = True
        Me.cboProcurement.Items.AddRange(New Object() {"Buy", "Make", "Subcontract"})
        Me.cboProcurement.Location = New System.Drawing.Point(141, 166)
        Me.cboProcurement.Name = "cboProcurement"
        Me.cboProcurement.Size = New System.Drawing.Size(100, 21)
        Me.cboProcurement.TabIndex = 3
        '
        'lblProcurement
        '
        Me.lblProcurement.AutoSize = True
        Me.lblProcurement.Location = New System.Drawing.Point(12, 169)
        Me.lblProcurement.Name = "lblProcurement"
        Me.lblProcurement.Size = New System.Drawing.Size(94, 13)
        Me.lblProcurement.TabIndex = 39
        Me.lblProcurement.Text = "Procurement Type"
        '
        'txtInventoryCycle
        '
        Me.txtInventoryCycle.Location = New System.Drawing.Point(351, 218)
        Me.txtInventoryCycle.MaxLength = 1
        Me.txtInventoryCycle.Name = "txtInventoryCycle"
        Me.txtInventoryCycle.Size = New System.Drawing.Size(100, 20)
        Me.txtInventoryCycle.TabIndex = 9
        '
        'lblInventoryCycle
        '
        Me.lblInventoryCycle.AutoSize = True
        Me.lblInventoryCycle.Location = New System.Drawing.Point(250, 221)
        Me.lblInventoryCycle.Name = "lblInventoryCycle"
        Me.lblInventoryCycle.Size = New System.Drawing.Size(80, 13)
        Me.lblInventoryCycle.TabIndex = 17
        Me.lblInventoryCycle.Text = "Inventory Cycle"
        '
        'cboValuation
        '
        Me.cboValuation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboValuation.FormattingEnabled = True
        Me.cboValuation.Items.AddRange(New Object() {"Standard", "Average", "FIFO", "LIFO", "Lot", "Serial"})
        Me.cboValuation.Location = New System.Drawing.Point(141, 139)
        Me.cboValuation.Name = "cboValuation"
        Me.cboValuation.Size = New System.Drawing.Size(100, 21)
        Me.cboValuation.TabIndex = 2
        '
        'cboProductLine
        '
        Me.cboProductLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProductLine.DropDownWidth = 200
        Me.cboProductLine.FormattingEnabled = True
        Me.cboProductLine.Location = New System.Drawing.Point(141, 86)
        Me.cboProductLine.Name = "cboProductLine"
        Me.cboProductLine.Size = New System.Drawing.Size(100, 21)
        Me.cboProductLine.TabIndex = 0
        '
        'lblProductLine
        '
        Me.lblProductLine.AutoSize = True
        Me.lblProductLine.Location = New System.Drawing.Point(14, 89)
        Me.lblProductLine.Name = "lblProductLine"
        Me.lblProductLine.Size = New System.Drawing.Size(67, 13)
        Me.lblProductLine.TabIndex = 12
        Me.lblProductLine.Text = "Product Line"
        '
        'cboProductType
        '
        Me.cboProductType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProductType.FormattingEnabled = True
        Me.cboProductType.Items.AddRange(New Object() {"Finished Good", "Raw Material", "Discontinued", "Kit"})
        Me.cboProductType.Location = New System.Drawing.Point(141, 112)
        Me.cboProductType.Name = "cboProductType"
        Me.cboProductType.Size = New System.Drawing.Size(100, 21)
        Me.cboProductType.TabIndex = 1
        '
        'lblProductType
        '
        Me.lblProductType.AutoSize = True
        Me.lblProductType.Location = New System.Drawing.Point(14, 115)
        Me.lblProductType.Name = "lblProductType"
        Me.lblProductType.Size = New System.Drawing.Size(71, 13)
        Me.lblProductType.TabIndex = 10
        Me.lblProductType.Text = "Product Type"
        '
        'lblValuation
        '
        Me.lblValuation.AutoSize = True
        Me.lblValuation.Location = New System.Drawing.Point(14, 142)
        Me.lblValuation.Name = "lblValuation"
        Me.lblValuation.Size = New System.Drawing.Size(51, 13)
        Me.lblValuation.TabIndex = 6
        Me.lblValuation.Text = "Valuation"
        '
        'lbl3_Notes
        '
        Me.lbl3_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl3_Notes.Name = "lbl3_Notes"
        Me.lbl3_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl3_Notes.TabIndex = 1
        Me.lbl3_Notes.Text = "Enter details about the product's Line, Type, Warehouse, Valuation, Inventory Cyc" & _
            "le and Pricing (where applicable)."
        '
        'lbl3_Title
        '
        Me.lbl3_Title.AutoSize = True
        Me.lbl3_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl3_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl3_Title.Name = "lbl3_Title"
        Me.lbl3_Title.Size = New System.Drawing.Size(180, 16)
        Me.lbl3_Title.TabIndex = 0
        Me.lbl3_Title.Text = "Enter the product details."
        '
        'pan4_SalesDetails
        '
        Me.pan4_SalesDetails.Controls.Add(Me.cboPurchaseTaxClass)
        Me.pan4_SalesDetails.Controls.Add(Me.lblPurchaseTaxClass)
        Me.pan4_SalesDetails.Controls.Add(Me.txtStandardCost)
        Me.pan4_SalesDetails.Controls.Add(Me.lblStandardCost)
        Me.pan4_SalesDetails.Controls.Add(Me.txtStandardPrice)
        Me.pan4_SalesDetails.Controls.Add(Me.lblStandardPrice)
        Me.pan4_SalesDetails.Controls.Add(Me.txtRetailPrice)
        Me.pan4_SalesDetails.Controls.Add(Me.lblRetailPrice)
        Me.pan4_SalesDetails.Controls.Add(Me.cboSalesTaxClass)
        Me.pan4_SalesDetails.Controls.Add(Me.lblSalesTaxClass)
        Me.pan4_SalesDetails.Controls.Add(Me.cboDefaultWarehouse)
        Me.pan4_SalesDetails.Controls.Add(Me.lblDefaultWarehouse)
        Me.pan4_SalesDetails.Controls.Add(Me.cboRestockMethod)
        Me.pan4_SalesDetails.Controls.Add(Me.lblRestockMethod)
        Me.pan4_SalesDetails.Controls.Add(Me.cboWarrantyCode)
        Me.pan4_SalesDetails.Controls.Add(Me.lblWarrantyCode)
        Me.pan4_SalesDetails.Controls.Add(Me.cboPrimaryVendor)
        Me.pan4_SalesDetails.Controls.Add(Me.cboPriceCode)
        Me.pan4_SalesDetails.Controls.Add(Me.lblPrimaryVendor)
        Me.pan4_SalesDetails.Controls.Add(Me.lblPriceCode)
        Me.pan4_SalesDetails.Controls.Add(Me.lbl4_Notes)
        Me.pan4_SalesDetails.Controls.Add(Me.lbl4_Title)
        Me.pan4_SalesDetails.Location = New System.Drawing.Point(517, 268)
        Me.pan4_SalesDetails.Name = "pan4_SalesDetails"
        Me.pan4_SalesDetails.Size = New System.Drawing.Size(474, 241)
        Me.pan4_SalesDetails.TabIndex = 39
        Me.pan4_SalesDetails.Visible = False
        '
        'cboPurchaseTaxClass
        '
        Me.cboPurchaseTaxClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPurchaseTaxClass.FormattingEnabled = True
        Me.cboPurchaseTaxClass.Location = New System.Drawing.Point(358, 194)
        Me.cboPurchaseTaxClass.Name = "cboPurchaseTaxClass"
        Me.cboPurchaseTaxClass.Size = New System.Drawing.Size(100, 21)
        Me.cboPurchaseTaxClass.TabIndex = 9
        '
        'lblPurchaseTaxClass
        '
        Me.lblPurchaseTaxClass.AutoSize = True
        Me.lblPurchaseTaxClass.Location = New System.Drawing.Point(257, 197)
        Me.lblPurchaseTaxClass.Name = "lblPurchaseTaxClass"
        Me.lblPurchaseTaxClass.Size = New System.Drawing.Size(101, 13)
        Me.lblPurchaseTaxClass.TabIndex = 46
        Me.lblPurchaseTaxClass.Text = "Purchase Tax Class"
        '
        'txtStandardCost
        '
        Me.txtStandardCost.Location = New System.Drawing.Point(358, 141)
        Me.txtStandardCost.MaxLength = 9
        Me.txtStandardCost.Name = "txtStandardCost"
        Me.txtStandardCost.Size = New System.Drawing.Size(100, 20)
        Me.txtStandardCost.TabIndex = 7
        Me.txtStandardCost.Text = "0.000"
        Me.txtStandardCost.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandardCost
        '
        Me.lblStandardCost.AutoSize = True
        Me.lblStandardCost.Location = New System.Drawing.Point(257, 144)
        Me.lblStandardCost.Name = "lblStandardCost"
        Me.lblStandardCost.Size = New System.Drawing.Size(74, 13)
        Me.lblStandardCost.TabIndex = 45
        Me.lblStandardCost.Text = "Standard Cost"
        '
        'txtStandardPrice
        '
        Me.txtStandardPrice.Location = New System.Drawing.Point(358, 113)
        Me.txtStandardPrice.MaxLength = 9
        Me.txtStandardPrice.Name = "txtStandardPrice"
        Me.txtStandardPrice.Size = New System.Drawing.Size(100, 20)
        Me.txtStandardPrice.TabIndex = 6
        Me.txtStandardPrice.Text = "0.000"
        Me.txtStandardPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblStandardPrice
        '
        Me.lblStandardPrice.AutoSize = True
        Me.lblStandardPrice.Location = New System.Drawing.Point(257, 116)
        Me.lblStandardPrice.Name = "lblStandardPrice"
        Me.lblStandardPrice.Size = New System.Drawing.Size(77, 13)
        Me.lblStandardPrice.TabIndex = 43
        Me.lblStandardPrice.Text = "Standard Price"
        '
        'txtRetailPrice
        '
        Me.txtRetailPrice.Location = New System.Drawing.Point(358, 87)
        Me.txtRetailPrice.MaxLength = 9
        Me.txtRetailPrice.Name = "txtRetailPrice"
        Me.txtRetailPrice.Size = New System.Drawing.Size(100, 20)
        Me.txtRetailPrice.TabIndex = 5
        Me.txtRetailPrice.Text = "0.000"
        Me.txtRetailPrice.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRetailPrice
        '
        Me.lblRetailPrice.AutoSize = True
        Me.lblRetailPrice.Location = New System.Drawing.Point(257, 90)
        Me.lblRetailPrice.Name = "lblRetailPrice"
        Me.lblRetailPrice.Size = New System.Drawing.Size(61, 13)
        Me.lblRetailPrice.TabIndex = 41
        Me.lblRetailPrice.Text = "Retail Price"
        '
        'cboSalesTaxClass
        '
        Me.cboSalesTaxClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSalesTaxClass.FormattingEnabled = True
        Me.cboSalesTaxClass.Location = New System.Drawing.Point(358, 167)
        Me.cboSalesTaxClass.Name = "cboSalesTaxClass"
        Me.cboSalesTaxClass.Size = New System.Drawing.Size(100, 21)
        Me.cboSalesTaxClass.TabIndex = 8
        '
        'lblSalesTaxClass
        '
        Me.lblSalesTaxClass.AutoSize = True
        Me.lblSalesTaxClass.Location = New System.Drawing.Point(257, 170)
        Me.lblSalesTaxClass.Name = "lblSalesTaxClass"
        Me.lblSalesTaxClass.Size = New System.Drawing.Size(82, 13)
        Me.lblSalesTaxClass.TabIndex = 38
        Me.lblSalesTaxClass.Text = "Sales Tax Class"
        '
        'cboDefaultWarehouse
        '
        Me.cboDefaultWarehouse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultWarehouse.DropDownWidth = 200
        Me.cboDefaultWarehouse.FormattingEnabled = True
        Me.cboDefaultWarehouse.Location = New System.Drawing.Point(141, 113)
        Me.cboDefaultWarehouse.Name = "cboDefaultWarehouse"
        Me.cboDefaultWarehouse.Size = New System.Drawing.Size(100, 21)
        Me.cboDefaultWarehouse.TabIndex = 1
        '
        'lblDefaultWarehouse
        '
        Me.lblDefaultWarehouse.AutoSize = True
        Me.lblDefaultWarehouse.Location = New System.Drawing.Point(12, 116)
        Me.lblDefaultWarehouse.Name = "lblDefaultWarehouse"
        Me.lblDefaultWarehouse.Size = New System.Drawing.Size(99, 13)
        Me.lblDefaultWarehouse.TabIndex = 33
        Me.lblDefaultWarehouse.Text = "Default Warehouse"
        '
        'cboRestockMethod
        '
        Me.cboRestockMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRestockMethod.DropDownWidth = 200
        Me.cboRestockMethod.FormattingEnabled = True
        Me.cboRestockMethod.Items.AddRange(New Object() {"None", "Fixed", "Cost (%age of)", "Price (%age of)"})
        Me.cboRestockMethod.Location = New System.Drawing.Point(141, 194)
        Me.cboRestockMethod.Name = "cboRestockMethod"
        Me.cboRestockMethod.Size = New System.Drawing.Size(100, 21)
        Me.cboRestockMethod.TabIndex = 4
        '
        'lblRestockMethod
        '
        Me.lblRestockMethod.AutoSize = True
        Me.lblRestockMethod.Location = New System.Drawing.Point(12, 197)
        Me.lblRestockMethod.Name = "lblRestockMethod"
        Me.lblRestockMethod.Size = New System.Drawing.Size(86, 13)
        Me.lblRestockMethod.TabIndex = 32
        Me.lblRestockMethod.Text = "Restock Method"
        '
        'cboWarrantyCode
        '
        Me.cboWarrantyCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWarrantyCode.DropDownWidth = 200
        Me.cboWarrantyCode.FormattingEnabled = True
        Me.cboWarrantyCode.Items.AddRange(New Object() {"Stock Item", "Non-stock Item", "Service Item"})
        Me.cboWarrantyCode.Location = New System.Drawing.Point(141, 167)
        Me.cboWarrantyCode.Name = "cboWarrantyCode"
        Me.cboWarrantyCode.Size = New System.Drawing.Size(100, 21)
        Me.cboWarrantyCode.TabIndex = 3
        '
        'lblWarrantyCode
        '
        Me.lblWarrantyCode.AutoSize = True
        Me.lblWarrantyCode.Location = New System.Drawing.Point(12, 170)
        Me.lblWarrantyCode.Name = "lblWarrantyCode"
        Me.lblWarrantyCode.Size = New System.Drawing.Size(78, 13)
        Me.lblWarrantyCode.TabIndex = 30
        Me.lblWarrantyCode.Text = "Warranty Code"
        '
        'cboPrimaryVendor
        '
        Me.cboPrimaryVendor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrimaryVendor.Enabled = False
        Me.cboPrimaryVendor.FormattingEnabled = True
        Me.cboPrimaryVendor.Location = New System.Drawing.Point(141, 140)
        Me.cboPrimaryVendor.Name = "cboPrimaryVendor"
        Me.cboPrimaryVendor.Size = New System.Drawing.Size(100, 21)
        Me.cboPrimaryVendor.TabIndex = 2
        Me.tip.SetToolTip(Me.cboPrimaryVendor, "Primary Vendor selection is not available at this time")
        '
        'cboPriceCode
        '
        Me.cboPriceCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPriceCode.FormattingEnabled = True
        Me.cboPriceCode.Location = New System.Drawing.Point(141, 86)
        Me.cboPriceCode.Name = "cboPriceCode"
        Me.cboPriceCode.Size = New System.Drawing.Size(100, 21)
        Me.cboPriceCode.TabIndex = 0
        Me.tip.SetToolTip(Me.cboPriceCode, "Price Code selection is not available at this time")
        '
        'lblPrimaryVendor
        '
        Me.lblPrimaryVendor.AutoSize = True
        Me.lblPrimaryVendor.Enabled = False
        Me.lblPrimaryVendor.Location = New System.Drawing.Point(12, 142)
        Me.lblPrimaryVendor.Name = "lblPrimaryVendor"
        Me.lblPrimaryVendor.Size = New System.Drawing.Size(78, 13)
        Me.lblPrimaryVendor.TabIndex = 6
        Me.lblPrimaryVendor.Text = "Primary Vendor"
        Me.tip.SetToolTip(Me.lblPrimaryVendor, "Primary Vendor selection is not available at this time")
        '
        'lblPriceCode
        '
        Me.lblPriceCode.AutoSize = True
        Me.lblPriceCode.Location = New System.Drawing.Point(12, 89)
        Me.lblPriceCode.Name = "lblPriceCode"
        Me.lblPriceCode.Size = New System.Drawing.Size(59, 13)
        Me.lblPriceCode.TabIndex = 2
        Me.lblPriceCode.Text = "Price Code"
        Me.tip.SetToolTip(Me.lblPriceCode, "Price Code selection is not available at this time")
        '
        'lbl4_Notes
        '
        Me.lbl4_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl4_Notes.Name = "lbl4_Notes"
        Me.lbl4_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl4_Notes.TabIndex = 1
        Me.lbl4_Notes.Text = "Enter details about the product's Price, Procurement, Unit of Measure, Weight and" & _
            " Volume (where applicable)."
        '
        'lbl4_Title
        '
        Me.lbl4_Title.AutoSize = True
        Me.lbl4_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl4_Title.Name = "lbl4_Title"
        Me.lbl4_Title.Size = New System.Drawing.Size(180, 16)
        Me.lbl4_Title.TabIndex = 0
        Me.lbl4_Title.Text = "Enter the product details."
        '
        'pan1_Intro
        '
        Me.pan1_Intro.Controls.Add(Me.btnCreateAll)
        Me.pan1_Intro.Controls.Add(Me.lbl1_Notes)
        Me.pan1_Intro.Controls.Add(Me.lbl1_Title)
        Me.pan1_Intro.Location = New System.Drawing.Point(10, 80)
        Me.pan1_Intro.Name = "pan1_Intro"
        Me.pan1_Intro.Size = New System.Drawing.Size(489, 241)
        Me.pan1_Intro.TabIndex = 43
        '
        'btnCreateAll
        '
        Me.btnCreateAll.Location = New System.Drawing.Point(393, 208)
        Me.btnCreateAll.Name = "btnCreateAll"
        Me.btnCreateAll.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateAll.TabIndex = 47
        Me.btnCreateAll.Text = "Create &All"
        Me.tip.SetToolTip(Me.btnCreateAll, "Click here to create all the selected Product/Services on the current active Quo" & _
                "teWerks document in Sage")
        Me.btnCreateAll.UseVisualStyleBackColor = True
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
        Me.lbl1_Title.Size = New System.Drawing.Size(352, 16)
        Me.lbl1_Title.TabIndex = 43
        Me.lbl1_Title.Text = "Welcome to the TalsaTo Create Product Wizard."
        '
        'pan5_PurchaseDetails
        '
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkReturns)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkSetupCharge)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkPlannedByMRP)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkAllocateLandedCost)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkDropShip)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkCalculateCommission)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkConfirmCostIncr)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkPrintReceiptLabels)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkPostToGLByDivision)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkTradeDiscount)
        Me.pan5_PurchaseDetails.Controls.Add(Me.chkBackOrders)
        Me.pan5_PurchaseDetails.Controls.Add(Me.lbl5_Notes)
        Me.pan5_PurchaseDetails.Controls.Add(Me.lbl5_Title)
        Me.pan5_PurchaseDetails.Location = New System.Drawing.Point(25, 368)
        Me.pan5_PurchaseDetails.Name = "pan5_PurchaseDetails"
        Me.pan5_PurchaseDetails.Size = New System.Drawing.Size(474, 241)
        Me.pan5_PurchaseDetails.TabIndex = 0
        Me.pan5_PurchaseDetails.Visible = False
        '
        'chkReturns
        '
        Me.chkReturns.AutoSize = True
        Me.chkReturns.Location = New System.Drawing.Point(54, 177)
        Me.chkReturns.Name = "chkReturns"
        Me.chkReturns.Size = New System.Drawing.Size(91, 17)
        Me.chkReturns.TabIndex = 10
        Me.chkReturns.Text = "Allow Returns"
        Me.chkReturns.UseVisualStyleBackColor = True
        Me.chkReturns.Visible = False
        '
        'chkSetupCharge
        '
        Me.chkSetupCharge.AutoSize = True
        Me.chkSetupCharge.Location = New System.Drawing.Point(229, 177)
        Me.chkSetupCharge.Name = "chkSetupCharge"
        Me.chkSetupCharge.Size = New System.Drawing.Size(91, 17)
        Me.chkSetupCharge.TabIndex = 9
        Me.chkSetupCharge.Text = "Setup Charge"
        Me.chkSetupCharge.UseVisualStyleBackColor = True
        Me.chkSetupCharge.Visible = False
        '
        'chkPlannedByMRP
        '
        Me.chkPlannedByMRP.AutoSize = True
        Me.chkPlannedByMRP.Location = New System.Drawing.Point(229, 154)
        Me.chkPlannedByMRP.Name = "chkPlannedByMRP"
        Me.chkPlannedByMRP.Size = New System.Drawing.Size(107, 17)
        Me.chkPlannedByMRP.TabIndex = 8
        Me.chkPlannedByMRP.Text = "Planned By MRP"
        Me.chkPlannedByMRP.UseVisualStyleBackColor = True
        Me.chkPlannedByMRP.Visible = False
        '
        'chkAllocateLandedCost
        '
        Me.chkAllocateLandedCost.AutoSize = True
        Me.chkAllocateLandedCost.Location = New System.Drawing.Point(54, 108)
        Me.chkAllocateLandedCost.Name = "chkAllocateLandedCost"
        Me.chkAllocateLandedCost.Size = New System.Drawing.Size(127, 17)
        Me.chkAllocateLandedCost.TabIndex = 2
        Me.chkAllocateLandedCost.Text = "Allocate Landed Cost"
        Me.chkAllocateLandedCost.UseVisualStyleBackColor = True
        Me.chkAllocateLandedCost.Visible = False
        '
        'chkDropShip
        '
        Me.chkDropShip.AutoSize = True
        Me.chkDropShip.Location = New System.Drawing.Point(54, 154)
        Me.chkDropShip.Name = "chkDropShip"
        Me.chkDropShip.Size = New System.Drawing.Size(73, 17)
        Me.chkDropShip.TabIndex = 4
        Me.chkDropShip.Text = "Drop Ship"
        Me.chkDropShip.UseVisualStyleBackColor = True
        Me.chkDropShip.Visible = False
        '
        'chkCalculateCommission
        '
        Me.chkCalculateCommission.AutoSize = True
        Me.chkCalculateCommission.Location = New System.Drawing.Point(54, 131)
        Me.chkCalculateCommission.Name = "chkCalculateCommission"
        Me.chkCalculateCommission.Size = New System.Drawing.Size(128, 17)
        Me.chkCalculateCommission.TabIndex = 3
        Me.chkCalculateCommission.Text = "Calculate Commission"
        Me.chkCalculateCommission.UseVisualStyleBackColor = True
        Me.chkCalculateCommission.Visible = False
        '
        'chkConfirmCostIncr
        '
        Me.chkConfirmCostIncr.AutoSize = True
        Me.chkConfirmCostIncr.Location = New System.Drawing.Point(229, 108)
        Me.chkConfirmCostIncr.Name = "chkConfirmCostIncr"
        Me.chkConfirmCostIncr.Size = New System.Drawing.Size(226, 17)
        Me.chkConfirmCostIncr.TabIndex = 6
        Me.chkConfirmCostIncr.Text = "Confirm Cost Increase in Receipt of Goods"
        Me.chkConfirmCostIncr.UseVisualStyleBackColor = True
        Me.chkConfirmCostIncr.Visible = False
        '
        'chkPrintReceiptLabels
        '
        Me.chkPrintReceiptLabels.AutoSize = True
        Me.chkPrintReceiptLabels.Location = New System.Drawing.Point(229, 85)
        Me.chkPrintReceiptLabels.Name = "chkPrintReceiptLabels"
        Me.chkPrintReceiptLabels.Size = New System.Drawing.Size(121, 17)
        Me.chkPrintReceiptLabels.TabIndex = 5
        Me.chkPrintReceiptLabels.Text = "Print Receipt Labels"
        Me.chkPrintReceiptLabels.UseVisualStyleBackColor = True
        Me.chkPrintReceiptLabels.Visible = False
        '
        'chkPostToGLByDivision
        '
        Me.chkPostToGLByDivision.AutoSize = True
        Me.chkPostToGLByDivision.Location = New System.Drawing.Point(229, 131)
        Me.chkPostToGLByDivision.Name = "chkPostToGLByDivision"
        Me.chkPostToGLByDivision.Size = New System.Drawing.Size(135, 17)
        Me.chkPostToGLByDivision.TabIndex = 7
        Me.chkPostToGLByDivision.Text = "Post to G/L by Division"
        Me.chkPostToGLByDivision.UseVisualStyleBackColor = True
        Me.chkPostToGLByDivision.Visible = False
        '
        'chkTradeDiscount
        '
        Me.chkTradeDiscount.AutoSize = True
        Me.chkTradeDiscount.Location = New System.Drawing.Point(54, 85)
        Me.chkTradeDiscount.Name = "chkTradeDiscount"
        Me.chkTradeDiscount.Size = New System.Drawing.Size(127, 17)
        Me.chkTradeDiscount.TabIndex = 1
        Me.chkTradeDiscount.Text = "Allow Trade Discount"
        Me.chkTradeDiscount.UseVisualStyleBackColor = True
        '
        'chkBackOrders
        '
        Me.chkBackOrders.AutoSize = True
        Me.chkBackOrders.Location = New System.Drawing.Point(54, 200)
        Me.chkBackOrders.Name = "chkBackOrders"
        Me.chkBackOrders.Size = New System.Drawing.Size(113, 17)
        Me.chkBackOrders.TabIndex = 0
        Me.chkBackOrders.Text = "Allow Back Orders"
        Me.chkBackOrders.UseVisualStyleBackColor = True
        Me.chkBackOrders.Visible = False
        '
        'lbl5_Notes
        '
        Me.lbl5_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl5_Notes.Name = "lbl5_Notes"
        Me.lbl5_Notes.Size = New System.Drawing.Size(468, 54)
        Me.lbl5_Notes.TabIndex = 1
        Me.lbl5_Notes.Text = "Select the appropriate options (where applicable)."
        '
        'lbl5_Title
        '
        Me.lbl5_Title.AutoSize = True
        Me.lbl5_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl5_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl5_Title.Name = "lbl5_Title"
        Me.lbl5_Title.Size = New System.Drawing.Size(254, 16)
        Me.lbl5_Title.TabIndex = 0
        Me.lbl5_Title.Text = "Select the required product options."
        '
        'pan7_Complete
        '
        Me.pan7_Complete.Controls.Add(Me.btnCreateAll2)
        Me.pan7_Complete.Controls.Add(Me.lbl7_Notes)
        Me.pan7_Complete.Controls.Add(Me.lbl7_Title)
        Me.pan7_Complete.Location = New System.Drawing.Point(1027, 300)
        Me.pan7_Complete.Name = "pan7_Complete"
        Me.pan7_Complete.Size = New System.Drawing.Size(489, 241)
        Me.pan7_Complete.TabIndex = 46
        Me.pan7_Complete.Visible = False
        '
        'btnCreateAll2
        '
        Me.btnCreateAll2.Location = New System.Drawing.Point(393, 208)
        Me.btnCreateAll2.Name = "btnCreateAll2"
        Me.btnCreateAll2.Size = New System.Drawing.Size(84, 25)
        Me.btnCreateAll2.TabIndex = 48
        Me.btnCreateAll2.Text = "Create &All"
        Me.tip.SetToolTip(Me.btnCreateAll2, "Click here to create all the selected Product/Services on the current active Quo" & _
                "teWerks document in Sage")
        Me.btnCreateAll2.UseVisualStyleBackColor = True
        '
        'lbl7_Notes
        '
        Me.lbl7_Notes.Location = New System.Drawing.Point(3, 29)
        Me.lbl7_Notes.Name = "lbl7_Notes"
        Me.lbl7_Notes.Size = New System.Drawing.Size(468, 209)
        Me.lbl7_Notes.TabIndex = 44
        Me.lbl7_Notes.Text = resources.GetString("lbl7_Notes.Text")
        '
        'lbl7_Title
        '
        Me.lbl7_Title.AutoSize = True
        Me.lbl7_Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl7_Title.Location = New System.Drawing.Point(3, 1)
        Me.lbl7_Title.Name = "lbl7_Title"
        Me.lbl7_Title.Size = New System.Drawing.Size(78, 16)
        Me.lbl7_Title.TabIndex = 43
        Me.lbl7_Title.Text = "Complete!"
        '
        'frmProductWizard
        '
        Me.AcceptButton = Me.btnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(499, 363)
        Me.Controls.Add(Me.pan7_Complete)
        Me.Controls.Add(Me.pan1_Intro)
        Me.Controls.Add(Me.pan5_PurchaseDetails)
        Me.Controls.Add(Me.pan3_Details)
        Me.Controls.Add(Me.pan2_DescAndCode)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.btnFinish)
        Me.Controls.Add(Me.pan4_SalesDetails)
        Me.Controls.Add(Me.btnNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmProductWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "TalsaTo Create Product Wizard v{0}.{1:0}.{2:0}"
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pan2_DescAndCode.ResumeLayout(False)
        Me.pan2_DescAndCode.PerformLayout()
        Me.pan3_Details.ResumeLayout(False)
        Me.pan3_Details.PerformLayout()
        Me.pan4_SalesDetails.ResumeLayout(False)
        Me.pan4_SalesDetails.PerformLayout()
        Me.pan1_Intro.ResumeLayout(False)
        Me.pan1_Intro.PerformLayout()
        Me.pan5_PurchaseDetails.ResumeLayout(False)
        Me.pan5_PurchaseDetails.PerformLayout()
        Me.pan7_Complete.ResumeLayout(False)
        Me.pan7_Complete.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnFinish As System.Windows.Forms.Button
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pan2_DescAndCode As System.Windows.Forms.Panel
    Friend WithEvents pan3_Details As System.Windows.Forms.Panel
    Friend WithEvents lblProductLine As System.Windows.Forms.Label
    Friend WithEvents cboProductType As System.Windows.Forms.ComboBox
    Friend WithEvents lblProductType As System.Windows.Forms.Label
    Friend WithEvents lblValuation As System.Windows.Forms.Label
    Friend WithEvents pan4_SalesDetails As System.Windows.Forms.Panel
    Friend WithEvents lblPrimaryVendor As System.Windows.Forms.Label
    Friend WithEvents lblPriceCode As System.Windows.Forms.Label
    Friend WithEvents lbl4_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl4_Title As System.Windows.Forms.Label
    Friend WithEvents lbl3_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl3_Title As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbl2_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl2_Title As System.Windows.Forms.Label
    Friend WithEvents pan1_Intro As System.Windows.Forms.Panel
    Friend WithEvents lbl1_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl1_Title As System.Windows.Forms.Label
    Friend WithEvents pan5_PurchaseDetails As System.Windows.Forms.Panel
    Friend WithEvents lbl5_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl5_Title As System.Windows.Forms.Label
    Friend WithEvents pan7_Complete As System.Windows.Forms.Panel
    Friend WithEvents lbl7_Notes As System.Windows.Forms.Label
    Friend WithEvents lbl7_Title As System.Windows.Forms.Label
    Friend WithEvents tip As System.Windows.Forms.ToolTip
    Friend WithEvents btnCreateAll As System.Windows.Forms.Button
    Friend WithEvents btnCreateAll2 As System.Windows.Forms.Button
    Friend WithEvents cboProductLine As System.Windows.Forms.ComboBox
    Friend WithEvents txtInventoryCycle As System.Windows.Forms.TextBox
    Friend WithEvents lblInventoryCycle As System.Windows.Forms.Label
    Friend WithEvents cboValuation As System.Windows.Forms.ComboBox
    Friend WithEvents cboPriceCode As System.Windows.Forms.ComboBox
    Friend WithEvents cboPrimaryVendor As System.Windows.Forms.ComboBox
    Friend WithEvents cboWarrantyCode As System.Windows.Forms.ComboBox
    Friend WithEvents lblWarrantyCode As System.Windows.Forms.Label
    Friend WithEvents chkPostToGLByDivision As System.Windows.Forms.CheckBox
    Friend WithEvents chkTradeDiscount As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackOrders As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfirmCostIncr As System.Windows.Forms.CheckBox
    Friend WithEvents chkPrintReceiptLabels As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseInBM As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseInAR As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseInPO As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseInSO As System.Windows.Forms.CheckBox
    Friend WithEvents chkDropShip As System.Windows.Forms.CheckBox
    Friend WithEvents chkCalculateCommission As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllocateLandedCost As System.Windows.Forms.CheckBox
    Friend WithEvents cboRestockMethod As System.Windows.Forms.ComboBox
    Friend WithEvents lblRestockMethod As System.Windows.Forms.Label
    Friend WithEvents chkSetupCharge As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlannedByMRP As System.Windows.Forms.CheckBox
    Friend WithEvents cboPurchaseUoM As System.Windows.Forms.ComboBox
    Friend WithEvents cboSalesUoM As System.Windows.Forms.ComboBox
    Friend WithEvents lblSalesUoM As System.Windows.Forms.Label
    Friend WithEvents lblPurchaseUoM As System.Windows.Forms.Label
    Friend WithEvents cboStandardUoM As System.Windows.Forms.ComboBox
    Friend WithEvents lblStandardUoM As System.Windows.Forms.Label
    Friend WithEvents txtVolume As System.Windows.Forms.TextBox
    Friend WithEvents lblVolume As System.Windows.Forms.Label
    Friend WithEvents txtWeight As System.Windows.Forms.TextBox
    Friend WithEvents lblWeight As System.Windows.Forms.Label
    Friend WithEvents cboProcurement As System.Windows.Forms.ComboBox
    Friend WithEvents lblProcurement As System.Windows.Forms.Label
    Friend WithEvents cboSalesTaxClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblSalesTaxClass As System.Windows.Forms.Label
    Friend WithEvents cboDefaultWarehouse As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultWarehouse As System.Windows.Forms.Label
    Friend WithEvents cboPurchaseTaxClass As System.Windows.Forms.ComboBox
    Friend WithEvents lblPurchaseTaxClass As System.Windows.Forms.Label
    Friend WithEvents txtStandardCost As System.Windows.Forms.TextBox
    Friend WithEvents lblStandardCost As System.Windows.Forms.Label
    Friend WithEvents txtStandardPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblStandardPrice As System.Windows.Forms.Label
    Friend WithEvents txtRetailPrice As System.Windows.Forms.TextBox
    Friend WithEvents lblRetailPrice As System.Windows.Forms.Label
    Friend WithEvents chkReturns As System.Windows.Forms.CheckBox

End Class
