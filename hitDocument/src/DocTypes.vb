''' <summary>
''' Two enums give document lines a kind and a set of attributes, both hidden from COM, and every
''' value is a distinct power of two.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Enum qwLineType
    ProductService = 1    ' LineProductService,
    [Comment] = 2                     ' LineComment,
    SubTotal = 4             ' LineSubTotal,
    GroupHeader = 8          ' LineGroupHeader,
    RunningSubTotal = 16     ' LineRunningSubTotal,
    ''' <summary>
    ''' No member uses 32, so the values jump from RunningSubTotal at 16 to 64.
    ''' </summary>
    PercentDiscount = 64         ' LinePercentDiscount,
    PercentCharge = 128          ' LinePercentCharge,
    Header = 256         ' LineHeader
End Enum

<System.Runtime.InteropServices.ComVisible(False)>
Public Enum qwLineAttribute
    ''' <summary>
    ''' Each attribute is its own bit, so several can share one integer, for example Exclude Or
    ''' HidePrice gives 3, and And with a member tests for it.
    ''' </summary>
    Exclude = 1          ' Exclude, 
    HidePrice = 2            '  HidePrice, 
    DontPrint = 4            ' DontPrint, 
    SubItem = 8          '  SubItem, 
    Option_ = 16          '  Option_, 
    AlternatePriceOverridden = 32    '  AlternatePriceOverridden, 
    PrintPicture = 64        '  PrintPicture 
End Enum
