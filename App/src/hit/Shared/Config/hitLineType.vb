Namespace hit.[Shared].Config

''' <summary>
''' Line types of a QuoteWerks line as LoadDocument reads them: QuoteWerks' own codes (see
''' hit.Document.qwLineType), and distinct values for the kinds QuoteWerks has no code for.
''' </summary>
Public Enum hitLineType
    ltProduct = 1
    ltComment = 2
    ltGroup = 8
    ltGroupHeader = 8
    ltDiscount = 64
    ltCharge = 128
    ltSubProduct = 512
    ltSubOption = 1024
    ltSubOther = 2048
End Enum

End Namespace
