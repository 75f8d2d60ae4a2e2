' Holds one sales document in memory: header fields, an array of typed line items, the vendors
' those lines name, header override lists and several contacts, plus running totals that change as
' each line is added. Lines go in only through the AddLine* methods, which append to a growable
' array; product, charge and discount lines also add their values into net, tax and total sums
' split into taxable and non-taxable. Product lines register their vendor, which grows the vendor
' list and a parallel slot for a purchase document number. The check and list functions scan the
' stored lines, and DocParseMacroString puts the stored document numbers into text. Totals are
' never recomputed from the array, so they reflect every line added since construction.
Imports hit.CRM

<System.Runtime.InteropServices.ComVisible(False)> Public Class Document

#Region "Constructors"
    ''' <summary>
    ''' Leaves every field at its initializer: strings without one, such as Code, Name and Type,
    ''' stay Nothing, counts are 0 and the arrays are empty. Code must be assigned before CodeNumber
    ''' is read, since Regex.Match throws ArgumentNullException when given Nothing.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets only header fields; lines, vendors, overrides, contacts and the computed totals start
    ''' from their field initializers. Dates left out take the fixed default literal, Code and
    ''' ProjectCode become "NEW", Type "QUOTE" and Status "Open". The carriage arguments are
    ''' starting values only: passing carriagePurchaseTotal 10 and then adding a product line whose
    ''' ShippingCost is 5 leaves CarriagePurchaseTotal at 15.
    ''' </summary>
    Public Sub New(ByRef name As String, _
                   Optional ByRef code As String = "NEW", _
                   Optional ByRef projectCode As String = "NEW", _
                   Optional ByRef prefix As String = "", _
                   Optional ByRef createdDate As DateTime = #1/1/1980#, _
                   Optional ByRef modifiedDate As DateTime = #1/1/1980#, _
                   Optional ByRef documentDate As DateTime = #1/1/1980#, _
                   Optional ByRef dueDate As DateTime = #1/1/1980#, _
                   Optional ByRef type As String = "QUOTE", _
                   Optional ByRef status As String = "Open", _
                   Optional ByRef shipVia As String = "", _
                   Optional ByRef fob As String = "", _
                   Optional ByRef terms As String = "", _
                   Optional ByRef customerPO As String = "", _
                   Optional ByRef docTaxRate As Single = 0, _
                   Optional ByRef soldBy As String = "Administrator", _
                   Optional ByRef alternateCurrency As String = "GBP", _
                   Optional ByRef alternateCurrencyRate As Single = 1.0,
                   Optional ByRef carriageSales As Single = 0.0,
                   Optional ByRef carriageSalesCost As Single = 0.0,
                   Optional ByRef carriagePurchaseTotal As Single = 0.0)

        m_code = code
        m_projectCode = projectCode
        m_prefix = prefix
        m_name = name

        m_createdDate = createdDate
        m_modifiedDate = modifiedDate
        m_documentDate = documentDate
        m_dueDate = dueDate

        m_type = type
        m_status = status

        m_shipVia = shipVia
        m_fob = fob
        m_terms = terms
        m_customerPO = customerPO

        m_docTaxRate = docTaxRate

        m_soldBy = soldBy

        m_alternateCurrency = alternateCurrency
        m_alternateCurrencyRate = alternateCurrencyRate

        ' Sales carriage and its cost are never changed by the line methods, unlike the purchase
        ' carriage total set next, which the add methods keep increasing.
        m_carriageSales = carriageSales
        m_carriageSalesCost = carriageSalesCost
        m_carriagePurchaseTotal = carriagePurchaseTotal

    End Sub

    ''' <summary>
    ''' Loads the active QuoteWerks document through QWApp's LoadDocument (a
    ''' hit.QuoteWerks.Application, reached late-bound as hit.dll references this library) and
    ''' takes over the Document it builds. No charge filter and no country variants are passed. A
    ''' date that won't parse ends in its ApplicationException.
    ''' </summary>
    Public Sub New(ByVal QWApp As Object, ByVal confMain As hit.Shared.Config.Settings, ByVal confDoc As hit.Shared.Config.Settings, ByVal frm As frmProgress)
        ' Stays Nothing unless the late-bound LoadDocument call writes a Document back through its
        ' first argument; if it does not, the first GetValue below has no target object and throws
        ' TargetException.
        Dim doc As Document = Nothing
        QWApp.LoadDocument(doc, New String() {}, "False", confMain, "", "")
        ' Copies every private instance field declared on Document, which covers all the state in
        ' this class. Reference-type fields such as the line array, vendor arrays, override arrays
        ' and contacts are copied as references, so this object and the loaded one share them and
        ' a change made through either shows in both. The Contact objects created by the field
        ' initializers of this instance are replaced by the loaded ones.
        For Each f As System.Reflection.FieldInfo In GetType(Document).GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
            f.SetValue(Me, f.GetValue(doc))
        Next
    End Sub
#End Region

#Region "Properties"

    'INTERNAL PROPERTIES
    Private m_code As String

    'public readable property for Code
    Public Property Code() As String
        Get
            Return (m_code)
        End Get

        Set(ByVal value As String)
            m_code = value
        End Set
    End Property

    ''' <summary>
    ''' The document number as a number: the first run of digits in Code, so "1200" and "JS1200"
    ''' both give 1200. A code without digits gives 0.
    ''' </summary>
    Public ReadOnly Property CodeNumber() As Integer
        Get
            ' Val turns the matched digits into a number and drops leading zeros, so "Q-0042"
            ' gives 42; only the first run of digits counts, so "A12B34" gives 12.
            Return Val(System.Text.RegularExpressions.Regex.Match(m_code, "\d+").Value)
        End Get
    End Property

    Private m_projectCode As String

    'public property for ProjectCode
    Public Property ProjectCode() As String
        Get
            Return (m_projectCode)
        End Get
        Set(ByVal value As String)
            m_projectCode = value
        End Set
    End Property

    Private m_prefix As String

    'public property for Prefix
    Public Property Prefix() As String
        Get
            Return (m_prefix)
        End Get
        Set(ByVal value As String)
            m_prefix = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as an empty string so DocParseMacroString can call ToString on it before any number
    ''' is stored.
    ''' </summary>
    Private m_sageSalesDocNo As String = ""
    'public property for SageSalesDocNo
    Public Property SageSalesDocNo() As String
        Get
            Return (m_sageSalesDocNo)
        End Get

        Set(ByVal value As String)
            m_sageSalesDocNo = value
        End Set
    End Property

    ''' <summary>
    ''' Parallel to m_vendors: AddVendor grows both together, so slot i holds the purchase document
    ''' number for vendor i, starting as "-1" until one is stored. DocParseMacroString joins every
    ''' slot.
    ''' </summary>
    Private m_sagePurchaseDocNo() As String = New String(-1) {}
    'public readable array property for SagePurchaseDocNo
    Public ReadOnly Property SagePurchaseDocNo() As Object
        Get
            ' Hands out the array itself, typed as Object, so a caller writing into it changes
            ' this document's stored numbers.
            Return (m_sagePurchaseDocNo)
        End Get
    End Property

    'public indexed read/write property for SagePurchaseDocNo
    Public Property SagePurchaseDocNo(ByVal index As Integer) As String
        Get
            ' Index runs from 0 to NumVendors - 1, matching the vendor at the same index; anything
            ' outside throws IndexOutOfRangeException.
            Return m_sagePurchaseDocNo(index)
        End Get
        Set(ByVal value As String)
            m_sagePurchaseDocNo(index) = value
        End Set
    End Property

    Private m_name As String
    'public property for Name
    Public Property Name() As String
        Get
            Return (m_name)
        End Get

        Set(ByVal value As String)
            m_name = value
        End Set
    End Property

    ''' <summary>
    ''' Creation and modification dates are read-only: they are set only by the constructors, either
    ''' from the arguments or by the field copy from a loaded document.
    ''' </summary>
    Private m_createdDate As DateTime
    'public readable property for CreatedDate
    Public ReadOnly Property CreatedDate() As DateTime
        Get
            Return (m_createdDate)
        End Get

    End Property

    Private m_modifiedDate As DateTime
    'public readable property for ModifiedDate
    Public ReadOnly Property ModifiedDate() As DateTime
        Get
            Return (m_modifiedDate)
        End Get

    End Property

    Private m_documentDate As DateTime
    'public property for DocumentDate
    Public Property DocumentDate() As DateTime
        Get
            Return (m_documentDate)
        End Get
        Set(ByVal value As DateTime)
            m_documentDate = value
        End Set
    End Property

    Private m_dueDate As DateTime
    'public property for DueDate
    Public Property DueDate() As DateTime
        Get
            Return (m_dueDate)
        End Get

        Set(ByVal value As DateTime)
            m_dueDate = value
        End Set
    End Property

    Private m_type As String
    'public property for Type
    Public Property Type() As String
        Get
            Return (m_type)
        End Get

        Set(ByVal value As String)
            m_type = value
        End Set
    End Property

    Private m_status As String
    'public property for Status
    Public Property Status() As String
        Get
            Return (m_status)
        End Get

        Set(ByVal value As String)
            m_status = value
        End Set
    End Property

    ''' <summary>
    ''' Stays exactly as given to the constructor or this setter; no add method adds to it, unlike
    ''' CarriagePurchaseTotal.
    ''' </summary>
    Private m_carriageSales As Single
    'public property for CarriageSales
    Public Property CarriageSales() As Single
        Get
            Return (m_carriageSales)
        End Get

        Set(ByVal value As Single)
            m_carriageSales = value
        End Set
    End Property

    Private m_carriageSalesCost As Single

    'public property for CarriageSalesCost
    Public Property CarriageSalesCost() As Single
        Get
            Return (m_carriageSalesCost)
        End Get
        Set(ByVal value As Single)
            m_carriageSalesCost = value
        End Set
    End Property

    Private m_carriageTaxSales As Single

    Public Property CarriageTaxSales() As Single
        Get
            Return (m_carriageTaxSales)
        End Get
        Set(ByVal value As Single)
            m_carriageTaxSales = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to tax ID 1, as do GlobalTaxIDSales and CarriageTaxIDPurchase, when a caller sets
    ''' no other.
    ''' </summary>
    Private m_carriageTaxIDSales As Integer = 1

    Public Property CarriageTaxIDSales() As Integer
        Get
            Return (m_carriageTaxIDSales)
        End Get
        Set(ByVal value As Integer)
            m_carriageTaxIDSales = value
        End Set
    End Property

    Private m_carriageTaxCodeSales As String

    Public Property CarriageTaxCodeSales() As String
        Get
            Return (m_carriageTaxCodeSales)
        End Get
        Set(ByVal value As String)
            m_carriageTaxCodeSales = value
        End Set
    End Property

    Private m_carriageNominalCodeSales As String = "4014"

    Public Property CarriageNominalCodeSales() As String
        Get
            Return (m_carriageNominalCodeSales)
        End Get
        Set(ByVal value As String)
            m_carriageNominalCodeSales = value
        End Set
    End Property

    Private m_carriageDepartmentIDSales As Integer = 0

    Public Property CarriageDepartmentIDSales() As String
        Get
            Return (m_carriageDepartmentIDSales)
        End Get
        Set(ByVal value As String)
            m_carriageDepartmentIDSales = value
        End Set
    End Property

    Private m_carriageDepartmentCodeSales As String

    Public Property CarriageDepartmentCodeSales() As String
        Get
            Return (m_carriageDepartmentCodeSales)
        End Get
        Set(ByVal value As String)
            m_carriageDepartmentCodeSales = value
        End Set
    End Property


    ''' <summary>
    ''' Defaults to 30 days, whereas TermsDaysPurchase starts at 0 unless set.
    ''' </summary>
    Private m_termsDaysSales As Integer = 30

    ''' <summary>
    ''' Terms days for sales carriage, irrespective of lines
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TermsDaysSales() As Integer

        Get
            Return (m_termsDaysSales)
        End Get
        Set(ByVal value As Integer)
            m_termsDaysSales = value
        End Set

    End Property

    Private m_globalNominalCodeSales As String = ""

    Public Property GlobalNominalCodeSales() As String
        Get
            Return (m_globalNominalCodeSales)
        End Get
        Set(ByVal value As String)
            m_globalNominalCodeSales = value
        End Set
    End Property

    Private m_globalTaxIDSales As Integer = 1

    Public Property GlobalTaxIDSales() As Integer
        Get
            Return (m_globalTaxIDSales)
        End Get
        Set(ByVal value As Integer)
            m_globalTaxIDSales = value
        End Set
    End Property

    Private m_globalTaxCodeSales As String

    Public Property GlobalTaxCodeSales() As String
        Get
            Return (m_globalTaxCodeSales)
        End Get
        Set(ByVal value As String)
            m_globalTaxCodeSales = value
        End Set
    End Property

    Private m_globalDepartmentSales As Integer = 0

    Public Property GlobalDepartmentSales() As Integer
        Get
            Return (m_globalDepartmentSales)
        End Get
        Set(ByVal value As Integer)
            m_globalDepartmentSales = value
        End Set
    End Property

    Private m_globalDepartmentPurchase As Integer = 0

    Public Property GlobalDepartmentPurchase() As Integer
        Get
            Return (m_globalDepartmentPurchase)
        End Get
        Set(ByVal value As Integer)
            m_globalDepartmentPurchase = value
        End Set
    End Property

    Private m_termsDaysPurchase As Integer
    ''' <summary>
    ''' Terms days for purchase carriage, irrespective of lines
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TermsDaysPurchase() As Integer

        Get
            Return (m_termsDaysPurchase)
        End Get
        Set(ByVal value As Integer)
            m_termsDaysPurchase = value
        End Set

    End Property


    ''' <summary>
    ''' Starts from the constructor argument and grows by the ShippingCost of each product, charge
    ''' and discount line as it is added. The setter replaces the running sum, so setting it after
    ''' lines are in discards what those lines contributed.
    ''' </summary>
    Private m_carriagePurchaseTotal As Single = 0.0
    'includes both net and tax value
    Public Property CarriagePurchaseTotal() As Single
        Get
            Return (m_carriagePurchaseTotal)
        End Get
        Set(ByVal value As Single)
            m_carriagePurchaseTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Accumulated the same way from ShippingCostTax of product, charge and discount lines;
    ''' comment, group header and other lines add nothing to it.
    ''' </summary>
    Private m_carriageTaxPurchaseTotalFromLineSum As Single = 0.0

    ''' <summary>
    ''' The sum of the line level ShippingCostTax
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CarriageTaxPurchaseTotalFromLineSum() As Single
        Get
            Return (m_carriageTaxPurchaseTotalFromLineSum)
        End Get
        Set(ByVal value As Single)
            m_carriageTaxPurchaseTotalFromLineSum = value
        End Set
    End Property

    Private m_carriageTaxPurchaseTotalFromCarrSum As Single = 0.0

    ''' <summary>
    ''' The tax value that is calcuLated on the total carriage value not that from the lines
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CarriageTaxPurchaseTotalFromCarrSum() As Single
        Get
            Return (m_carriageTaxPurchaseTotalFromCarrSum)
        End Get
        Set(ByVal value As Single)
            m_carriageTaxPurchaseTotalFromCarrSum = value
        End Set
    End Property

    Private m_carriageTaxIDPurchase As Integer = 1

    Public Property CarriageTaxIDPurchase() As Integer
        Get
            Return (m_carriageTaxIDPurchase)
        End Get
        Set(ByVal value As Integer)
            m_carriageTaxIDPurchase = value
        End Set
    End Property

    Private m_carriageTaxCodePurchase As String

    Public Property CarriageTaxCodePurchase() As String
        Get
            Return (m_carriageTaxCodePurchase)
        End Get
        Set(ByVal value As String)
            m_carriageTaxCodePurchase = value
        End Set
    End Property

    Private m_carriageNominalCodePurchase As String

    Public Property CarriageNominalCodePurchase() As String
        Get
            Return (m_carriageNominalCodePurchase)
        End Get
        Set(ByVal value As String)
            m_carriageNominalCodePurchase = value
        End Set
    End Property

    Private m_carriageDepartmentIDPurchase As Integer

    Public Property CarriageDepartmentIDPurchase() As String
        Get
            Return (m_carriageDepartmentIDPurchase)
        End Get
        Set(ByVal value As String)
            m_carriageDepartmentIDPurchase = value
        End Set
    End Property

    Private m_carriageDepartmentCodePurchase As String

    Public Property CarriageDepartmentCodePurchase() As String
        Get
            Return (m_carriageDepartmentCodePurchase)
        End Get
        Set(ByVal value As String)
            m_carriageDepartmentCodePurchase = value
        End Set
    End Property

    Private m_docTaxID As Integer

    Public Property DocTaxID() As Integer
        Get
            Return (m_docTaxID)
        End Get
        Set(ByVal value As Integer)
            m_docTaxID = value
        End Set
    End Property

    Private m_docTaxCode As String

    Public Property DocTaxCode() As String
        Get
            Return (m_docTaxCode)
        End Get
        Set(ByVal value As String)
            m_docTaxCode = value
        End Set
    End Property

    Private m_docTaxScheduleCode As String

    Public Property DocTaxScheduleCode() As String
        Get
            Return (m_docTaxScheduleCode)
        End Get
        Set(ByVal value As String)
            m_docTaxScheduleCode = value
        End Set
    End Property

    Private m_docTaxRate As Single

    Public Property DocTaxRate() As String
        Get
            Return (m_docTaxRate)
        End Get
        Set(ByVal value As String)
            m_docTaxRate = value
        End Set
    End Property

    ''' <summary>
    ''' Line storage. Its length equals NumLineItems as long as lines are only added through the
    ''' AddLine* methods or cleared by RemoveAllLines. It starts as an empty array rather than
    ''' Nothing, so loops over its bounds run zero times on a new document.
    ''' </summary>
    Private m_lineItems() As LineItem = New LineItem(-1) {}
    'readable array property for LineItems
    Public ReadOnly Property LineItems() As LineItem()
        Get
            ' Returns the internal array itself, so replacing an element changes the document's
            ' lines but none of its running totals, flags or vendors.
            Return (m_lineItems)
        End Get
    End Property

    'readable indexed property for LineItems
    Public ReadOnly Property LineItems(ByVal index As Integer) As LineItem
        Get
            ' Index is 0-based; the add methods build element 0 with the number 1, element 1 with
            ' 2, and so on.
            Return (m_lineItems(index))
        End Get
    End Property

    ''' <summary>
    ''' Some scans stop at this count (IsPriceModifierOnGroupHeader and the two List functions) and
    ''' others at the array bounds (vendor match and the code and name checks), so the setter should
    ''' only ever be given the current array length or the two kinds of scan see different lines.
    ''' </summary>
    Private m_numLineItems As Integer = 0
    'public property for NumLineItems
    Public Property NumLineItems() As Integer
        Get
            Return (m_numLineItems)
        End Get
        Set(ByVal value As Integer)
            m_numLineItems = value
        End Set
    End Property
    ''' <summary>
    ''' Distinct vendor names taken from product lines, compared ignoring case, in first-seen order;
    ''' the spelling kept is that of the first line with the name. An empty vendor name is stored as
    ''' a vendor like any other.
    ''' </summary>
    Private m_vendors() As String = New String(-1) {}
    'readable array property for Vendors
    Public ReadOnly Property Vendors() As String()
        Get
            Return (m_vendors)
        End Get
    End Property

    'readable indexed property for Vendors
    Public ReadOnly Property Vendors(ByVal index As Integer) As String
        Get
            Return (m_vendors(index))
        End Get
    End Property

    ''' <summary>
    ''' Read-only; only AddVendor raises it, by one per new name, and nothing here lowers it.
    ''' </summary>
    Private m_numVendors As Integer = 0
    'public readable property for NumVendors
    Public ReadOnly Property NumVendors() As Integer
        Get
            Return (m_numVendors)
        End Get
    End Property

    'selected Lines list 
    Private m_selectedLineItems As Boolean
    ''' <summary>
    ''' Filled only by the SelectedLineItemsList setter: the list holds the raw comma-split entries
    ''' and the count says how many of them are in use.
    ''' </summary>
    Private m_numSelectedLineItems As Integer = 0
    Private m_selectedLineItemsList() As String

    Public ReadOnly Property NumSelectedLineItems() As Integer
        Get
            Return (m_numSelectedLineItems)
        End Get
    End Property

    ''' <summary>
    ''' returns a comma delimited list of SELECTED lines
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedLineItemsList() As String

        Get
            Dim i As Integer
            Dim s As String = ""

            ' Rebuilds the text from the stored entries, so "3,5" reads back as "3,5" and an empty
            ' input reads back as "". Before any set the count is 0 and the result is "".
            For i = 0 To m_numSelectedLineItems - 1
                s = s & m_selectedLineItemsList(i) & ","
            Next

            'strip off trailing ,
            If s.Length > 0 Then
                ' Drops the comma added after the last entry: "3,5," becomes "3,5".
                s = Left(s, s.Length - 1)
            End If

            Return (s)
        End Get


        Set(ByVal Value As String)

            ' Split keeps empty pieces, so "3,,5" gives three entries with an empty middle one,
            ' and a trailing comma adds an empty last entry. A Nothing value throws
            ' NullReferenceException here.
            m_selectedLineItemsList = value.Split(New [Char]() {","c})

            ' Splitting "" yields a single empty entry, which is treated as no selection; any
            ' other input counts every piece, empty ones included. For "3,5" the count is 2.
            If String.IsNullOrEmpty(m_selectedLineItemsList(0)) Then
                m_numSelectedLineItems = 0
            Else
                m_numSelectedLineItems = m_selectedLineItemsList.GetUpperBound(0) + 1
            End If

            m_selectedLineItems = (m_numSelectedLineItems > 0)

        End Set

    End Property

    Public ReadOnly Property SelectedLineItemsList(ByVal iRow As Integer) As Boolean
        Get

            Dim i As Integer
            Dim b As Boolean = False

            For i = 0 To m_numSelectedLineItems - 1
                ' Compares a string entry with an Integer, so VB converts the entry to a number:
                ' "05" matches row 5, and an empty or non-numeric entry throws
                ' InvalidCastException when the loop reaches it. The scan stops at the first
                ' match.
                If m_selectedLineItemsList(i) = iRow Then
                    b = True
                    Exit For
                End If
            Next

            Return (b)

        End Get
    End Property

    Private m_unsupportedLines As Boolean = False

    Public Property UnsupportedLines() As Boolean
        Get
            Return (m_unsupportedLines)
        End Get
        Set(ByVal value As Boolean)
            m_unsupportedLines = value
        End Set
    End Property


    ''' <summary>
    ''' Each flag and count pair from here to the positive lines is raised by the product, charge
    ''' and discount add methods: the flag becomes True with the first qualifying line and the count
    ''' rises by one per line. The public setters can change either half alone, so the two agree
    ''' only when left to those methods.
    ''' </summary>
    Private m_excludeLines As Boolean = False

    Public Property ExcludeLines() As Boolean
        Get
            Return (m_excludeLines)
        End Get
        Set(ByVal value As Boolean)
            m_excludeLines = value
        End Set
    End Property

    Private m_numExcludeLines As Integer = 0

    Public Property NumExcludeLines() As Integer
        Get
            Return (m_numExcludeLines)
        End Get
        Set(ByVal value As Integer)
            m_numExcludeLines = value
        End Set
    End Property

    Private m_dontPrintLines As Boolean = False

    Public Property DontPrintLines() As Boolean
        Get
            Return (m_dontPrintLines)
        End Get
        Set(ByVal value As Boolean)
            m_dontPrintLines = value
        End Set
    End Property

    Private m_numDontPrintLines As Integer = 0

    Public Property NumDontPrintLines() As Integer
        Get
            Return (m_numDontPrintLines)
        End Get
        Set(ByVal value As Integer)
            m_numDontPrintLines = value
        End Set
    End Property

    ''' <summary>
    ''' A line counts as negative when its own TotalPrice is below zero and as positive otherwise,
    ''' so a zero-priced line is positive; each product, charge and discount line lands in exactly
    ''' one of the two counts.
    ''' </summary>
    Private m_negativeLines As Boolean = False

    Public Property NegativeLines() As Boolean
        Get
            Return (m_negativeLines)
        End Get
        Set(ByVal value As Boolean)
            m_negativeLines = value
        End Set
    End Property

    Private m_numNegativeLines As Integer = 0

    Public Property NumNegativeLines() As Integer
        Get
            Return (m_numNegativeLines)
        End Get
        Set(ByVal value As Integer)
            m_numNegativeLines = value
        End Set
    End Property

    Private m_positiveLines As Boolean = False

    Public Property PositiveLines() As Boolean
        Get
            Return (m_positiveLines)
        End Get
        Set(ByVal value As Boolean)
            m_positiveLines = value
        End Set
    End Property

    Private m_numPositiveLines As Integer = 0

    Public Property NumPositiveLines() As Integer
        Get
            Return (m_numPositiveLines)
        End Get
        Set(ByVal value As Integer)
            m_numPositiveLines = value
        End Set
    End Property

    ''' <summary>
    ''' The read-only totals below change only as lines are added. Each product, charge and discount
    ''' line adds its NetCost here, product lines first multiplied by their QuantityGroupMultiplier;
    ''' comment, group header and other lines add nothing. Sums are kept in Single, so long
    ''' documents can carry rounding in the last digits.
    ''' </summary>
    Private m_netCost As Single = 0.0

    Public ReadOnly Property NetCost() As Single
        Get
            Return (m_netCost)
        End Get
    End Property

    ''' <summary>
    ''' A line adds to either the T sums or the NT sums, never both, so NetCost equals NetCostT plus
    ''' NetCostNT apart from rounding. The choice follows the taxable argument passed to the add
    ''' method.
    ''' </summary>
    Private m_netCostT As Single = 0.0

    Public ReadOnly Property NetCostT() As Single
        Get
            Return (m_netCostT)
        End Get
    End Property

    Private m_netCostNT As Single = 0.0

    Public ReadOnly Property NetCostNT() As Single
        Get
            Return (m_netCostNT)
        End Get
    End Property

    Private m_netPrice As Single = 0.0

    Public ReadOnly Property NetPrice() As Single
        Get
            Return (m_netPrice)
        End Get
    End Property

    Private m_netPriceT As Single = 0.0

    Public ReadOnly Property NetPriceT() As Single
        Get
            Return (m_netPriceT)
        End Get
    End Property

    Private m_netPriceNT As Single = 0.0

    Public ReadOnly Property NetPriceNT() As Single
        Get
            Return (m_netPriceNT)
        End Get
    End Property

    ''' <summary>
    ''' Tax sums are not split by taxable and non-taxable; they take whatever TaxCost and TaxPrice
    ''' each line reports.
    ''' </summary>
    Private m_taxCost As Single = 0.0

    Public ReadOnly Property TaxCost() As Single
        Get
            Return (m_taxCost)
        End Get
    End Property

    Private m_taxPrice As Single = 0.0

    Public ReadOnly Property TaxPrice() As Single
        Get
            Return (m_taxPrice)
        End Get
    End Property

    Private m_totalCost As Single = 0.0

    Public ReadOnly Property TotalCost() As Single
        Get
            Return (m_totalCost)
        End Get
    End Property

    Private m_totalCostT As Single = 0.0

    Public ReadOnly Property TotalCostT() As Single
        Get
            Return (m_totalCostT)
        End Get
    End Property

    ''' <summary>
    ''' For non-taxable lines the total is built from NetCost, not TotalCost, so TotalCostNT always
    ''' equals NetCostNT; the same holds for TotalPriceNT and NetPriceNT.
    ''' </summary>
    Private m_totalCostNT As Single = 0.0

    Public ReadOnly Property TotalCostNT() As Single
        Get
            Return (m_totalCostNT)
        End Get
    End Property

    Private m_totalPrice As Single = 0.0

    Public ReadOnly Property TotalPrice() As Single
        Get
            Return (m_totalPrice)
        End Get
    End Property

    Private m_totalPriceT As Single = 0.0

    Public ReadOnly Property TotalPriceT() As Single
        Get
            Return (m_totalPriceT)
        End Get
    End Property

    Private m_totalPriceNT As Single = 0.0

    Public ReadOnly Property TotalPriceNT() As Single
        Get
            Return (m_totalPriceNT)
        End Get
    End Property



    'taxable charges
    Private m_chargeLinesT As Boolean = False

    ''' <summary>
    ''' Charge sums come only from AddLineCharge and are split by the Taxable property of the line
    ''' read after it is built, not by the argument that decides the document T and NT totals.
    ''' </summary>
    Public ReadOnly Property ChargeLinesT() As Boolean
        Get
            Return (m_chargeLinesT)
        End Get
    End Property

    Private m_numChargeLinesT As Integer = 0

    Public ReadOnly Property NumChargeLinesT() As Integer
        Get
            Return (m_numChargeLinesT)
        End Get
    End Property

    ''' <summary>
    ''' The taxable charge sums add the line's NetPrice, TaxPrice and TotalPrice with their own
    ''' signs, so a charge with a negative price lowers them.
    ''' </summary>
    Private m_netChargeT As Single = 0.0

    Public ReadOnly Property NetChargeT() As Single
        Get
            Return (m_netChargeT)
        End Get
    End Property

    Private m_taxChargeT As Single = 0.0

    Public ReadOnly Property TaxChargeT() As Single
        Get
            Return (m_taxChargeT)
        End Get
    End Property

    Private m_totalChargeT As Single = 0.0

    Public ReadOnly Property TotalChargeT() As Single
        Get
            Return (m_totalChargeT)
        End Get
    End Property

    'non taxable charges
    Private m_chargeLinesNT As Boolean = False

    Public ReadOnly Property ChargeLinesNT() As Boolean
        Get
            Return (m_chargeLinesNT)
        End Get
    End Property

    Private m_numChargeLinesNT As Integer = 0

    Public ReadOnly Property NumChargeLinesNT() As Integer
        Get
            Return (m_numChargeLinesNT)
        End Get
    End Property

    Private m_netChargeNT As Single = 0.0

    Public ReadOnly Property NetChargeNT() As Single
        Get
            Return (m_netChargeNT)
        End Get
    End Property

    ''' <summary>
    ''' Non-taxable charges are recorded without tax, so this is a constant 0 and TotalChargeNT
    ''' simply returns the net sum.
    ''' </summary>
    Public ReadOnly Property TaxChargeNT() As Single
        Get
            Return (0)
        End Get
    End Property

    Public ReadOnly Property TotalChargeNT() As Single
        Get
            Return (m_netChargeNT)
        End Get
    End Property


    'taxable Discounts
    Private m_discountLinesT As Boolean = False

    Public ReadOnly Property DiscountLinesT() As Boolean
        Get
            Return (m_discountLinesT)
        End Get
    End Property

    Private m_numDiscountLinesT As Integer = 0

    Public ReadOnly Property NumDiscountLinesT() As Integer
        Get
            Return (m_numDiscountLinesT)
        End Get
    End Property

    ''' <summary>
    ''' Discount sums subtract each line's values, so they hold the discount as a positive amount
    ''' when discount lines carry negative prices: a line with NetPrice -20 raises NetDiscountT from
    ''' 0 to 20.
    ''' </summary>
    Private m_netDiscountT As Single = 0.0

    Public ReadOnly Property NetDiscountT() As Single
        Get
            Return (m_netDiscountT)
        End Get
    End Property

    Private m_taxDiscountT As Single = 0.0

    Public ReadOnly Property TaxDiscountT() As Single
        Get
            Return (m_taxDiscountT)
        End Get
    End Property

    Private m_totalDiscountT As Single = 0.0

    Public ReadOnly Property TotalDiscountT() As Single
        Get
            Return (m_totalDiscountT)
        End Get
    End Property


    'non taxable discounts
    Private m_discountLinesNT As Boolean = False

    Public ReadOnly Property DiscountLinesNT() As Boolean
        Get
            Return (m_discountLinesNT)
        End Get
    End Property

    Private m_numDiscountLinesNT As Integer = 0

    Public ReadOnly Property NumDiscountLinesNT() As Integer
        Get
            Return (m_numDiscountLinesNT)
        End Get
    End Property

    Private m_netDiscountNT As Single = 0.0

    Public ReadOnly Property NetDiscountNT() As Single
        Get
            Return (m_netDiscountNT)
        End Get
    End Property

    ''' <summary>
    ''' Constant 0 for the same reason as TaxChargeNT; TotalDiscountNT is just the net discount sum.
    ''' </summary>
    Public ReadOnly Property TaxDiscountNT() As Single
        Get
            Return (0)
        End Get
    End Property

    Public ReadOnly Property TotalDiscountNT() As Single
        Get
            Return (m_netDiscountNT)
        End Get
    End Property

    ''' <summary>
    ''' Each contact is created with the document, so its getter does not return Nothing on a new
    ''' instance; the Set*Address methods replace the object rather than editing it.
    ''' </summary>
    Private m_contactSoldAddress As New Contact
    'public readable property for ContactSoldAddress
    Public ReadOnly Property ContactSoldAddress() As Contact

        Get
            Return (m_contactSoldAddress)
        End Get
    End Property

    Private m_contactShipAddress As New Contact
    'public readable property for ContactDelAddress, the delivery contact
    Public ReadOnly Property ContactDelAddress() As Contact

        Get
            Return (m_contactShipAddress)
        End Get
    End Property

    Private m_contactBillAddress As New Contact
    'public readable property for ContactAddress, the billing contact (the Sage MAS customer)
    Public ReadOnly Property ContactAddress() As Contact

        Get
            Return (m_contactBillAddress)
        End Get
    End Property

    ''' <summary>
    ''' No Set method here replaces it, so it keeps the Contact created with the document unless the
    ''' loading constructor copies another in.
    ''' </summary>
    Private m_poShipAddress As New Contact
    'public readable property for POShipAddress
    Public ReadOnly Property POShipAddress() As Contact

        Get
            Return (m_poShipAddress)
        End Get
    End Property

    Private m_customerPO As String
    'public property for CustomerPO
    Public Property CustomerPO() As String
        Get
            Return (m_customerPO)
        End Get
        Set(ByVal value As String)
            m_customerPO = value
        End Set
    End Property

    Private m_soldBy As String
    'public property for SoldBy
    Public Property SoldBy() As String
        Get
            Return (m_soldBy)
        End Get
        Set(ByVal value As String)
            m_soldBy = value
        End Set
    End Property

    Private m_soldByDivision As String
    'public property for SoldByDivision
    Public Property SoldByDivision() As String
        Get
            Return (m_soldByDivision)
        End Get
        Set(ByVal value As String)
            m_soldByDivision = value
        End Set
    End Property

    Private m_soldByCode As String
    'public property for SoldByCode
    Public Property SoldByCode() As String
        Get
            Return (m_soldByCode)
        End Get
        Set(ByVal value As String)
            m_soldByCode = value
        End Set
    End Property

    Private m_fob As String
    'public property for FOB
    Public Property FOB() As String
        Get
            Return (m_fob)
        End Get
        Set(ByVal value As String)
            m_fob = value
        End Set
    End Property

    Private m_terms As String
    'public property for Terms
    Public Property Terms() As String
        Get
            Return (m_terms)
        End Get
        Set(ByVal value As String)
            m_terms = value
        End Set
    End Property

    Private m_termsCodeSales As String
    'public property for TermsCodeSales
    Public Property TermsCodeSales() As String
        Get
            Return (m_termsCodeSales)
        End Get
        Set(ByVal value As String)
            m_termsCodeSales = value
        End Set
    End Property

    Private m_termsCodePurchase As String
    'public property for TermsCodePurchase
    Public Property TermsCodePurchase() As String
        Get
            Return (m_termsCodePurchase)
        End Get
        Set(ByVal value As String)
            m_termsCodePurchase = value
        End Set
    End Property


    Private m_shipVia As String
    'public property for ShipVia
    Public Property ShipVia() As String
        Get
            Return (m_shipVia)
        End Get
        Set(ByVal value As String)
            m_shipVia = value
        End Set
    End Property

    Private m_shipViaCode As String
    'public property for ShipViaCode
    Public Property ShipViaCode() As String
        Get
            Return (m_shipViaCode)
        End Get
        Set(ByVal value As String)
            m_shipViaCode = value
        End Set
    End Property


    ''' <summary>
    ''' Constructor-only; the constructor defaults it to "GBP" with rate 1.0, and there is no setter
    ''' for either.
    ''' </summary>
    Private m_alternateCurrency As String
    'public readable CurrencyCode if alternate Currency allocated to this Doc 
    Public ReadOnly Property AlternateCurrency() As String
        Get
            Return (m_alternateCurrency)
        End Get
    End Property

    Private m_alternateCurrencyRate As Single
    Public ReadOnly Property AlternateCurrencyRate() As Single
        Get
            Return (m_alternateCurrencyRate)
        End Get
    End Property

    ''' <summary>
    ''' Six free-text sales notes and six purchase notes follow, each a plain holder with no checks;
    ''' they start as Nothing.
    ''' </summary>
    Private m_salesNotes01 As String
    Public Property SalesNotes01() As String
        Get
            Return (m_salesNotes01)
        End Get
        Set(ByVal value As String)
            m_salesNotes01 = value
        End Set
    End Property

    Private m_salesNotes02 As String
    Public Property SalesNotes02() As String
        Get
            Return (m_salesNotes02)
        End Get
        Set(ByVal value As String)
            m_salesNotes02 = value
        End Set
    End Property

    Private m_salesNotes03 As String
    Public Property SalesNotes03() As String
        Get
            Return (m_salesNotes03)
        End Get
        Set(ByVal value As String)
            m_salesNotes03 = value
        End Set
    End Property

    Private m_salesNotes04 As String
    Public Property SalesNotes04() As String
        Get
            Return (m_salesNotes04)
        End Get
        Set(ByVal value As String)
            m_salesNotes04 = value
        End Set
    End Property

    Private m_salesNotes05 As String
    Public Property SalesNotes05() As String
        Get
            Return (m_salesNotes05)
        End Get
        Set(ByVal value As String)
            m_salesNotes05 = value
        End Set
    End Property

    Private m_salesNotes06 As String
    Public Property SalesNotes06() As String
        Get
            Return (m_salesNotes06)
        End Get
        Set(ByVal value As String)
            m_salesNotes06 = value
        End Set
    End Property

    Private m_purchaseNotes01 As String
    Public Property PurchaseNotes01() As String
        Get
            Return (m_purchaseNotes01)
        End Get
        Set(ByVal value As String)
            m_purchaseNotes01 = value
        End Set
    End Property

    Private m_purchaseNotes02 As String
    Public Property PurchaseNotes02() As String
        Get
            Return (m_purchaseNotes02)
        End Get
        Set(ByVal value As String)
            m_purchaseNotes02 = value
        End Set
    End Property

    Private m_purchaseNotes03 As String
    Public Property PurchaseNotes03() As String
        Get
            Return (m_purchaseNotes03)
        End Get
        Set(ByVal value As String)
            m_purchaseNotes03 = value
        End Set
    End Property

    Private m_purchaseNotes04 As String
    Public Property PurchaseNotes04() As String
        Get
            Return (m_purchaseNotes04)
        End Get
        Set(ByVal value As String)
            m_purchaseNotes04 = value
        End Set
    End Property

    Private m_purchaseNotes05 As String
    Public Property PurchaseNotes05() As String
        Get
            Return (m_purchaseNotes05)
        End Get
        Set(ByVal value As String)
            m_purchaseNotes05 = value
        End Set
    End Property

    Private m_purchaseNotes06 As String
    Public Property PurchaseNotes06() As String
        Get
            Return (m_purchaseNotes06)
        End Get
        Set(ByVal value As String)
            m_purchaseNotes06 = value
        End Set
    End Property

    Private m_purchaseDocRef As String
    Public Property PurchaseDocRef() As String
        Get
            Return (m_purchaseDocRef)
        End Get
        Set(ByVal value As String)
            m_purchaseDocRef = value
        End Set
    End Property

    Private m_salesDocRef As String
    Public Property SalesDocRef() As String
        Get
            Return (m_salesDocRef)
        End Get
        Set(ByVal value As String)
            m_salesDocRef = value
        End Set
    End Property

    ''' <summary>
    ''' Separate from AlternateCurrencyRate: neither value is derived from the other in this class.
    ''' </summary>
    Private m_exchangeRate As Double
    Public Property ExchangeRate() As Double
        Get
            Return (m_exchangeRate)
        End Get
        Set(ByVal value As Double)
            m_exchangeRate = value
        End Set
    End Property

    Private m_sageCurrencyIndex As Integer = 0
    Public Property SageCurrencyIndex() As Integer
        Get
            Return (m_sageCurrencyIndex)
        End Get
        Set(ByVal value As Integer)
            m_sageCurrencyIndex = value
        End Set
    End Property

    Private m_earlySettlementDiscount As Single = 0.0
    Public Property EarlySettlementDiscount() As Single
        Get
            Return (m_earlySettlementDiscount)
        End Get
        Set(ByVal value As Single)
            m_earlySettlementDiscount = value
        End Set
    End Property

    Private m_earlySettlementDays As Integer = 0
    Public Property EarlySettlementDays() As Integer
        Get
            Return (m_earlySettlementDays)
        End Get
        Set(ByVal value As Integer)
            m_earlySettlementDays = value
        End Set
    End Property

    Private m_orderDiscount As Single = 0.0
    Public Property OrderDiscount() As Single
        Get
            Return (m_orderDiscount)
        End Get
        Set(ByVal value As Single)
            m_orderDiscount = value
        End Set
    End Property

    ''' <summary>
    ''' True as soon as any group header among the first NumLineItems lines has a PriceModifier that
    ''' is neither Nothing nor empty. Other line types are not checked, and the scan stops at the
    ''' first hit.
    ''' </summary>
    Public ReadOnly Property IsPriceModifierOnGroupHeader() As Boolean
        Get
            Dim b As Boolean = False
            For i As Integer = 0 To m_numLineItems - 1
                If m_lineItems(i).LineType = hitLineType.GroupHeader Then
                    If (Not String.IsNullOrEmpty(m_lineItems(i).PriceModifier)) Then
                        b = True
                        Exit For
                    End If
                End If
            Next
            Return (b)

        End Get
    End Property

    ''' <summary>
    ''' Renames an existing vendor slot and never adds one, so index must lie between 0 and
    ''' NumVendors - 1 or IndexOutOfRangeException is thrown. There is no duplicate check, so two
    ''' slots can end up with the same name; AddVendor then matches the first of them.
    ''' </summary>
    Public Sub SetVendors(ByRef index As Integer, ByRef strName As String)
        ' Only the name changes; the purchase document number in the same slot stays with the
        ' renamed vendor.
        m_vendors(index) = strName
    End Sub

    Private m_vatNumber As String = ""
    Public Property VATNumber() As String
        Get
            Return (m_vatNumber)
        End Get
        Set(ByVal Value As String)
            m_vatNumber = Value
        End Set
    End Property

    Private m_supplyFromWarehouse As String = ""
    Public Property SupplyFromWarehouse() As String
        Get
            Return (m_supplyFromWarehouse)
        End Get
        Set(ByVal Value As String)
            m_supplyFromWarehouse = Value
        End Set
    End Property

    'Sales Document Header Overrides array
    Private m_overrideFieldsSales() As String = New String(-1) {}
    ''' <summary>
    ''' The field, value and pre-flag arrays are parallel: entry i of each describes one override,
    ''' and all three have NumOverridesSales elements as long as only AddOverrideSales and
    ''' RemoveAllOverridesSales change them.
    ''' </summary>
    Private m_overrideValuesSales() As String = New String(-1) {}
    Private m_overridePresSales() As Boolean = New Boolean(-1) {}

    Public ReadOnly Property OverrideFieldsSales() As String()
        Get
            ' The array getters return the arrays themselves, so a caller writing into them edits
            ' the stored overrides directly.
            Return (m_overrideFieldsSales)
        End Get
    End Property

    Public ReadOnly Property OverrideFieldsSales(ByVal Index As Integer) As String
        Get
            Return (m_overrideFieldsSales(Index))
        End Get
    End Property

    Public ReadOnly Property OverrideValuesSales() As String()
        Get
            Return (m_overrideValuesSales)
        End Get
    End Property

    Public ReadOnly Property OverrideValuesSales(ByVal Index As Integer) As String
        Get
            Return (m_overrideValuesSales(Index))
        End Get
    End Property

    Public ReadOnly Property OverridePresSales() As Boolean()
        Get
            Return (m_overridePresSales)
        End Get
    End Property

    Public ReadOnly Property OverridePresSales(ByVal Index As Integer) As Boolean
        Get
            Return (m_overridePresSales(Index))
        End Get
    End Property

    ''' <summary>
    ''' Only AddOverrideSales raises this count, by one per new field, and RemoveAllOverridesSales
    ''' sets it back to 0.
    ''' </summary>
    Private m_numOverridesSales As Integer = 0
    'public readable count of sales header overrides
    Public ReadOnly Property NumOverridesSales() As Integer
        Get
            Return (m_numOverridesSales)
        End Get
    End Property

    'Purchase Document Header Overrides array
    Private m_overrideFieldsPurchase() As String = New String(-1) {}
    ''' <summary>
    ''' Purchase-side arrays with the same parallel layout, kept apart so the same field can carry
    ''' different overrides on the purchase side.
    ''' </summary>
    Private m_overrideValuesPurchase() As String = New String(-1) {}
    Private m_overridePresPurchase() As Boolean = New Boolean(-1) {}

    Public ReadOnly Property OverrideFieldsPurchase() As String()
        Get
            Return (m_overrideFieldsPurchase)
        End Get
    End Property

    Public ReadOnly Property OverrideFieldsPurchase(ByVal Index As Integer) As String
        Get
            Return (m_overrideFieldsPurchase(Index))
        End Get
    End Property

    Public ReadOnly Property OverrideValuesPurchase() As String()
        Get
            Return (m_overrideValuesPurchase)
        End Get
    End Property

    Public ReadOnly Property OverrideValuesPurchase(ByVal Index As Integer) As String
        Get
            Return (m_overrideValuesPurchase(Index))
        End Get
    End Property

    Public ReadOnly Property OverridePresPurchase() As Boolean()
        Get
            Return (m_overridePresPurchase)
        End Get
    End Property

    Public ReadOnly Property OverridePresPurchase(ByVal Index As Integer) As Boolean
        Get
            Return (m_overridePresPurchase(Index))
        End Get
    End Property

    Private m_numOverridesPurchase As Integer = 0
    'public readable count of purchase header overrides
    Public ReadOnly Property NumOverridesPurchase() As Integer
        Get
            Return (m_numOverridesPurchase)
        End Get
    End Property



