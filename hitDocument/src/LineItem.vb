' Defines a document's line item: an abstract LineItem holding identification, sales and purchase
' descriptions, accounting codes, money values, notes and override lists, plus subclasses that fix
' the line type for product, charge, comment, discount and group header lines. All derived money
' values are worked out once, in the LineItem constructor: net amounts come from unit × quantity
' when no net is given, then tax and totals come from the tax rate. hitLineType says what kind of
' line it is, while hitLineAttribute is a bit mask whose Exclude and DontPrint bits are copied
' into Boolean fields at construction. Sales and purchase overrides are kept as parallel arrays
' plus a count, grown one slot per new field by the Add methods and emptied by the RemoveAll
' methods.
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' ComVisible(False) keeps this enum, and each class below that carries the same attribute, out of
''' COM type libraries. Each named value except ExtraProductInfo is a single bit, so values could be
''' combined and tested with And as the attributes are.
''' </summary>
<ComVisible(False)> _
Public Enum hitLineType
    ProductService = 1     'Any product or service
    Comment = 2            'Freetext Characters only
    SubTotal = 4           'Used for building subtotals which are not shown to the customer on docuemnts 
    GroupHeader = 8        'Used to group products or comments with the same header
    RunningSubTotal = 16   'Shows the total of all lines up to the current line
    PercentDiscount = 64   'A percent discount that is calculated on a subtotal line
    PercentCharge = 128    'A percent charge that is calculated on a subtotal
    Header = 256
    ''' <summary>
    ''' Every bit of this Integer value is set, so a test of the form (value And flag) = flag
    ''' succeeds for every other member when the value held is ExtraProductInfo; compare with =
    ''' rather than a mask when checking for it.
    ''' </summary>
    ExtraProductInfo = &HFFFFFFFF '11111111111111111111111111111111
End Enum


'   Description:    An Enumeration to support the "attribute" of a line.   Lines can have
'                   more than one attribute so therefore use bit-wise masks.
<ComVisible(False)> _
Public Enum hitLineAttribute
    ''' <summary>
    ''' The constructor copies this bit into m_exclude, which the Exclude property returns.
    ''' </summary>
    Exclude = 1                 'Line is excluded from the document
    HidePrice = 2               'Price of the line is hidden from this or any other documents of this type
    ''' <summary>
    ''' Copied into m_dontPrint by the constructor and returned by the DontPrint property.
    ''' </summary>
    DontPrint = 4               'Line will not show in the printed output.
    SubItem = 8                 'Line, if product, is a sub-assembly product part of the parent line
    Option_ = 16                 'Line, if product, is an option for the parent line
    ''' <summary>
    ''' These hex values carry on the doubling sequence, so each attribute has a bit of its own and
    ''' can be ORed with the others.
    ''' </summary>
    AlternatePriceOverridden = &H20  'Set when the user overrides the price.
    PrintPicture = &H40         'Set if Picture needs to be printed
End Enum