#End Region

#Region "Methods"

    ''' <summary>
    ''' Grows the line array by one empty slot and bumps the count; the caller must fill the new
    ''' last slot straight away, since scans read every slot. It returns True whenever it returns,
    ''' and any failure comes out as ApplicationException carrying the inner message.
    ''' </summary>
    Private Function AddLine() As Boolean

        AddLine = False

        ' ReDim Preserve uses the old count as the new upper bound: with 2 lines, indices become 0
        ' to 2 and the count goes to 3. Each call copies the whole array.
        Try
            ' add a generic line
            ReDim Preserve m_lineItems(m_numLineItems)
            m_numLineItems += 1
            AddLine = True

        Catch ex As Exception
            Throw New ApplicationException("Fatal Error adding a Document Line." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Function

    Private Function AddLine(ByRef myLine As LineItem) As Boolean

        Try

            ReDim Preserve m_lineItems(m_numLineItems)

            m_lineItems(m_numLineItems) = myLine

            m_numLineItems += 1

        Catch ex As Exception

            Throw New ApplicationException("Fatal Error adding a Document Line." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Adds a product or service line, and is the only add method that registers a vendor and
    ''' scales the totals by QuantityGroupMultiplier. The line object is built first, then its own
    ''' reported values, not the raw arguments, drive the flags and sums, so whatever the line item
    ''' computes is what the document totals see.
    ''' </summary>
    Public Sub AddLineProduct(ByRef ID As Integer, _
                              ByRef codeSales As String, _
                              ByRef shortNameSales As String, _
                              ByRef unitPrice As Single, _
                              ByRef quantity As Single, _
                              Optional ByRef quantityGroupMultiplier As Single = 0.0, _
                              Optional ByRef longNameSales As String = "", _
                              Optional ByRef codePurchase As String = Nothing, _
                              Optional ByRef shortNamePurchase As String = Nothing, _
                              Optional ByRef longNamePurchase As String = Nothing, _
                              Optional ByRef unitCost As Single = 0.0, _
                              Optional ByRef netCost As Single = 0.0, _
                              Optional ByRef netPrice As Single = 0.0, _
                              Optional ByRef lineAttribute As hitLineAttribute = 0, _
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
                              Optional ByRef spareDate01 As DateTime = Nothing, _
                              Optional ByRef spareDate02 As DateTime = Nothing)
        ' Captured before AddLine grows the array, so it is the 0-based slot the new line goes
        ' into.
        Dim nLineNumber As Integer = m_numLineItems

        If AddLine() Then
            ' The count passed is the value after growing, so the first line is built with 1 and
            ' slot n with n + 1.
            m_lineItems(nLineNumber) = New ProductLineItem(ID, m_numLineItems, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, quantityGroupMultiplier, netCost, netPrice, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)

            ' Registers the vendor name before any totals; AddVendor returns True or throws, so
            ' the totals below run for every product line that gets stored.
            If AddVendor(vendorName) Then
                'hence the count of these attributes
                If m_lineItems(nLineNumber).TotalPrice >= 0 Then
                    m_positiveLines = True
                    m_numPositiveLines += 1
                Else
                    m_negativeLines = True
                    m_numNegativeLines += 1
                End If

                ' Exclude and DontPrint lines are still counted in every total below; these flags
                ' only record that such lines exist.
                If m_lineItems(nLineNumber).Exclude Then
                    m_excludeLines = True
                    m_numExcludeLines += 1
                End If

                If m_lineItems(nLineNumber).DontPrint Then
                    m_dontPrintLines = True
                    m_numDontPrintLines += 1
                End If


                ' Each amount is scaled by the line's QuantityGroupMultiplier: NetPrice 50 with
                ' multiplier 3 adds 150. A line reporting a multiplier of 0 adds 0 to every sum
                ' here while still being counted as positive or negative above.
                m_netCost += m_lineItems(nLineNumber).NetCost * m_lineItems(nLineNumber).QuantityGroupMultiplier
                m_netPrice += m_lineItems(nLineNumber).NetPrice * m_lineItems(nLineNumber).QuantityGroupMultiplier
                m_taxCost += m_lineItems(nLineNumber).TaxCost * m_lineItems(nLineNumber).QuantityGroupMultiplier
                m_taxPrice += m_lineItems(nLineNumber).TaxPrice * m_lineItems(nLineNumber).QuantityGroupMultiplier
                m_totalCost += m_lineItems(nLineNumber).TotalCost * m_lineItems(nLineNumber).QuantityGroupMultiplier
                m_totalPrice += m_lineItems(nLineNumber).TotalPrice * m_lineItems(nLineNumber).QuantityGroupMultiplier

                ' Uses the taxable argument, not the line's Taxable property; AddLineCharge and
                ' AddLineDiscount read the property for their own charge and discount sums.
                If taxable Then
                    m_netCostT += m_lineItems(nLineNumber).NetCost * m_lineItems(nLineNumber).QuantityGroupMultiplier
                    m_netPriceT += m_lineItems(nLineNumber).NetPrice * m_lineItems(nLineNumber).QuantityGroupMultiplier
                    m_totalCostT += m_lineItems(nLineNumber).TotalCost * m_lineItems(nLineNumber).QuantityGroupMultiplier
                    m_totalPriceT += m_lineItems(nLineNumber).TotalPrice * m_lineItems(nLineNumber).QuantityGroupMultiplier

                Else

                    m_netCostNT += m_lineItems(nLineNumber).NetCost * m_lineItems(nLineNumber).QuantityGroupMultiplier
                    m_netPriceNT += m_lineItems(nLineNumber).NetPrice * m_lineItems(nLineNumber).QuantityGroupMultiplier
                    m_totalCostNT += m_lineItems(nLineNumber).NetCost * m_lineItems(nLineNumber).QuantityGroupMultiplier
                    m_totalPriceNT += m_lineItems(nLineNumber).NetPrice * m_lineItems(nLineNumber).QuantityGroupMultiplier

                End If
                'carriage calcs
                Me.m_carriagePurchaseTotal += m_lineItems(nLineNumber).ShippingCost
                ' This and the line before it add shipping cost and its tax once per line, without
                ' the group multiplier used for the sums above.
                Me.m_carriageTaxPurchaseTotalFromLineSum += m_lineItems(nLineNumber).ShippingCostTax
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds a charge line. Unlike products it registers no vendor and applies no group multiplier,
    ''' and besides the document totals it also feeds the taxable or non-taxable charge sums.
    ''' </summary>
    Public Sub AddLineCharge(ByRef ID As Integer, _
                             ByRef codeSales As String, _
                             ByRef shortNameSales As String, _
                             ByRef unitPrice As Single, _
                             ByRef quantity As Single, _
                             Optional ByRef longNameSales As String = "", _
                             Optional ByRef codePurchase As String = Nothing, _
                             Optional ByRef shortNamePurchase As String = Nothing, _
                             Optional ByRef longNamePurchase As String = Nothing, _
                             Optional ByRef unitCost As Single = 0.0, _
                             Optional ByRef netCost As Single = 0.0, _
                             Optional ByRef netPrice As Single = 0.0, _
                             Optional ByRef lineAttribute As hitLineAttribute = 0, _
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
                             Optional ByRef spareDate01 As DateTime = Nothing, _
                             Optional ByRef spareDate02 As DateTime = Nothing)

        Dim nLineNumber As Integer = m_numLineItems

        If AddLine() Then
            m_lineItems(nLineNumber) = New ChargeLineItem(ID, m_numLineItems, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, netCost, netPrice, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)

            'hence the count of these attributes
            If m_lineItems(nLineNumber).TotalPrice >= 0 Then
                m_positiveLines = True
                m_numPositiveLines += 1
            Else
                m_negativeLines = True
                m_numNegativeLines += 1
            End If

            If m_lineItems(nLineNumber).Exclude Then
                m_excludeLines = True
                m_numExcludeLines += 1
            End If

            If m_lineItems(nLineNumber).DontPrint Then
                m_dontPrintLines = True
                m_numDontPrintLines += 1
            End If

            m_netCost += m_lineItems(nLineNumber).NetCost
            m_netPrice += m_lineItems(nLineNumber).NetPrice
            m_taxCost += m_lineItems(nLineNumber).TaxCost
            m_taxPrice += m_lineItems(nLineNumber).TaxPrice
            m_totalCost += m_lineItems(nLineNumber).TotalCost
            m_totalPrice += m_lineItems(nLineNumber).TotalPrice

            If taxable Then

                m_netCostT += m_lineItems(nLineNumber).NetCost
                m_netPriceT += m_lineItems(nLineNumber).NetPrice
                m_totalCostT += m_lineItems(nLineNumber).TotalCost
                m_totalPriceT += m_lineItems(nLineNumber).TotalPrice

            Else

                m_netCostNT += m_lineItems(nLineNumber).NetCost
                m_netPriceNT += m_lineItems(nLineNumber).NetPrice
                m_totalCostNT += m_lineItems(nLineNumber).NetCost
                m_totalPriceNT += m_lineItems(nLineNumber).NetPrice

            End If
            'carriage calcs
            Me.m_carriagePurchaseTotal += m_lineItems(nLineNumber).ShippingCost
            Me.m_carriageTaxPurchaseTotalFromLineSum += m_lineItems(nLineNumber).ShippingCostTax

            ' Reads the Taxable property of the built line; the document T and NT totals just
            ' above used the taxable argument instead.
            If m_lineItems(nLineNumber).Taxable Then
                m_chargeLinesT = True
                m_numChargeLinesT += 1
                m_netChargeT += m_lineItems(nLineNumber).NetPrice
                m_taxChargeT += m_lineItems(nLineNumber).TaxPrice
                m_totalChargeT += m_lineItems(nLineNumber).TotalPrice
            Else
                m_chargeLinesNT = True
                m_numChargeLinesNT += 1
                ' Non-taxable charges keep only the net amount; TaxChargeNT is fixed at 0 and
                ' TotalChargeNT repeats this sum.
                m_netChargeNT += m_lineItems(nLineNumber).NetPrice

            End If

        End If

    End Sub

    ''' <summary>
    ''' Stores a comment line and nothing else: no vendor, flag, count or total changes, whatever
    ''' prices, quantities or shipping cost are passed.
    ''' </summary>
    Public Sub AddLineComment(ByRef ID As Integer, _
                              ByRef codeSales As String, _
                              ByRef shortNameSales As String, _
                              ByRef unitPrice As Single, _
                              ByRef quantity As Single, _
                              Optional ByRef longNameSales As String = "", _
                              Optional ByRef codePurchase As String = Nothing, _
                              Optional ByRef shortNamePurchase As String = Nothing, _
                              Optional ByRef longNamePurchase As String = Nothing, _
                              Optional ByRef unitCost As Single = 0.0, _
                              Optional ByRef netCost As Single = 0.0, _
                              Optional ByRef netPrice As Single = 0.0, _
                              Optional ByRef lineAttribute As hitLineAttribute = 0, _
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
                              Optional ByRef spareDate01 As DateTime = Nothing, _
                              Optional ByRef spareDate02 As DateTime = Nothing)

        Dim nLineNumber As Integer = m_numLineItems

        If AddLine() Then
            m_lineItems(nLineNumber) = New CommentLineItem(ID, m_numLineItems, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, netCost, netPrice, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)

        End If

    End Sub

    ''' <summary>
    ''' Adds a discount line; document totals, flags and carriage are handled exactly as for
    ''' charges, with discount sums in place of charge sums and no vendor registration.
    ''' </summary>
    Public Sub AddLineDiscount(ByRef ID As Integer, _
                               ByRef codeSales As String, _
                               ByRef shortNameSales As String, _
                               ByRef unitPrice As Single, _
                               ByRef quantity As Single, _
                               Optional ByRef longNameSales As String = "", _
                               Optional ByRef codePurchase As String = Nothing, _
                               Optional ByRef shortNamePurchase As String = Nothing, _
                               Optional ByRef longNamePurchase As String = Nothing, _
                               Optional ByRef unitCost As Single = 0.0, _
                               Optional ByRef netCost As Single = 0.0, _
                               Optional ByRef netPrice As Single = 0.0, _
                               Optional ByRef lineAttribute As hitLineAttribute = 0, _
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
                               Optional ByRef spareDate01 As DateTime = Nothing, _
                               Optional ByRef spareDate02 As DateTime = Nothing)

        Dim nLineNumber As Integer = m_numLineItems

        If AddLine() Then
            m_lineItems(nLineNumber) = New DiscountLineItem(ID, m_numLineItems, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, netCost, netPrice, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)

            'hence the count of these attributes
            If m_lineItems(nLineNumber).TotalPrice >= 0 Then
                m_positiveLines = True
                m_numPositiveLines += 1
            Else
                m_negativeLines = True
                m_numNegativeLines += 1
            End If

            If m_lineItems(nLineNumber).Exclude Then
                m_excludeLines = True
                m_numExcludeLines += 1
            End If

            If m_lineItems(nLineNumber).DontPrint Then
                m_dontPrintLines = True
                m_numDontPrintLines += 1
            End If

            m_netCost += m_lineItems(nLineNumber).NetCost
            m_netPrice += m_lineItems(nLineNumber).NetPrice
            m_taxCost += m_lineItems(nLineNumber).TaxCost
            m_taxPrice += m_lineItems(nLineNumber).TaxPrice
            m_totalCost += m_lineItems(nLineNumber).TotalCost
            m_totalPrice += m_lineItems(nLineNumber).TotalPrice

            If taxable Then

                m_netCostT += m_lineItems(nLineNumber).NetCost
                m_netPriceT += m_lineItems(nLineNumber).NetPrice
                m_totalCostT += m_lineItems(nLineNumber).TotalCost
                m_totalPriceT += m_lineItems(nLineNumber).TotalPrice

            Else

                m_netCostNT += m_lineItems(nLineNumber).NetCost
                m_netPriceNT += m_lineItems(nLineNumber).NetPrice
                m_totalCostNT += m_lineItems(nLineNumber).NetCost
                m_totalPriceNT += m_lineItems(nLineNumber).NetPrice

            End If
            'carriage calcs
            Me.m_carriagePurchaseTotal += m_lineItems(nLineNumber).ShippingCost
            Me.m_carriageTaxPurchaseTotalFromLineSum += m_lineItems(nLineNumber).ShippingCostTax

            If m_lineItems(nLineNumber).Taxable Then
                m_discountLinesT = True
                m_numDiscountLinesT += 1
                ' Subtracting turns a negative line into a positive discount: a line with
                ' TotalPrice -11.75 adds 11.75 to TotalDiscountT.
                m_netDiscountT -= m_lineItems(nLineNumber).NetPrice
                m_taxDiscountT -= m_lineItems(nLineNumber).TaxPrice
                m_totalDiscountT -= m_lineItems(nLineNumber).TotalPrice
            Else
                m_discountLinesNT = True
                m_numDiscountLinesNT += 1
                ' Only the net amount is kept for non-taxable discounts, which is why
                ' TaxDiscountNT is 0 and TotalDiscountNT repeats this sum.
                m_netDiscountNT -= m_lineItems(nLineNumber).NetPrice
            End If

        End If

    End Sub

    ''' <summary>
    ''' Stores a group header only; its PriceModifier is later read by IsPriceModifierOnGroupHeader,
    ''' but nothing is added to totals, flags or vendors.
    ''' </summary>
    Public Sub AddLineGroupHeader(ByRef ID As Integer, _
                                  ByRef codeSales As String, _
                                  ByRef shortNameSales As String, _
                                  ByRef unitPrice As Single, _
                                  ByRef quantity As Single, _
                                  Optional ByRef longNameSales As String = "", _
                                  Optional ByRef codePurchase As String = Nothing, _
                                  Optional ByRef shortNamePurchase As String = Nothing, _
                                  Optional ByRef longNamePurchase As String = Nothing, _
                                  Optional ByRef unitCost As Single = 0.0, _
                                  Optional ByRef netCost As Single = 0.0, _
                                  Optional ByRef netPrice As Single = 0.0, _
                                  Optional ByRef lineAttribute As hitLineAttribute = 0, _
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
                                  Optional ByRef spareDate01 As DateTime = Nothing, _
                                  Optional ByRef spareDate02 As DateTime = Nothing)


        Dim nLineNumber As Integer = m_numLineItems

        If AddLine() Then
            m_lineItems(nLineNumber) = New GroupHeaderLineItem(ID, m_numLineItems, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, netCost, netPrice, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)

        End If

    End Sub

    ''' <summary>
    ''' Stores a line of the caller's chosen lineType with no effect on totals, flags or vendors; it
    ''' is the only add method where the caller picks the type.
    ''' </summary>
    Public Sub AddLineOther(ByRef ID As Integer, _
                            ByRef lineType As hitLineType, _
                            ByRef codeSales As String, _
                            ByRef shortNameSales As String, _
                            ByRef unitPrice As Single, _
                            ByRef quantity As Single, _
                            Optional ByRef longNameSales As String = "", _
                            Optional ByRef codePurchase As String = Nothing, _
                            Optional ByRef shortNamePurchase As String = Nothing, _
                            Optional ByRef longNamePurchase As String = Nothing, _
                            Optional ByRef unitCost As Single = 0.0, _
                            Optional ByRef netCost As Single = 0.0, _
                            Optional ByRef netPrice As Single = 0.0, _
                            Optional ByRef lineAttribute As hitLineAttribute = 0, _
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
                            Optional ByRef spareDate01 As DateTime = Nothing, _
                            Optional ByRef spareDate02 As DateTime = Nothing)

        Dim nLineNumber As Integer = m_numLineItems

        If AddLine() Then
            m_lineItems(nLineNumber) = New OtherLineItem(lineType, ID, m_numLineItems, codeSales, shortNameSales, longNameSales, codePurchase, shortNamePurchase, longNamePurchase, unitCost, unitPrice, quantity, netCost, netPrice, lineAttribute, taxable, taxRate, vendorID, vendorName, shippingCost, categoryID, departmentID, costModifier, priceModifier, isSelected, spareText01, spareText02, spareText03, spareText04, spareText05, spareText06, spareText07, spareText08, spareText09, spareText10, spareDate01, spareDate02)
        End If

    End Sub

    ''' <summary>
    ''' Adds sVendor unless an existing entry matches it ignoring case, so "Acme" then "ACME" leaves
    ''' one vendor spelled "Acme". A new vendor also gets a purchase document number slot. Returns
    ''' True whenever it returns; failures come out as ApplicationException.
    ''' </summary>
    Private Function AddVendor(ByRef sVendor As String) As Boolean

        AddVendor = False

        Try

            Dim i As Integer

            Dim bNewVendor As Boolean = True
            For i = 0 To m_numVendors - 1

                ' must be batch processing....
                If String.Compare(m_vendors(i), sVendor, True) = 0 Then
                    bNewVendor = False
                    Exit For
                End If

            Next

            If bNewVendor Then
                ' add a new vendor
                ReDim Preserve m_vendors(m_numVendors)
                ' Both arrays are grown to the same new length so index i stays matched between
                ' vendor name and purchase document number.
                ReDim Preserve m_sagePurchaseDocNo(m_numVendors)

                m_vendors(m_numVendors) = sVendor
                ' The Integer -1 is stored in a String array, so the slot holds the text "-1",
                ' which DocParseMacroString later joins like any number.
                m_sagePurchaseDocNo(m_numVendors) = -1

                m_numVendors += 1

            End If


            AddVendor = True

        Catch ex As Exception
            Throw New ApplicationException("Fatal Error adding a Document Vendor." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Function

    Public Function RemoveLine(ByRef myLineNumber As Integer) As Boolean

        Return False

    End Function

    ''' <summary>
    ''' Empties the lines and their count only; totals, per-kind counts and flags, vendors and
    ''' carriage sums built up by the add methods keep their values, so lines added afterwards add
    ''' onto the old totals.
    ''' </summary>
    Public Sub RemoveAllLines()

        m_numLineItems = 0

        ReDim m_lineItems(-1)

    End Sub

    ''' <summary>
    ''' Lists product/service lines with no sales nominal code, each as sPre, Code, sSep,
    ''' ShortNameSales, sSuf; with "- ", ": " and vbCrLf a line reads "- W100: Widget" plus a line
    ''' break. Returns "" when no line matches.
    ''' </summary>
    Public Function ListProductsWithoutNC(ByRef sPre As String, ByRef sSep As String, ByRef sSuf As String) As String

        Dim strList As String = ""
        Dim iRow As Integer


        For iRow = 0 To m_numLineItems - 1
            If Me.m_lineItems(iRow).LineType = hitLineType.ProductService Then
                ' In VB a Nothing string compares equal to "", so a nominal code of Nothing is
                ' listed as well.
                If m_lineItems(iRow).SalesNominalCode = "" Then
                    strList = strList & sPre & m_lineItems(iRow).Code & sSep & m_lineItems(iRow).ShortNameSales & sSuf
                End If

            End If
        Next

        Return (strList)

    End Function

    ''' <summary>
    ''' Lists every line flagged with LineError, whatever its type, as "Line n: " followed by the
    ''' code, sSep and the short name, with n the line's LineNumber. Returns "" when no line has an
    ''' error.
    ''' </summary>
    Public Function ListProductsWithError(ByRef sPre As String, ByRef sSep As String, ByRef sSuf As String) As String

        Dim strList As String = ""
        Dim iRow As Integer

        For iRow = 0 To m_numLineItems - 1
            If m_lineItems(iRow).LineError Then
                strList += sPre & "Line " & m_lineItems(iRow).LineNumber & ": " & IIf(m_lineItems(iRow).Code = "", "<No Code>", m_lineItems(iRow).Code) & sSep & IIf(m_lineItems(iRow).ShortNameSales = "", "<No Description>", m_lineItems(iRow).ShortNameSales) & sSuf
            End If
        Next

        Return (strList)

    End Function

    ''' <summary>
    ''' sReturnVendor receives the vendor of the first product/service line and is left as passed in
    ''' when there is none. Vendors "Acme" and "acme" give True; "Acme" then "Bolt" give False with
    ''' sReturnVendor "Acme".
    ''' </summary>
    Public Function VendorsDoProductServiceLinesMatch(Optional ByRef sReturnVendor As String = "") As Boolean

        ' return TRUE if there are no product service lines on this doc,
        ' or, 1 or more product service sales doc lines but they all have the same vendor associated: 

        Dim bUniqueVendor As Boolean = True
        Dim bVendorsMatch As Boolean = True
        Dim sCurVendor As String = ""
        Dim iRow As Integer

        VendorsDoProductServiceLinesMatch = False

        ' Walks the full array bounds rather than NumLineItems; on an empty array the bounds are 0
        ' and -1, so the loop does not run and the result stays True.
        For iRow = Me.m_lineItems.GetLowerBound(0) To Me.m_lineItems.GetUpperBound(0)
            If Me.m_lineItems(iRow).LineType = hitLineType.ProductService Then

                ' bUniqueVendor is True only until the first product line is seen; that line sets
                ' the vendor every later product line is compared with.
                If bUniqueVendor Then
                    bUniqueVendor = False
                    sCurVendor = Me.m_lineItems(iRow).VendorName

                    ' Written once, for the first product line; later lines never change it, even
                    ' on a mismatch.
                    sReturnVendor = sCurVendor

                Else
                    ' if they mismatch, then stop
                    If String.Compare(sCurVendor, Me.m_lineItems(iRow).VendorName, True) <> 0 Then
                        bVendorsMatch = False
                        Exit For
                    End If
                End If
            End If
        Next

        VendorsDoProductServiceLinesMatch = bVendorsMatch

    End Function

    ''' <summary>
    ''' Returns a copy of s with the sales document number token replaced by SageSalesDocNo and the
    ''' purchase token by every purchase document number joined with ", ". Matching ignores case and
    ''' replaces every occurrence; s itself is left unchanged even though it is passed ByRef.
    ''' </summary>
    Public Function DocParseMacroString(ByRef s As String) As String

        Dim sReturn As String = s

        Dim iRow As Integer

        Dim s_varName As String = "&Sage_SalesDocNo"
        Dim s_varValue As String = m_sageSalesDocNo.ToString()

        ' Start 1 and count -1 cover the whole string and every match; CompareMethod.Text lets the
        ' token match in any letter case.
        sReturn = Replace(sReturn, s_varName, s_varValue, 1, -1, CompareMethod.Text)

        s_varName = "&Sage_PurchaseDocNo"
        s_varValue = ""

        ' Joins every purchase slot, including those still "-1": slots "101" and "-1" give "101,
        ' -1". With no vendors the loop does not run and the token is replaced by "".
        For iRow = Me.m_sagePurchaseDocNo.GetLowerBound(0) To Me.m_sagePurchaseDocNo.GetUpperBound(0)
            s_varValue += Me.m_sagePurchaseDocNo(iRow).ToString() + ", "
        Next

        If Not String.IsNullOrEmpty(s_varValue) Then

            ' Removes the ", " added after the last number.
            s_varValue = Left(s_varValue, Len(s_varValue) - 2)

        End If

        sReturn = Replace(sReturn, s_varName, s_varValue, 1, -1, CompareMethod.Text)

        Return sReturn

    End Function

    ''' <summary>
    ''' True if any character is neither a letter or digit nor one of _ - . /, judged by
    ''' Char.IsLetterOrDigit so accented letters pass. "AB-12/3" gives False, "AB 12" gives True
    ''' because of the space, and "" gives False. A Nothing code throws NullReferenceException on
    ''' Length.
    ''' </summary>
    Public Function HasNonStdChars(ByRef sCode As String) As Boolean

        Dim bNonStd As Boolean = False

        For i = 0 To sCode.Length - 1
            If Not Char.IsLetterOrDigit(sCode.Chars(i)) Then
                If (sCode.Chars(i) <> "_") And (sCode.Chars(i) <> "-") And (sCode.Chars(i) <> ".") And (sCode.Chars(i) <> "/") Then
                    bNonStd = True
                End If
            End If
        Next

        Return (bNonStd)

    End Function

    ''' <summary>
    ''' Checks only selected product/service lines and appends sPre, Code, sSuf for each offending
    ''' one to sReturn, which is not cleared first, so repeated calls keep adding. Returns True if
    ''' at least one line was listed.
    ''' </summary>
    Public Function HasNonStdChars(ByRef sReturn As String, ByRef sPre As String, ByRef sSuf As String) As Boolean

        Dim bNonStd As Boolean = False


        For iRow = Me.m_lineItems.GetLowerBound(0) To Me.m_lineItems.GetUpperBound(0)
            If Me.m_lineItems(iRow).IsSelected AndAlso Me.m_lineItems(iRow).LineType = hitLineType.ProductService Then
                If HasNonStdChars(Me.m_lineItems(iRow).Code) Then

                    sReturn += sPre & Me.m_lineItems(iRow).Code & sSuf
                    bNonStd = True

                End If
            End If
        Next

        Return (bNonStd)

    End Function

    ''' <summary>
    ''' Uses the same selection as the character check and appends each offending code to sReturn in
    ''' the same way. The function name serves as the result variable and is returned at the end.
    ''' </summary>
    Public Function HasCodesLongerThan(ByRef iLen As Integer, Optional ByRef sReturn As String = "", Optional ByRef sPre As String = "", Optional ByRef sSuf As String = "") As Boolean

        HasCodesLongerThan = False

        For iRow = Me.m_lineItems.GetLowerBound(0) To Me.m_lineItems.GetUpperBound(0)

            If Me.m_lineItems(iRow).IsSelected AndAlso Me.m_lineItems(iRow).LineType = hitLineType.ProductService Then

                ' The test is strictly longer, so with iLen 20 a 20-character code passes and a
                ' 21-character one is listed.
                If Me.m_lineItems(iRow).Code.Length > iLen Then

                    sReturn += sPre & Me.m_lineItems(iRow).Code & sSuf
                    HasCodesLongerThan = True

                End If
            End If
        Next

        Return (HasCodesLongerThan)

    End Function

    ''' <summary>
    ''' The list names each offending line by its Code rather than its short name. As with the
    ''' code check, only selected product/service lines count and sReturn is appended to, not
    ''' cleared.
    ''' </summary>
    Public Function HasShortNamesLongerThan(ByRef iLen As Integer, Optional ByRef sReturn As String = "", Optional ByRef sPre As String = "", Optional ByRef sSuf As String = "") As Boolean

        HasShortNamesLongerThan = False

        For iRow = Me.m_lineItems.GetLowerBound(0) To Me.m_lineItems.GetUpperBound(0)

            If Me.m_lineItems(iRow).IsSelected AndAlso Me.m_lineItems(iRow).LineType = hitLineType.ProductService Then

                ' Also strictly longer: with iLen 30 a 30-character short name passes and a
                ' 31-character one is listed.
                If Me.m_lineItems(iRow).ShortNameSales.Length > iLen Then

                    sReturn += sPre & Me.m_lineItems(iRow).Code & sSuf
                    HasShortNamesLongerThan = True

                End If
            End If
        Next

        Return (HasShortNamesLongerThan)

    End Function

    ''' <summary>
    ''' Replaces the sold-to contact with a new Contact built from the arguments; company fields
    ''' default to "NEW", as Code does on a new document, and contactid is fixed at -1.
    ''' </summary>
    Public Sub SetContactSoldAddress(ByRef fullName As String, _
                                     Optional ByRef title As String = "", _
                                     Optional ByRef firstName As String = "", _
                                     Optional ByRef lastName As String = "", _
                                     Optional ByRef companyID As String = "NEW", _
                                     Optional ByRef companyCode As String = "NEW", _
                                     Optional ByRef companyAccount As String = "NEW", _
                                     Optional ByRef companyDivision As String = "NEW", _
                                     Optional ByRef companyName As String = "NEW", _
                                     Optional ByRef position As String = "", _
                                     Optional ByRef department As String = "", _
                                     Optional ByRef addressFromSage As Boolean = False, _
                                     Optional ByRef address1 As String = "", _
                                     Optional ByRef address2 As String = "", _
                                     Optional ByRef address3 As String = "", _
                                     Optional ByRef address4 As String = "", _
                                     Optional ByRef address5 As String = "", _
                                     Optional ByRef postcode As String = "", _
                                     Optional ByRef country As String = "", _
                                     Optional ByRef countryCode As String = "", _
                                     Optional ByRef email As String = "", _
                                     Optional ByRef email2 As String = "", _
                                     Optional ByRef phone As String = "", _
                                     Optional ByRef phoneExt As String = "", _
                                     Optional ByRef phone2 As String = "", _
                                     Optional ByRef phone2Ext As String = "", _
                                     Optional ByRef mobile As String = "", _
                                     Optional ByRef fax As String = "", _
                                     Optional ByRef faxExt As String = "")

        Dim contactid As Integer = -1 ' nb None Contact Web Service Object Reference ID specified so will overwrite with doc contact

        ' Any ContactSoldAddress reference obtained before this call still points at the previous
        ' Contact object.
        m_contactSoldAddress = New Contact(fullName, title, firstName, lastName, companyID, companyCode, companyAccount, companyDivision, companyName, position, department, addressFromSage, address1, address2, address3, address4, address5, postcode, country, countryCode, email, email2, phone, phoneExt, phone2, phone2Ext, mobile, fax, faxExt, contactid)

    End Sub

    ''' <summary>
    ''' Same argument list and defaults as SetContactSoldAddress, filling the delivery contact that
    ''' ContactDelAddress returns.
    ''' </summary>
    Public Sub SetContactShipAddress(ByRef fullName As String, _
                                     Optional ByRef title As String = "", _
                                     Optional ByRef firstName As String = "", _
                                     Optional ByRef lastName As String = "", _
                                     Optional ByRef companyID As String = "NEW", _
                                     Optional ByRef companyCode As String = "NEW", _
                                     Optional ByRef companyAccount As String = "NEW", _
                                     Optional ByRef companyDivision As String = "NEW", _
                                     Optional ByRef companyName As String = "NEW", _
                                     Optional ByRef position As String = "", _
                                     Optional ByRef department As String = "", _
                                     Optional ByRef addressFromSage As Boolean = False, _
                                     Optional ByRef address1 As String = "", _
                                     Optional ByRef address2 As String = "", _
                                     Optional ByRef address3 As String = "", _
                                     Optional ByRef address4 As String = "", _
                                     Optional ByRef address5 As String = "", _
                                     Optional ByRef postcode As String = "", _
                                     Optional ByRef country As String = "", _
                                     Optional ByRef countryCode As String = "", _
                                     Optional ByRef email As String = "", _
                                     Optional ByRef email2 As String = "", _
                                     Optional ByRef phone As String = "", _
                                     Optional ByRef phoneExt As String = "", _
                                     Optional ByRef phone2 As String = "", _
                                     Optional ByRef phone2Ext As String = "", _
                                     Optional ByRef mobile As String = "", _
                                     Optional ByRef fax As String = "", _
                                     Optional ByRef faxExt As String = "")

        Dim contactid As Integer = -1 ' nb None Contact Web Service Object Reference ID specified so will overwrite with doc contact

        ' Replaces the whole Contact object, so an earlier reference from ContactDelAddress keeps
        ' the old contact.
        m_contactShipAddress = New Contact(fullName, title, firstName, lastName, companyID, companyCode, companyAccount, companyDivision, companyName, position, department, addressFromSage, address1, address2, address3, address4, address5, postcode, country, countryCode, email, email2, phone, phoneExt, phone2, phone2Ext, mobile, fax, faxExt, contactid)

    End Sub

    ''' <summary>
    ''' Same argument list and defaults again, filling the billing contact that ContactAddress
    ''' returns.
    ''' </summary>
    Public Sub SetContactBillAddress(ByRef fullName As String, _
                                     Optional ByRef title As String = "", _
                                     Optional ByRef firstName As String = "", _
                                     Optional ByRef lastName As String = "", _
                                     Optional ByRef companyID As String = "NEW", _
                                     Optional ByRef companyCode As String = "NEW", _
                                     Optional ByRef companyAccount As String = "NEW", _
                                     Optional ByRef companyDivision As String = "NEW", _
                                     Optional ByRef companyName As String = "NEW", _
                                     Optional ByRef position As String = "", _
                                     Optional ByRef department As String = "", _
                                     Optional ByRef addressFromSage As Boolean = False, _
                                     Optional ByRef address1 As String = "", _
                                     Optional ByRef address2 As String = "", _
                                     Optional ByRef address3 As String = "", _
                                     Optional ByRef address4 As String = "", _
                                     Optional ByRef address5 As String = "", _
                                     Optional ByRef postcode As String = "", _
                                     Optional ByRef country As String = "", _
                                     Optional ByRef countryCode As String = "", _
                                     Optional ByRef email As String = "", _
                                     Optional ByRef email2 As String = "", _
                                     Optional ByRef phone As String = "", _
                                     Optional ByRef phoneExt As String = "", _
                                     Optional ByRef phone2 As String = "", _
                                     Optional ByRef phone2Ext As String = "", _
                                     Optional ByRef mobile As String = "", _
                                     Optional ByRef fax As String = "", _
                                     Optional ByRef faxExt As String = "")

        Dim contactid As Integer = -1 ' nb None Contact Web Service Object Reference ID specified so will overwrite with doc contact

        ' Replaces the whole Contact object, so an earlier reference from ContactAddress keeps
        ' the old contact.
        m_contactBillAddress = New Contact(fullName, title, firstName, lastName, companyID, companyCode, companyAccount, companyDivision, companyName, position, department, addressFromSage, address1, address2, address3, address4, address5, postcode, country, countryCode, email, email2, phone, phoneExt, phone2, phone2Ext, mobile, fax, faxExt, contactid)

    End Sub

    ''' <summary>
    ''' Field names are unique, compared case-insensitively. A repeated field keeps its first value
    ''' and pre flag and silently drops the new ones, yet the function still returns True. The
    ''' three arrays stay aligned by index, and failures are rethrown as ApplicationException.
    ''' </summary>
    Public Function AddOverrideSales(ByRef sField As String, ByRef sValue As String, ByRef bPre As Boolean) As Boolean

        AddOverrideSales = False

        Try

            Dim i As Integer

            Dim bNewOverride As Boolean = True

            For i = 0 To m_numOverridesSales - 1

                ' must be batch processing....
                If String.Compare(m_overrideFieldsSales(i), sField, True) = 0 Then

                    ' tidy up and avoid sloppy repitition, no duplicate lines
                    bNewOverride = False
                    Exit For

                End If

            Next

            ' Each array is grown to an upper bound equal to the old count, then that index is
            ' filled: with 2 overrides the arrays become length 3 and index 2 takes the new field,
            ' value and flag.
            If bNewOverride Then
                ' add a new override
                ReDim Preserve m_overrideFieldsSales(m_numOverridesSales)
                ReDim Preserve m_overrideValuesSales(m_numOverridesSales)
                ReDim Preserve m_overridePresSales(m_numOverridesSales)

                m_overrideFieldsSales(m_numOverridesSales) = sField
                m_overrideValuesSales(m_numOverridesSales) = sValue
                m_overridePresSales(m_numOverridesSales) = bPre

                m_numOverridesSales += 1

            End If


            AddOverrideSales = True

        Catch ex As Exception
            Throw New ApplicationException("Fatal Error adding a Document Header Override." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Empties all three sales arrays and resets the count together, keeping them aligned; purchase
    ''' overrides are untouched.
    ''' </summary>
    Public Sub RemoveAllOverridesSales()

        m_numOverridesSales = 0

        ReDim m_overrideFieldsSales(-1)
        ReDim m_overrideValuesSales(-1)
        ReDim m_overridePresSales(-1)
    End Sub

    ''' <summary>
    ''' Purchase counterpart of AddOverrideSales with its own arrays and count: the same
    ''' case-insensitive duplicate rule where the first value wins, the same True result for a
    ''' skipped duplicate and the same ApplicationException on failure.
    ''' </summary>
    Public Function AddOverridePurchase(ByRef sField As String, ByRef sValue As String, ByRef bPre As Boolean) As Boolean

        AddOverridePurchase = False

        Try

            Dim i As Integer

            Dim bNewOverride As Boolean = True

            For i = 0 To m_numOverridesPurchase - 1

                ' must be batch processing....
                If String.Compare(m_overrideFieldsPurchase(i), sField, True) = 0 Then

                    ' tidy up and avoid sloppy repitition, no duplicate lines
                    bNewOverride = False
                    Exit For

                End If

            Next

            If bNewOverride Then
                ' add a new override
                ReDim Preserve m_overrideFieldsPurchase(m_numOverridesPurchase)
                ReDim Preserve m_overrideValuesPurchase(m_numOverridesPurchase)
                ReDim Preserve m_overridePresPurchase(m_numOverridesPurchase)

                m_overrideFieldsPurchase(m_numOverridesPurchase) = sField
                m_overrideValuesPurchase(m_numOverridesPurchase) = sValue
                m_overridePresPurchase(m_numOverridesPurchase) = bPre

                m_numOverridesPurchase += 1

            End If


            AddOverridePurchase = True

        Catch ex As Exception
            Throw New ApplicationException("Fatal Error adding a Document Header Override." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Clears the three purchase arrays and their count only; sales overrides are untouched.
    ''' </summary>
    Public Sub RemoveAllOverridesPurchase()

        m_numOverridesPurchase = 0

        ReDim m_overrideFieldsPurchase(-1)
        ReDim m_overrideValuesPurchase(-1)
        ReDim m_overridePresPurchase(-1)
    End Sub

#End Region

End Class