'   Description:    The basic concept within a document is the line item.    
'                   A line item may or may not reflect an inventory item.  It may strictly
'                   be a comment line.
<ComVisible(False)> _
Public MustInherit Class LineItem
    'Line Identification information
    Private m_ID As Integer
    ''' <summary>
    ''' Set only by the constructor; the LineNumber property has no setter.
    ''' </summary>
    Private m_lineNumber As Integer
    ''' <summary>
    ''' Protected so that subclasses can reach it; the public LineType setter can still change it
    ''' after construction, even on a subclass that fixed it.
    ''' </summary>
    Protected m_lineType As hitLineType
    ''' <summary>
    ''' Bit mask of hitLineAttribute flags. It is read-only after construction, which keeps
    ''' m_exclude and m_dontPrint in step with it.
    ''' </summary>
    Private m_lineAttribute As hitLineAttribute
    ''' <summary>
    ''' Mirrors the Exclude bit of m_lineAttribute; nothing else in this class assigns it.
    ''' </summary>
    Private m_exclude As Boolean = False
    Private m_dontPrint As Boolean = False
    'Descriptive Fields
    Protected m_codeSales As String
    Private m_shortNameSales As String
    Private m_longNameSales As String = ""
    Protected m_codePurchase As String
    Private m_shortNamePurchase As String
    Private m_longNamePurchase As String = ""
    Private m_comment1 As String = ""
    Private m_comment2 As String = ""
    'Accounting codes
    Protected m_salesNominalCode As String
    Protected m_purchaseNominalCode As String
    Private m_departmentNumber As Integer
    Private m_taxable As Boolean
    Private m_taxID As Integer
    Private m_taxCode As String 'NB
    Private m_taxRate As Single
    Private m_vendorID As Integer
    Private m_vendorName As String 'NB
    ''' <summary>
    ''' A new empty contact is created for each line, separate from m_vendorID and m_vendorName,
    ''' which are stored without being linked to it.
    ''' </summary>
    Private m_vendor As CRM.Contact
    Private m_categoryID As Integer
    Private m_departmentID As Integer
    'Quantity and unit/total Price/Cost information
    Private m_unitCost As Single
    Private m_unitPrice As Single
    Private m_quantity As Single
    ''' <summary>
    ''' Stored and returned only; no calculation in this class uses it.
    ''' </summary>
    Private m_quantityGroupMultiplier As Single
    ''' <summary>
    ''' The net, tax and total fields below are computed once in the constructor from the unit
    ''' values, quantity and tax rate; changing TaxRate or TaxCost later does not recompute them.
    ''' </summary>
    Private m_netCost As Single
    Private m_netPrice As Single
    Private m_taxCost As Single
    Private m_taxPrice As Single
    Private m_totalCost As Single
    Private m_totalPrice As Single
    Private m_shippingCost As Single
    ''' <summary>
    ''' Tax on shipping, worked out at construction with the same rate as the line tax.
    ''' </summary>
    Private m_shippingCostTax As Single
    Private m_costModifier As String
    Private m_priceModifier As String
    ''' <summary>
    ''' Plain flag that callers set and read; no code in this class sets it.
    ''' </summary>
    Private m_lineError As Boolean = False
    Private m_isSelected As Boolean = False
    'Line Item additional information
    Private m_spareText01 As String
    Private m_spareText02 As String
    Private m_spareText03 As String
    Private m_spareText04 As String
    Private m_spareText05 As String
    Private m_spareText06 As String
    Private m_spareText07 As String
    Private m_spareText08 As String
    Private m_spareText09 As String
    Private m_spareText10 As String
    Private m_spareDate01 As Date
    Private m_spareDate02 As Date
    Private m_salesNotes01 As String = ""
    Private m_salesNotes02 As String = ""
    Private m_salesNotes03 As String = ""
    Private m_salesNotes04 As String = ""
    Private m_salesNotes05 As String = ""
    Private m_salesNotes06 As String = ""
    Private m_purchaseNotes01 As String = ""
    Private m_purchaseNotes02 As String = ""
    Private m_purchaseNotes03 As String = ""
    Private m_purchaseNotes04 As String = ""
    Private m_purchaseNotes05 As String = ""
    Private m_purchaseNotes06 As String = ""
    Private m_RequestedDate As Date
    Private m_PromisedDate As Date
    Private m_warehouse As String = ""
    ''' <summary>
    ''' The three sales arrays run in parallel: index i of each holds the field name, its value and
    ''' its blank flag for one override. Each starts empty and has exactly m_numOverridesSales
    ''' elements.
    ''' </summary>
    Private m_overrideFieldsSales() As String = New String() {}
    Private m_overrideValuesSales() As String = New String() {}
    Private m_OverrideBlanksSales() As Boolean = New Boolean() {}
    ''' <summary>
    ''' Count of sales overrides, always equal to the length of each sales override array.
    ''' </summary>
    Private m_numOverridesSales As Integer = 0
    ''' <summary>
    ''' Purchase counterparts of the sales override arrays, with the same parallel layout, kept
    ''' separately by the purchase methods.
    ''' </summary>
    Private m_overrideFieldsPurchase() As String = New String() {}
    Private m_overrideValuesPurchase() As String = New String() {}
    Private m_OverrideBlanksPurchase() As Boolean = New Boolean() {}
    Private m_numOverridesPurchase As Integer = 0

    ''' <summary>
    ''' Every parameter is optional, so subclasses can pass only what they know, but the subclasses
    ''' here pass all of them. Parameters are ByRef yet none is assigned, so callers' variables are
    ''' left unchanged. Literals passed by subclasses go through temporaries, which ByRef allows.
    ''' </summary>
    Sub New(Optional ByRef ID As Integer = 0, _
        Optional ByRef lineNumber As Integer = 1, _
        Optional ByRef codeSales As String = "NEW", _
        Optional ByRef shortNameSales As String = "", _
        Optional ByRef longNameSales As String = "", _
        Optional ByRef codePurchase As String = Nothing, _
        Optional ByRef shortNamePurchase As String = Nothing, _
        Optional ByRef longNamePurchase As String = Nothing, _
        Optional ByRef unitCost As Single = 0.0, _
        Optional ByRef unitPrice As Single = 0.0, _
        Optional ByRef quantity As Single = 0.0, _
        Optional ByRef quantityGroupMultiplier As Single = 0.0, _
        Optional ByRef netCost As Single = 0.0, _
        Optional ByRef netPrice As Single = 0.0, _
        Optional ByRef lineType As hitLineType = hitLineType.ProductService, _
        Optional ByRef lineAttribute As hitLineAttribute = Nothing, _
        Optional ByRef taxable As Boolean = True, _
        Optional ByRef taxRate As Single = 17.5, _
        Optional ByRef vendorID As Integer = -1, _
        Optional ByRef vendorName As String = "", _
        Optional ByRef shippingCost As Single = 0.0, _
        Optional ByRef categoryID As Integer = -1, _
        Optional ByRef departmentID As Integer = -1, _
        Optional ByRef costModifier As String = "", _
        Optional ByRef priceModifier As String = "", _
        Optional ByRef isSelected As Boolean = False, _
        Optional ByRef spareText01 As String = "", _
        Optional ByRef spareText02 As String = "", _
        Optional ByRef spareText03 As String = "", _
        Optional ByRef spareText04 As String = "", _
        Optional ByRef spareText05 As String = "", _
        Optional ByRef spareText06 As String = "", _
        Optional ByRef spareText07 As String = "", _
        Optional ByRef spareText08 As String = "", _
        Optional ByRef spareText09 As String = "", _
        Optional ByRef spareText10 As String = "", _
        Optional ByRef spareDate01 As Date = Nothing, _
        Optional ByRef spareDate02 As Date = Nothing)

        ' ID and line number are kept as given; no check for duplicates or for a positive line
        ' number is made here.
        m_ID = ID
        m_lineNumber = lineNumber
        m_lineType = lineType
        ' lineAttribute defaults to Nothing, which for an enum is 0, meaning no flags set.
        m_lineAttribute = lineAttribute

        ' Masking keeps only the Exclude bit, so the test holds whatever other flags are present;
        ' for example, Exclude Or HidePrice (3) And 1 gives 1, and m_exclude becomes True.
        If (m_lineAttribute And hitLineAttribute.Exclude) = hitLineAttribute.Exclude Then
            m_exclude = True
        End If

        ' Same mask test for DontPrint (4); an attribute of 6 (HidePrice Or DontPrint) sets
        ' m_dontPrint, while 3 does not.
        If (m_lineAttribute And hitLineAttribute.DontPrint) = hitLineAttribute.DontPrint Then
            m_dontPrint = True
        End If

        m_codeSales = codeSales
        m_shortNameSales = shortNameSales
        m_longNameSales = longNameSales
        ' The purchase code and names fall back to the sales values only when Nothing is passed,
        ' which is their default; an empty string passed on purpose is kept as empty. With
        ' codeSales "ABC" and codePurchase Nothing, both codes become "ABC".
        m_codePurchase = IIf(IsNothing(codePurchase), codeSales, codePurchase)
        m_shortNamePurchase = IIf(IsNothing(shortNamePurchase), shortNameSales, shortNamePurchase)
        m_longNamePurchase = IIf(IsNothing(longNamePurchase), longNameSales, longNamePurchase)

        ' The nominal codes and department number always start blank or zero and are filled later
        ' through their property setters.
        m_salesNominalCode = ""
        m_purchaseNominalCode = ""
        m_departmentNumber = 0
        m_taxable = taxable
        ' The tax code is a single letter taken from the taxable flag: True gives "Y", False gives
        ' "N". It is not tied to the flag afterwards, since TaxCode has its own setter.
        m_taxCode = IIf(m_taxable, "Y", "N")
        ' The default rate of 17.5 applies when the caller gives none; the rate is a percentage,
        ' so it is divided by 100 below.
        m_taxRate = taxRate
        m_vendorID = vendorID
        m_vendorName = vendorName

        ' Vendor is always a new, empty contact here; the vendor ID and name passed in are not
        ' copied into it.
        m_vendor = New CRM.Contact()
        m_categoryID = categoryID
        m_departmentID = departmentID
        m_unitCost = unitCost
        m_unitPrice = unitPrice

        m_quantity = quantity
        m_quantityGroupMultiplier = quantityGroupMultiplier
        ' A net value of exactly 0 is treated as "not given" and replaced by unit × quantity. For
        ' example, unitCost 2.5 and quantity 4 with netCost 0 give m_netCost 10, while netCost 9
        ' would be kept as 9.
        m_netCost = IIf(netCost = 0, m_unitCost * m_quantity, netCost)
        m_netPrice = IIf(netPrice = 0, m_unitPrice * m_quantity, netPrice)
        ' Tax is taken from the net values with m_taxRate whether or not the line is taxable;
        ' m_taxable only decides the tax code letter. With net 10 and rate 17.5, tax is 1.75 and
        ' the total becomes 11.75.
        m_taxCost = m_netCost * (m_taxRate / 100)
        m_taxPrice = m_netPrice * (m_taxRate / 100)
        ' Totals must follow the tax lines, since they add tax to net; the order of these four
        ' assignments matters.
        m_totalCost = m_netCost + m_taxCost
        m_totalPrice = m_netPrice + m_taxPrice

        m_shippingCost = shippingCost
        ' Uses the rate parameter, which equals m_taxRate at this point. For example, shipping 20
        ' at 17.5 percent gives 3.5 of shipping tax, kept apart from the line totals.
        m_shippingCostTax = m_shippingCost * (taxRate / 100)
        m_costModifier = costModifier
        m_priceModifier = priceModifier
        m_isSelected = isSelected

        'Line Item additional information
        m_spareText01 = spareText01
        m_spareText02 = spareText02
        m_spareText03 = spareText03
        m_spareText04 = spareText04
        m_spareText05 = spareText05
        m_spareText06 = spareText06
        m_spareText07 = spareText07
        m_spareText08 = spareText08
        m_spareText09 = spareText09
        m_spareText10 = spareText10
        m_spareDate01 = spareDate01
        m_spareDate02 = spareDate02

    End Sub 'New

    ''' <summary>
    ''' Read-only; the ID is fixed at construction.
    ''' </summary>
    Public ReadOnly Property ID() As Integer
        Get
            Return m_ID
        End Get
    End Property

    Public ReadOnly Property LineNumber() As Integer
        Get
            Return m_lineNumber
        End Get
    End Property

    ''' <summary>
    ''' Settable, so a line built as one type can be switched later; the derived money values and
    ''' attribute mirrors are not touched by this.
    ''' </summary>
    Public Property LineType() As hitLineType
        Get
            Return m_lineType
        End Get
        Set(ByVal Value As hitLineType)
            m_lineType = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so the Exclude and DontPrint mirrors cannot drift from it.
    ''' </summary>
    Public ReadOnly Property LineAttribute() As hitLineAttribute
        Get
            Return m_lineAttribute
        End Get
    End Property

    ''' <summary>
    ''' Returns the sales code; the purchase code has its own property and is not changed by this
    ''' setter.
    ''' </summary>
    Public Property Code() As String
        Get
            Return m_codeSales
        End Get
        Set(ByVal Value As String)
            m_codeSales = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not alter the sales code, even when the purchase code was copied from it
    ''' at construction.
    ''' </summary>
    Public Property CodePurchase() As String
        Get
            Return m_codePurchase
        End Get
        Set(ByVal Value As String)
            m_codePurchase = Value
        End Set
    End Property

    Public Property ShortNameSales() As String
        Get
            Return m_shortNameSales
        End Get
        Set(ByVal Value As String)
            m_shortNameSales = Value
        End Set
    End Property

    Public Property LongNameSales() As String
        Get
            Return m_longNameSales
        End Get
        Set(ByVal Value As String)
            m_longNameSales = Value
        End Set
    End Property

    Public Property ShortNamePurchase() As String
        Get
            Return m_shortNamePurchase
        End Get
        Set(ByVal Value As String)
            m_shortNamePurchase = Value
        End Set
    End Property

    Public Property LongNamePurchase() As String
        Get
            Return m_longNamePurchase
        End Get
        Set(ByVal Value As String)
            m_longNamePurchase = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string and has no setter.
    ''' </summary>
    Public ReadOnly Property Comment1() As String
        Get
            Return m_comment1
        End Get
    End Property

    Public ReadOnly Property Comment2() As String
        Get
            Return m_comment2
        End Get
    End Property

    Public Property SalesNominalCode() As String
        Get
            Return m_salesNominalCode
        End Get
        Set(ByVal Value As String)
            m_salesNominalCode = Value
        End Set
    End Property

    Public Property PurchaseNominalCode() As String
        Get
            Return m_purchaseNominalCode
        End Get
        Set(ByVal Value As String)
            m_purchaseNominalCode = Value
        End Set
    End Property

    Public Property DepartmentNumber() As Integer
        Get
            Return m_departmentNumber
        End Get
        Set(ByVal Value As Integer)
            m_departmentNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Set once from the constructor's taxable argument; changing TaxCode later does not change
    ''' this.
    ''' </summary>
    Public ReadOnly Property Taxable() As Boolean
        Get
            Return m_taxable
        End Get
    End Property

    Public ReadOnly Property TaxID() As Integer
        Get
            Return m_taxID
        End Get
    End Property

    ''' <summary>
    ''' Free to set to any string; it is not checked against Taxable.
    ''' </summary>
    Public Property TaxCode() As String
        Get
            Return m_taxCode
        End Get
        Set(ByVal Value As String)
            m_taxCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting a new rate leaves TaxCost, TaxPrice, the totals and ShippingCostTax as they were
    ''' computed at construction.
    ''' </summary>
    Public Property TaxRate() As Single
        Get
            Return m_taxRate
        End Get
        Set(ByVal Value As Single)
            m_taxRate = Value
        End Set
    End Property

    Public ReadOnly Property VendorID() As Integer
        Get
            Return m_vendorID
        End Get
    End Property

    Public Property VendorName() As String
        Get
            Return m_vendorName
        End Get
        Set(ByVal Value As String)
            m_vendorName = Value
        End Set
    End Property


    ''' <summary>
    ''' Replaces the contact object itself; VendorID and VendorName are not updated from it.
    ''' </summary>
    Public Property Vendor() As CRM.Contact
        Get
            Return (m_vendor)
        End Get
        Set(ByVal Value As CRM.Contact)
            m_vendor = Value
        End Set
    End Property

    Public ReadOnly Property CategoryID() As Integer
        Get
            Return (m_categoryID)
        End Get
    End Property

    Public ReadOnly Property DepartmentID() As Integer
        Get
            Return (m_departmentID)
        End Get
    End Property

    ''' <summary>
    ''' True when the Exclude bit was set in the attribute passed to the constructor.
    ''' </summary>
    Public ReadOnly Property Exclude() As Boolean
        Get
            Return m_exclude
        End Get
    End Property

    ''' <summary>
    ''' True when the DontPrint bit was set in the attribute passed to the constructor.
    ''' </summary>
    Public ReadOnly Property DontPrint() As Boolean
        Get
            Return m_dontPrint
        End Get
    End Property

    Public ReadOnly Property UnitCost() As Single
        Get
            Return m_unitCost
        End Get
    End Property

    Public ReadOnly Property UnitPrice() As Single
        Get
            Return m_unitPrice
        End Get
    End Property

    Public ReadOnly Property Quantity() As Single
        Get
            Return m_quantity
        End Get
    End Property

    Public ReadOnly Property QuantityGroupMultiplier() As Single
        Get
            Return m_quantityGroupMultiplier
        End Get
    End Property

    ''' <summary>
    ''' Either the net cost the caller passed or, when that was 0, unit cost × quantity.
    ''' </summary>
    Public ReadOnly Property NetCost() As Single
        Get
            Return m_netCost
        End Get
    End Property

    Public ReadOnly Property NetPrice() As Single
        Get
            Return m_netPrice
        End Get
    End Property

    ''' <summary>
    ''' The setter changes only the stored tax cost; TotalCost keeps the sum worked out at
    ''' construction.
    ''' </summary>
    Public Property TaxCost() As Single
        Get
            Return m_taxCost
        End Get
        Set(ByVal Value As Single)
            m_taxCost = Value
        End Set
    End Property

    Public ReadOnly Property TaxPrice() As Single
        Get
            Return m_taxPrice
        End Get
    End Property

    ''' <summary>
    ''' Net cost plus tax cost as computed in the constructor; shipping is not included.
    ''' </summary>
    Public ReadOnly Property TotalCost() As Single
        Get
            Return m_totalCost
        End Get
    End Property

    Public ReadOnly Property TotalPrice() As Single
        Get
            Return m_totalPrice
        End Get
    End Property

    Public ReadOnly Property ShippingCost() As Single
        Get
            Return m_shippingCost
        End Get
    End Property

    ''' <summary>
    ''' Shipping cost × rate / 100, fixed at construction.
    ''' </summary>
    Public ReadOnly Property ShippingCostTax() As Single
        Get
            Return m_shippingCostTax
        End Get
    End Property

    Public ReadOnly Property CostModifier() As String
        Get
            Return m_costModifier
        End Get
    End Property

    Public ReadOnly Property PriceModifier() As String
        Get
            Return m_priceModifier
        End Get
    End Property

    ''' <summary>
    ''' Plain flag with no effect on other members; it starts False.
    ''' </summary>
    Public Property LineError() As Boolean
        Get
            Return m_lineError
        End Get
        Set(ByVal Value As Boolean)
            m_lineError = Value
        End Set
    End Property

    Public ReadOnly Property IsSelected() As Boolean
        Get
            Return m_isSelected
        End Get
    End Property

    ''' <summary>
    ''' Spare text fields are passed through the constructor and can be changed later; none is used
    ''' elsewhere in this class.
    ''' </summary>
    Public Property SpareText01() As String
        Get
            Return m_spareText01
        End Get
        Set(ByVal Value As String)
            m_spareText01 = Value
        End Set
    End Property

    Public Property SpareText02() As String
        Get
            Return m_spareText02
        End Get
        Set(ByVal Value As String)
            m_spareText02 = Value
        End Set
    End Property

    Public Property SpareText03() As String
        Get
            Return m_spareText03
        End Get
        Set(ByVal Value As String)
            m_spareText03 = Value
        End Set
    End Property

    Public Property SpareText04() As String
        Get
            Return m_spareText04
        End Get
        Set(ByVal Value As String)
            m_spareText04 = Value
        End Set
    End Property

    Public Property SpareText05() As String
        Get
            Return m_spareText05
        End Get
        Set(ByVal Value As String)
            m_spareText05 = Value
        End Set
    End Property

    Public Property SpareText06() As String
        Get
            Return m_spareText06
        End Get
        Set(ByVal Value As String)
            m_spareText06 = Value
        End Set
    End Property

    Public Property SpareText07() As String
        Get
            Return m_spareText07
        End Get
        Set(ByVal Value As String)
            m_spareText07 = Value
        End Set
    End Property

    Public Property SpareText08() As String
        Get
            Return m_spareText08
        End Get
        Set(ByVal Value As String)
            m_spareText08 = Value
        End Set
    End Property

    Public Property SpareText09() As String
        Get
            Return m_spareText09
        End Get
        Set(ByVal Value As String)
            m_spareText09 = Value
        End Set
    End Property

    Public Property SpareText10() As String
        Get
            Return m_spareText10
        End Get
        Set(ByVal Value As String)
            m_spareText10 = Value
        End Set
    End Property

    ''' <summary>
    ''' Spare dates default to Nothing, which for Date is the type's default value, so callers
    ''' should treat that value as "no date".
    ''' </summary>
    Public Property SpareDate01() As Date
        Get
            Return m_spareDate01
        End Get
        Set(ByVal Value As Date)
            m_spareDate01 = Value
        End Set
    End Property

    Public Property SpareDate02() As Date
        Get
            Return m_spareDate02
        End Get
        Set(ByVal Value As Date)
            m_spareDate02 = Value
        End Set
    End Property

    ''' <summary>
    ''' Sales notes are not constructor parameters; they start as empty strings and are set only
    ''' through these properties.
    ''' </summary>
    Public Property SalesNotes01() As String
        Get
            Return m_salesNotes01
        End Get
        Set(ByVal Value As String)
            m_salesNotes01 = Value
        End Set
    End Property

    Public Property SalesNotes02() As String
        Get
            Return m_salesNotes02
        End Get
        Set(ByVal Value As String)
            m_salesNotes02 = Value
        End Set
    End Property

    Public Property SalesNotes03() As String
        Get
            Return m_salesNotes03
        End Get
        Set(ByVal Value As String)
            m_salesNotes03 = Value
        End Set
    End Property

    Public Property SalesNotes04() As String
        Get
            Return m_salesNotes04
        End Get
        Set(ByVal Value As String)
            m_salesNotes04 = Value
        End Set
    End Property

    Public Property SalesNotes05() As String
        Get
            Return m_salesNotes05
        End Get
        Set(ByVal Value As String)
            m_salesNotes05 = Value
        End Set
    End Property

    Public Property SalesNotes06() As String
        Get
            Return m_salesNotes06
        End Get
        Set(ByVal Value As String)
            m_salesNotes06 = Value
        End Set
    End Property

    ''' <summary>
    ''' Purchase notes start as empty strings and are set only here, separately from the sales
    ''' notes.
    ''' </summary>
    Public Property PurchaseNotes01() As String
        Get
            Return m_purchaseNotes01
        End Get
        Set(ByVal Value As String)
            m_purchaseNotes01 = Value
        End Set
    End Property

    Public Property PurchaseNotes02() As String
        Get
            Return m_purchaseNotes02
        End Get
        Set(ByVal Value As String)
            m_purchaseNotes02 = Value
        End Set
    End Property

    Public Property PurchaseNotes03() As String
        Get
            Return m_purchaseNotes03
        End Get
        Set(ByVal Value As String)
            m_purchaseNotes03 = Value
        End Set
    End Property

    Public Property PurchaseNotes04() As String
        Get
            Return m_purchaseNotes04
        End Get
        Set(ByVal Value As String)
            m_purchaseNotes04 = Value
        End Set
    End Property

    Public Property PurchaseNotes05() As String
        Get
            Return m_purchaseNotes05
        End Get
        Set(ByVal Value As String)
            m_purchaseNotes05 = Value
        End Set
    End Property

    Public Property PurchaseNotes06() As String
        Get
            Return m_purchaseNotes06
        End Get
        Set(ByVal Value As String)
            m_purchaseNotes06 = Value
        End Set
    End Property

    ''' <summary>
    ''' Neither date is set by the constructor, so both hold Date's default value until assigned.
    ''' </summary>
    Public Property PromisedDate() As Date
        Get
            Return m_PromisedDate
        End Get
        Set(ByVal Value As Date)
            m_PromisedDate = Value
        End Set
    End Property
    Public Property RequestedDate() As Date
        Get
            Return m_RequestedDate
        End Get
        Set(ByVal Value As Date)
            m_RequestedDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string; not a constructor parameter.
    ''' </summary>
    Public Property Warehouse() As String
        Get
            Return m_warehouse
        End Get
        Set(ByVal Value As String)
            m_warehouse = Value
        End Set
    End Property

    ''' <summary>
    ''' The Sage MAS item's own cost, price and tax classes (read by LineItemGetDetails), used in
    ''' place of the QuoteWerks values when a document is created with the alternate cost or price.
    ''' </summary>
    Public Property AlternateUnitCost As Single
    ''' <summary>
    ''' Defaults to 0, since it has no initializer.
    ''' </summary>
    Public Property AlternateUnitPrice As Single
    ''' <summary>
    ''' The alternate tax codes start as empty strings rather than Nothing, so callers can compare
    ''' them with "" directly.
    ''' </summary>
    Public Property AlternateSalesTaxCode As String = ""
    Public Property AlternatePurchaseTaxCode As String = ""

    ''' <summary>
    ''' Product line and type for a Sage MAS item created from this line; empty takes the defaults.
    ''' </summary>
    Public Property ProductLine As String = ""
    Public Property ProductType As String = ""

    ''' <summary>
    ''' Returns the array itself, not a copy, so changing an element here changes the override
    ''' stored on the line.
    ''' </summary>
    Public ReadOnly Property OverrideFieldsSales() As String()
        Get
            Return m_overrideFieldsSales
        End Get
    End Property

    ''' <summary>
    ''' Overloads the property by index; an index at or beyond NumOverridesSales raises the usual
    ''' array bounds exception.
    ''' </summary>
    Public ReadOnly Property OverrideFieldsSales(ByVal index As Integer) As String
        Get
            Return m_overrideFieldsSales(index)
        End Get
    End Property

    Public ReadOnly Property OverrideValuesSales() As String()
        Get
            Return m_overrideValuesSales
        End Get
    End Property

    Public ReadOnly Property OverrideValuesSales(ByVal index As Integer) As String
        Get
            Return m_overrideValuesSales(index)
        End Get
    End Property

    ''' <summary>
    ''' Blank flags run parallel to the field and value arrays; index i belongs to the field at the
    ''' same index.
    ''' </summary>
    Public ReadOnly Property OverrideBlanksSales() As Boolean()
        Get
            Return m_OverrideBlanksSales
        End Get
    End Property

    Public ReadOnly Property OverrideBlanksSales(ByVal Index As Integer) As Boolean
        Get
            Return m_OverrideBlanksSales(Index)
        End Get
    End Property

    ''' <summary>
    ''' Use this as the loop bound over the sales override arrays; it always equals their length.
    ''' </summary>
    Public ReadOnly Property NumOverridesSales() As Integer
        Get
            Return m_numOverridesSales
        End Get
    End Property

    ''' <summary>
    ''' Purchase counterparts of the sales override properties; they read a separate set of arrays.
    ''' </summary>
    Public ReadOnly Property OverrideFieldsPurchase() As String()
        Get
            Return m_overrideFieldsPurchase
        End Get
    End Property

    Public ReadOnly Property OverrideFieldsPurchase(ByVal index As Integer) As String
        Get
            Return m_overrideFieldsPurchase(index)
        End Get
    End Property

    Public ReadOnly Property OverrideValuesPurchase() As String()
        Get
            Return m_overrideValuesPurchase
        End Get
    End Property

    Public ReadOnly Property OverrideValuesPurchase(ByVal index As Integer) As String
        Get
            Return m_overrideValuesPurchase(index)
        End Get
    End Property

    Public ReadOnly Property OverrideBlanksPurchase() As Boolean()
        Get
            Return m_OverrideBlanksPurchase
        End Get
    End Property

    Public ReadOnly Property OverrideBlanksPurchase(ByVal Index As Integer) As Boolean
        Get
            Return m_OverrideBlanksPurchase(Index)
        End Get
    End Property

    Public ReadOnly Property NumOverridesPurchase() As Integer
        Get
            Return m_numOverridesPurchase
        End Get
    End Property

    ''' <summary>
    ''' Adds a sales override unless a field with the same name is already present, comparing names
    ''' without regard to case. It returns True both when it adds and when it skips a duplicate; any
    ''' exception is rethrown as an ApplicationException carrying the original message.
    ''' </summary>
    Public Function AddOverrideSales(ByRef sField As String, ByRef sValue As String, Optional ByRef bBlank As Boolean = False) As Boolean
        AddOverrideSales = False
        Try
            Dim numlp As Integer
            Dim Unique As Boolean = True
            ' Linear scan over the existing names; with zero overrides the loop body never runs,
            ' so the first field is always added.
            For numlp = 0 To (m_numOverridesSales - 1)
                ' CompareMethod.Text makes "Price" and "PRICE" match, so the first value given for
                ' a name is kept and later ones are dropped.
                If StrComp(m_overrideFieldsSales(numlp), sField, CompareMethod.Text) = 0 Then
                    Unique = False
                    Exit For
                End If
            Next
            If Unique = True Then
                ' ReDim Preserve to the old count grows each array by one while keeping its
                ' contents. For example, with a count of 2 the arrays go from length 2 to length
                ' 3, the new entry is written at index 2, and the count becomes 3.
                ReDim Preserve m_overrideFieldsSales(m_numOverridesSales)
                ReDim Preserve m_overrideValuesSales(m_numOverridesSales)
                ReDim Preserve m_OverrideBlanksSales(m_numOverridesSales)
                m_overrideFieldsSales(m_numOverridesSales) = sField
                m_overrideValuesSales(m_numOverridesSales) = sValue
                m_OverrideBlanksSales(m_numOverridesSales) = bBlank
                ' The count is raised only after all three arrays hold the new entry, keeping
                ' count and lengths equal.
                m_numOverridesSales += 1
            End If
            ' Reached for both new and duplicate fields, so True does not tell the caller which
            ' case happened.
            AddOverrideSales = True
        Catch ex As Exception
            Throw New ApplicationException("Fatal Error adding a Document Header Override." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Empties the sales overrides and leaves the purchase overrides alone.
    ''' </summary>
    Public Sub RemoveAllOverridesSales()
        m_numOverridesSales = 0
        ' ReDim with an upper bound of -1 gives zero-length arrays, matching the initial state, so
        ' the next Add starts again at index 0.
        ReDim m_overrideFieldsSales(-1)
        ReDim m_overrideValuesSales(-1)
        ReDim m_OverrideBlanksSales(-1)
    End Sub

    ''' <summary>
    ''' Same algorithm as AddOverrideSales, applied to the purchase arrays and count; a name may
    ''' appear in both the sales and purchase lists, since each list is checked only against itself.
    ''' </summary>
    Public Function AddOverridePurchase(ByRef sField As String, ByRef sValue As String, Optional ByRef bBlank As Boolean = False) As Boolean
        AddOverridePurchase = False
        Try
            Dim numlp As Integer
            Dim Unique As Boolean = True
            ' Only existing purchase names are compared; sales overrides play no part in this
            ' check.
            For numlp = 0 To (m_numOverridesPurchase - 1)
                If StrComp(m_overrideFieldsPurchase(numlp), sField, CompareMethod.Text) = 0 Then
                    Unique = False
                    Exit For
                End If
            Next
            If Unique = True Then
                ' Grows each purchase array by one slot, keeping the three arrays and the count
                ' the same length.
                ReDim Preserve m_overrideFieldsPurchase(m_numOverridesPurchase)
                ReDim Preserve m_overrideValuesPurchase(m_numOverridesPurchase)
                ReDim Preserve m_OverrideBlanksPurchase(m_numOverridesPurchase)
                m_overrideFieldsPurchase(m_numOverridesPurchase) = sField
                m_overrideValuesPurchase(m_numOverridesPurchase) = sValue
                m_OverrideBlanksPurchase(m_numOverridesPurchase) = bBlank
                m_numOverridesPurchase += 1
            End If
            AddOverridePurchase = True
        Catch ex As Exception
            Throw New ApplicationException("Fatal Error adding a Document Header Override." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Empties only the purchase overrides; the ReDim to -1 leaves zero-length arrays, as at
    ''' construction.
    ''' </summary>
    Public Sub RemoveAllOverridesPurchase()
        m_numOverridesPurchase = 0
        ReDim m_overrideFieldsPurchase(-1)
        ReDim m_overrideValuesPurchase(-1)
        ReDim m_OverrideBlanksPurchase(-1)
    End Sub

End Class 'LineItem

' A product or service line. Only product lines carry a quantity group multiplier.
<ComVisible(False)> _
Public Class ProductLineItem
    Inherits LineItem

    ''' <summary>
    ''' All parameters are required here, unlike the base constructor; lineType is not among them
    ''' because it is always ProductService.
    ''' </summary>
    Sub New(ByRef ID As Integer, ByRef lineNumber As Integer, ByRef codeSales As String, ByRef shortNameSales As String, ByRef longNameSales As String, _
            ByRef codePurchase As String, ByRef shortNamePurchase As String, ByRef longNamePurchase As String, ByRef unitCost As Single, ByRef unitPrice As Single, _
            ByRef quantity As Single, ByRef quantityGroupMultiplier As Single, ByRef netCost As Single, ByRef netPrice As Single, ByRef lineAttribute As hitLineAttribute, _
            ByRef taxable As Boolean, ByRef taxRate As Single, ByRef vendorID As Integer, ByRef vendorName As String, ByRef shippingCost As Single, _
            ByRef categoryID As Integer, ByRef departmentID As Integer, ByRef costModifier As String, ByRef priceModifier As String, ByRef isSelected As Boolean, _
            ByRef spareText01 As String, ByRef spareText02 As String, ByRef spareText03 As String, ByRef spareText04 As String, ByRef spareText05 As String, _
            ByRef spareText06 As String, ByRef spareText07 As String, ByRef spareText08 As String, ByRef spareText09 As String, ByRef spareText10 As String, _
            ByRef spareDate01 As Date, ByRef spareDate02 As Date)
        ' Passes every argument straight through, inserting hitLineType.ProductService for the
        ' line type, so net, tax and totals follow the base constructor's rules.
        MyBase.New(ID, lineNumber, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, quantityGroupMultiplier, netCost, netPrice, hitLineType.ProductService, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, _
                   spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)
    End Sub

End Class

' A charge line.
<ComVisible(False)> _
Public Class ChargeLineItem
    Inherits LineItem

    ''' <summary>
    ''' No quantity group multiplier parameter; the base receives 0.0 for it.
    ''' </summary>
    Sub New(ByRef ID As Integer, ByRef lineNumber As Integer, ByRef codeSales As String, ByRef shortNameSales As String, ByRef longNameSales As String, _
            ByRef codePurchase As String, ByRef shortNamePurchase As String, ByRef longNamePurchase As String, ByRef unitCost As Single, ByRef unitPrice As Single, _
            ByRef quantity As Single, ByRef netCost As Single, ByRef netPrice As Single, ByRef lineAttribute As hitLineAttribute, _
            ByRef taxable As Boolean, ByRef taxRate As Single, ByRef vendorID As Integer, ByRef vendorName As String, ByRef shippingCost As Single, _
            ByRef categoryID As Integer, ByRef departmentID As Integer, ByRef costModifier As String, ByRef priceModifier As String, ByRef isSelected As Boolean, _
            ByRef spareText01 As String, ByRef spareText02 As String, ByRef spareText03 As String, ByRef spareText04 As String, ByRef spareText05 As String, _
            ByRef spareText06 As String, ByRef spareText07 As String, ByRef spareText08 As String, ByRef spareText09 As String, ByRef spareText10 As String, _
            ByRef spareDate01 As Date, ByRef spareDate02 As Date)
        ' Fixes the line type as PercentCharge. The base constructor still works out net, tax and
        ' totals from the unit values, quantity and rate, with no percent calculation of its own.
        MyBase.New(ID, lineNumber, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, 0.0, netCost, netPrice, hitLineType.PercentCharge, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, _
                   spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)
    End Sub

End Class

' A comment line.
<ComVisible(False)> _
Public Class CommentLineItem
    Inherits LineItem

    ''' <summary>
    ''' Same parameter list as the charge line, including money values, which the base constructor
    ''' uses for its calculations even on a comment line.
    ''' </summary>
    Sub New(ByRef ID As Integer, ByRef lineNumber As Integer, ByRef codeSales As String, ByRef shortNameSales As String, ByRef longNameSales As String, _
            ByRef codePurchase As String, ByRef shortNamePurchase As String, ByRef longNamePurchase As String, ByRef unitCost As Single, ByRef unitPrice As Single, _
            ByRef quantity As Single, ByRef netCost As Single, ByRef netPrice As Single, ByRef lineAttribute As hitLineAttribute, _
            ByRef taxable As Boolean, ByRef taxRate As Single, ByRef vendorID As Integer, ByRef vendorName As String, ByRef shippingCost As Single, _
            ByRef categoryID As Integer, ByRef departmentID As Integer, ByRef costModifier As String, ByRef priceModifier As String, ByRef isSelected As Boolean, _
            ByRef spareText01 As String, ByRef spareText02 As String, ByRef spareText03 As String, ByRef spareText04 As String, ByRef spareText05 As String, _
            ByRef spareText06 As String, ByRef spareText07 As String, ByRef spareText08 As String, ByRef spareText09 As String, ByRef spareText10 As String, _
            ByRef spareDate01 As Date, ByRef spareDate02 As Date)
        ' Fixes the line type as Comment and passes 0.0 for the multiplier.
        MyBase.New(ID, lineNumber, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, 0.0, netCost, netPrice, hitLineType.Comment, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, _
                   spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)
    End Sub

End Class

' A discount line.
<ComVisible(False)> _
Public Class DiscountLineItem
    Inherits LineItem

    ''' <summary>
    ''' Parameter list matches the charge line.
    ''' </summary>
    Sub New(ByRef ID As Integer, ByRef lineNumber As Integer, ByRef codeSales As String, ByRef shortNameSales As String, ByRef longNameSales As String, _
            ByRef codePurchase As String, ByRef shortNamePurchase As String, ByRef longNamePurchase As String, ByRef unitCost As Single, ByRef unitPrice As Single, _
            ByRef quantity As Single, ByRef netCost As Single, ByRef netPrice As Single, ByRef lineAttribute As hitLineAttribute, _
            ByRef taxable As Boolean, ByRef taxRate As Single, ByRef vendorID As Integer, ByRef vendorName As String, ByRef shippingCost As Single, _
            ByRef categoryID As Integer, ByRef departmentID As Integer, ByRef costModifier As String, ByRef priceModifier As String, ByRef isSelected As Boolean, _
            ByRef spareText01 As String, ByRef spareText02 As String, ByRef spareText03 As String, ByRef spareText04 As String, ByRef spareText05 As String, _
            ByRef spareText06 As String, ByRef spareText07 As String, ByRef spareText08 As String, ByRef spareText09 As String, ByRef spareText10 As String, _
            ByRef spareDate01 As Date, ByRef spareDate02 As Date)
        ' Fixes the line type as PercentDiscount; like the charge line, the base constructor works
        ' out its amounts as for any other line.
        MyBase.New(ID, lineNumber, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, 0.0, netCost, netPrice, hitLineType.PercentDiscount, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, _
                   spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)
    End Sub

End Class

' A group header line.
<ComVisible(False)> _
Public Class GroupHeaderLineItem
    Inherits LineItem

    ''' <summary>
    ''' Parameter list matches the charge line.
    ''' </summary>
    Sub New(ByRef ID As Integer, ByRef lineNumber As Integer, ByRef codeSales As String, ByRef shortNameSales As String, ByRef longNameSales As String, _
            ByRef codePurchase As String, ByRef shortNamePurchase As String, ByRef longNamePurchase As String, ByRef unitCost As Single, ByRef unitPrice As Single, _
            ByRef quantity As Single, ByRef netCost As Single, ByRef netPrice As Single, ByRef lineAttribute As hitLineAttribute, _
            ByRef taxable As Boolean, ByRef taxRate As Single, ByRef vendorID As Integer, ByRef vendorName As String, ByRef shippingCost As Single, _
            ByRef categoryID As Integer, ByRef departmentID As Integer, ByRef costModifier As String, ByRef priceModifier As String, ByRef isSelected As Boolean, _
            ByRef spareText01 As String, ByRef spareText02 As String, ByRef spareText03 As String, ByRef spareText04 As String, ByRef spareText05 As String, _
            ByRef spareText06 As String, ByRef spareText07 As String, ByRef spareText08 As String, ByRef spareText09 As String, ByRef spareText10 As String, _
            ByRef spareDate01 As Date, ByRef spareDate02 As Date)
        ' Fixes the line type as GroupHeader and passes 0.0 for the multiplier.
        MyBase.New(ID, lineNumber, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, 0.0, netCost, netPrice, hitLineType.GroupHeader, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, _
                   spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)
    End Sub

End Class

' Any other line; it keeps the line type its caller gives.
<ComVisible(False)> _
Public Class OtherLineItem
    Inherits LineItem

    ''' <summary>
    ''' The only subclass taking lineType as a parameter, as its first argument; SubTotal,
    ''' RunningSubTotal, Header and ExtraProductInfo lines are built this way, since none of the
    ''' other subclasses here sets those types.
    ''' </summary>
    Sub New(ByRef lineType As hitLineType, ByRef ID As Integer, ByRef lineNumber As Integer, ByRef codeSales As String, ByRef shortNameSales As String, ByRef longNameSales As String, _
            ByRef codePurchase As String, ByRef shortNamePurchase As String, ByRef longNamePurchase As String, ByRef unitCost As Single, ByRef unitPrice As Single, _
            ByRef quantity As Single, ByRef netCost As Single, ByRef netPrice As Single, ByRef lineAttribute As hitLineAttribute, _
            ByRef taxable As Boolean, ByRef taxRate As Single, ByRef vendorID As Integer, ByRef vendorName As String, ByRef shippingCost As Single, _
            ByRef categoryID As Integer, ByRef departmentID As Integer, ByRef costModifier As String, ByRef priceModifier As String, ByRef isSelected As Boolean, _
            ByRef spareText01 As String, ByRef spareText02 As String, ByRef spareText03 As String, ByRef spareText04 As String, ByRef spareText05 As String, _
            ByRef spareText06 As String, ByRef spareText07 As String, ByRef spareText08 As String, ByRef spareText09 As String, ByRef spareText10 As String, _
            ByRef spareDate01 As Date, ByRef spareDate02 As Date)
        ' Passes the caller's line type through unchanged and 0.0 for the multiplier, so even a
        ' ProductService line built here has no group multiplier.
        MyBase.New(ID, lineNumber, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, 0.0, netCost, netPrice, lineType, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, _
                   spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)
    End Sub

End Class
