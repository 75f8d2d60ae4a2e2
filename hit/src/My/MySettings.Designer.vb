Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.14.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ProductSources")>  _
        Public ReadOnly Property QWDSTable_Name() As String
            Get
                Return CType(Me("QWDSTable_Name"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ID")>  _
        Public ReadOnly Property QWDSField_ID() As String
            Get
                Return CType(Me("QWDSField_ID"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Alias")>  _
        Public ReadOnly Property QWDSField_Alias() As String
            Get
                Return CType(Me("QWDSField_Alias"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Table")>  _
        Public ReadOnly Property QWDSField_TableName() As String
            Get
                Return CType(Me("QWDSField_TableName"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Products")>  _
        Public ReadOnly Property QWProdTable_Name() As String
            Get
                Return CType(Me("QWProdTable_Name"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ProductSourceTable")>  _
        Public ReadOnly Property QWProdField_TableName() As String
            Get
                Return CType(Me("QWProdField_TableName"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ID")>  _
        Public ReadOnly Property QWProdField_ID() As String
            Get
                Return CType(Me("QWProdField_ID"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ProductID")>  _
        Public ReadOnly Property QWProdField_ProductID() As String
            Get
                Return CType(Me("QWProdField_ProductID"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ManufacturerPartNumber")>  _
        Public ReadOnly Property QWProdField_ManufacturerPartNumber() As String
            Get
                Return CType(Me("QWProdField_ManufacturerPartNumber"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Description")>  _
        Public ReadOnly Property QWProdField_Description() As String
            Get
                Return CType(Me("QWProdField_Description"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Notes")>  _
        Public ReadOnly Property QWProdField_Notes() As String
            Get
                Return CType(Me("QWProdField_Notes"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitCost")>  _
        Public ReadOnly Property QWProdField_UnitCost() As String
            Get
                Return CType(Me("QWProdField_UnitCost"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitPrice")>  _
        Public ReadOnly Property QWProdField_UnitPrice() As String
            Get
                Return CType(Me("QWProdField_UnitPrice"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitList")>  _
        Public ReadOnly Property QWProdField_UnitList() As String
            Get
                Return CType(Me("QWProdField_UnitList"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateCost")>  _
        Public ReadOnly Property QWProdField_AlternateCost() As String
            Get
                Return CType(Me("QWProdField_AlternateCost"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternatePrice")>  _
        Public ReadOnly Property QWProdField_AlternatePrice() As String
            Get
                Return CType(Me("QWProdField_AlternatePrice"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateList")>  _
        Public ReadOnly Property QWProdField_AlternateList() As String
            Get
                Return CType(Me("QWProdField_AlternateList"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateCurrency")>  _
        Public ReadOnly Property QWProdField_AlternateCurrency() As String
            Get
                Return CType(Me("QWProdField_AlternateCurrency"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public ReadOnly Property QWProdField_AlternateCurrencySep1() As String
            Get
                Return CType(Me("QWProdField_AlternateCurrencySep1"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("5")>  _
        Public ReadOnly Property QWProdField_AlternateCurrencySep2() As String
            Get
                Return CType(Me("QWProdField_AlternateCurrencySep2"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("4")>  _
        Public ReadOnly Property QWProdField_AlternateCurrencySep3() As String
            Get
                Return CType(Me("QWProdField_AlternateCurrencySep3"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("PriceModifier")>  _
        Public ReadOnly Property QWProdField_PriceModifier() As String
            Get
                Return CType(Me("QWProdField_PriceModifier"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitOfMeasure")>  _
        Public ReadOnly Property QWProdField_UnitOfMeasure() As String
            Get
                Return CType(Me("QWProdField_UnitOfMeasure"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitOfMeasureFactor")>  _
        Public ReadOnly Property QWProdField_UnitOfMeasureFactor() As String
            Get
                Return CType(Me("QWProdField_UnitOfMeasureFactor"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitOfPricing")>  _
        Public ReadOnly Property QWProdField_UnitOfPricing() As String
            Get
                Return CType(Me("QWProdField_UnitOfPricing"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitOfPricingFactor")>  _
        Public ReadOnly Property QWProdField_UnitOfPricingFactor() As String
            Get
                Return CType(Me("QWProdField_UnitOfPricingFactor"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText01")>  _
        Public ReadOnly Property QWProdField_CustomText01() As String
            Get
                Return CType(Me("QWProdField_CustomText01"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText02")>  _
        Public ReadOnly Property QWProdField_CustomText02() As String
            Get
                Return CType(Me("QWProdField_CustomText02"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText03")>  _
        Public ReadOnly Property QWProdField_CustomText03() As String
            Get
                Return CType(Me("QWProdField_CustomText03"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText04")>  _
        Public ReadOnly Property QWProdField_CustomText04() As String
            Get
                Return CType(Me("QWProdField_CustomText04"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText05")>  _
        Public ReadOnly Property QWProdField_CustomText05() As String
            Get
                Return CType(Me("QWProdField_CustomText05"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText06")>  _
        Public ReadOnly Property QWProdField_CustomText06() As String
            Get
                Return CType(Me("QWProdField_CustomText06"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText07")>  _
        Public ReadOnly Property QWProdField_CustomText07() As String
            Get
                Return CType(Me("QWProdField_CustomText07"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText08")>  _
        Public ReadOnly Property QWProdField_CustomText08() As String
            Get
                Return CType(Me("QWProdField_CustomText08"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText09")>  _
        Public ReadOnly Property QWProdField_CustomText09() As String
            Get
                Return CType(Me("QWProdField_CustomText09"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText10")>  _
        Public ReadOnly Property QWProdField_CustomText10() As String
            Get
                Return CType(Me("QWProdField_CustomText10"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText11")>  _
        Public ReadOnly Property QWProdField_CustomText11() As String
            Get
                Return CType(Me("QWProdField_CustomText11"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText12")>  _
        Public ReadOnly Property QWProdField_CustomText12() As String
            Get
                Return CType(Me("QWProdField_CustomText12"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText13")>  _
        Public ReadOnly Property QWProdField_CustomText13() As String
            Get
                Return CType(Me("QWProdField_CustomText13"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText14")>  _
        Public ReadOnly Property QWProdField_CustomText14() As String
            Get
                Return CType(Me("QWProdField_CustomText14"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber01")>  _
        Public ReadOnly Property QWProdField_CustomNumber01() As String
            Get
                Return CType(Me("QWProdField_CustomNumber01"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber02")>  _
        Public ReadOnly Property QWProdField_CustomNumber02() As String
            Get
                Return CType(Me("QWProdField_CustomNumber02"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber03")>  _
        Public ReadOnly Property QWProdField_CustomNumber03() As String
            Get
                Return CType(Me("QWProdField_CustomNumber03"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber04")>  _
        Public ReadOnly Property QWProdField_CustomNumber04() As String
            Get
                Return CType(Me("QWProdField_CustomNumber04"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber05")>  _
        Public ReadOnly Property QWProdField_CustomNumber05() As String
            Get
                Return CType(Me("QWProdField_CustomNumber05"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomDate01")>  _
        Public ReadOnly Property QWProdField_CustomDate01() As String
            Get
                Return CType(Me("QWProdField_CustomDate01"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomDate02")>  _
        Public ReadOnly Property QWProdField_CustomDate02() As String
            Get
                Return CType(Me("QWProdField_CustomDate02"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomMemo01")>  _
        Public ReadOnly Property QWProdField_CustomMemo01() As String
            Get
                Return CType(Me("QWProdField_CustomMemo01"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomMemo02")>  _
        Public ReadOnly Property QWProdField_CustomMemo02() As String
            Get
                Return CType(Me("QWProdField_CustomMemo02"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ID")>  _
        Public ReadOnly Property QWDIField_ID() As String
            Get
                Return CType(Me("QWDIField_ID"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ManufacturerPartNumber")>  _
        Public ReadOnly Property QWDIField_ProductCode() As String
            Get
                Return CType(Me("QWDIField_ProductCode"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Description")>  _
        Public ReadOnly Property QWDIField_Description() As String
            Get
                Return CType(Me("QWDIField_Description"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitCost")>  _
        Public ReadOnly Property QWDIField_UnitCost() As String
            Get
                Return CType(Me("QWDIField_UnitCost"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitPrice")>  _
        Public ReadOnly Property QWDIField_UnitPrice() As String
            Get
                Return CType(Me("QWDIField_UnitPrice"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitList")>  _
        Public ReadOnly Property QWDIField_UnitList() As String
            Get
                Return CType(Me("QWDIField_UnitList"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("TaxCode")>  _
        Public ReadOnly Property QWDIField_TaxCode() As String
            Get
                Return CType(Me("QWDIField_TaxCode"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("PriceModifier")>  _
        Public ReadOnly Property QWDIField_PriceModifier() As String
            Get
                Return CType(Me("QWDIField_PriceModifier"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Manufacturer")>  _
        Public ReadOnly Property QWDIField_Manufacturer() As String
            Get
                Return CType(Me("QWDIField_Manufacturer"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Vendor")>  _
        Public ReadOnly Property QWDIField_Vendor() As String
            Get
                Return CType(Me("QWDIField_Vendor"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("QtyTotal")>  _
        Public ReadOnly Property QWDIField_Quantity() As String
            Get
                Return CType(Me("QWDIField_Quantity"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LineType")>  _
        Public ReadOnly Property QWDIField_LineType() As String
            Get
                Return CType(Me("QWDIField_LineType"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LineAttributes")>  _
        Public ReadOnly Property QWDIField_LineAttributes() As String
            Get
                Return CType(Me("QWDIField_LineAttributes"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateUnitCost")>  _
        Public ReadOnly Property QWDIField_AlternateUnitCost() As String
            Get
                Return CType(Me("QWDIField_AlternateUnitCost"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateUnitPrice")>  _
        Public ReadOnly Property QWDIField_AlternateUnitPrice() As String
            Get
                Return CType(Me("QWDIField_AlternateUnitPrice"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateUnitList")>  _
        Public ReadOnly Property QWDIField_AlternateUnitList() As String
            Get
                Return CType(Me("QWDIField_AlternateUnitList"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitOfMeasure")>  _
        Public ReadOnly Property QWDIField_UnitOfMeasure() As String
            Get
                Return CType(Me("QWDIField_UnitOfMeasure"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitOfMeasureFactor")>  _
        Public ReadOnly Property QWDIField_UnitOfMeasureFactor() As String
            Get
                Return CType(Me("QWDIField_UnitOfMeasureFactor"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitOfPricing")>  _
        Public ReadOnly Property QWDIField_UnitOfPricing() As String
            Get
                Return CType(Me("QWDIField_UnitOfPricing"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("UnitOfPricingFactor")>  _
        Public ReadOnly Property QWDIField_UnitOfPricingFactor() As String
            Get
                Return CType(Me("QWDIField_UnitOfPricingFactor"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText01")>  _
        Public ReadOnly Property QWDIField_CustomText01() As String
            Get
                Return CType(Me("QWDIField_CustomText01"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText02")>  _
        Public ReadOnly Property QWDIField_CustomText02() As String
            Get
                Return CType(Me("QWDIField_CustomText02"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText03")>  _
        Public ReadOnly Property QWDIField_CustomText03() As String
            Get
                Return CType(Me("QWDIField_CustomText03"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText04")>  _
        Public ReadOnly Property QWDIField_CustomText04() As String
            Get
                Return CType(Me("QWDIField_CustomText04"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText05")>  _
        Public ReadOnly Property QWDIField_CustomText05() As String
            Get
                Return CType(Me("QWDIField_CustomText05"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText06")>  _
        Public ReadOnly Property QWDIField_CustomText06() As String
            Get
                Return CType(Me("QWDIField_CustomText06"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText07")>  _
        Public ReadOnly Property QWDIField_CustomText07() As String
            Get
                Return CType(Me("QWDIField_CustomText07"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText08")>  _
        Public ReadOnly Property QWDIField_CustomText08() As String
            Get
                Return CType(Me("QWDIField_CustomText08"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText09")>  _
        Public ReadOnly Property QWDIField_CustomText09() As String
            Get
                Return CType(Me("QWDIField_CustomText09"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText10")>  _
        Public ReadOnly Property QWDIField_CustomText10() As String
            Get
                Return CType(Me("QWDIField_CustomText10"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText11")>  _
        Public ReadOnly Property QWDIField_CustomText11() As String
            Get
                Return CType(Me("QWDIField_CustomText11"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText12")>  _
        Public ReadOnly Property QWDIField_CustomText12() As String
            Get
                Return CType(Me("QWDIField_CustomText12"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText13")>  _
        Public ReadOnly Property QWDIField_CustomText13() As String
            Get
                Return CType(Me("QWDIField_CustomText13"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText14")>  _
        Public ReadOnly Property QWDIField_CustomText14() As String
            Get
                Return CType(Me("QWDIField_CustomText14"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText15")>  _
        Public ReadOnly Property QWDIField_CustomText15() As String
            Get
                Return CType(Me("QWDIField_CustomText15"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText16")>  _
        Public ReadOnly Property QWDIField_CustomText16() As String
            Get
                Return CType(Me("QWDIField_CustomText16"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText17")>  _
        Public ReadOnly Property QWDIField_CustomText17() As String
            Get
                Return CType(Me("QWDIField_CustomText17"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText18")>  _
        Public ReadOnly Property QWDIField_CustomText18() As String
            Get
                Return CType(Me("QWDIField_CustomText18"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText19")>  _
        Public ReadOnly Property QWDIField_CustomText19() As String
            Get
                Return CType(Me("QWDIField_CustomText19"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomText20")>  _
        Public ReadOnly Property QWDIField_CustomText20() As String
            Get
                Return CType(Me("QWDIField_CustomText20"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber01")>  _
        Public ReadOnly Property QWDIField_CustomNumber01() As String
            Get
                Return CType(Me("QWDIField_CustomNumber01"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber02")>  _
        Public ReadOnly Property QWDIField_CustomNumber02() As String
            Get
                Return CType(Me("QWDIField_CustomNumber02"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber03")>  _
        Public ReadOnly Property QWDIField_CustomNumber03() As String
            Get
                Return CType(Me("QWDIField_CustomNumber03"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber04")>  _
        Public ReadOnly Property QWDIField_CustomNumber04() As String
            Get
                Return CType(Me("QWDIField_CustomNumber04"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomNumber05")>  _
        Public ReadOnly Property QWDIField_CustomNumber05() As String
            Get
                Return CType(Me("QWDIField_CustomNumber05"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomDate01")>  _
        Public ReadOnly Property QWDIField_CustomDate01() As String
            Get
                Return CType(Me("QWDIField_CustomDate01"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomDate02")>  _
        Public ReadOnly Property QWDIField_CustomDate02() As String
            Get
                Return CType(Me("QWDIField_CustomDate02"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomMemo01")>  _
        Public ReadOnly Property QWDIField_CustomMemo01() As String
            Get
                Return CType(Me("QWDIField_CustomMemo01"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CustomMemo02")>  _
        Public ReadOnly Property QWDIField_CustomMemo02() As String
            Get
                Return CType(Me("QWDIField_CustomMemo02"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ExRates.mdb")>  _
        Public ReadOnly Property QWXRTable_DatabaseName() As String
            Get
                Return CType(Me("QWXRTable_DatabaseName"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ExchangeRates")>  _
        Public ReadOnly Property QWXRTable_Name() As String
            Get
                Return CType(Me("QWXRTable_Name"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Currency")>  _
        Public ReadOnly Property QWXRField_CurrencyCode() As String
            Get
                Return CType(Me("QWXRField_CurrencyCode"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ExchangeRate")>  _
        Public ReadOnly Property QWXRField_ConvertToRate() As String
            Get
                Return CType(Me("QWXRField_ConvertToRate"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LastUpdated")>  _
        Public ReadOnly Property QWXRField_LastUpdated() As String
            Get
                Return CType(Me("QWXRField_LastUpdated"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CurrencySymbol")>  _
        Public ReadOnly Property QWXRField_CurrencySymbol() As String
            Get
                Return CType(Me("QWXRField_CurrencySymbol"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Description")>  _
        Public ReadOnly Property QWXRField_Description() As String
            Get
                Return CType(Me("QWXRField_Description"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public ReadOnly Property QWXRField_CurrencyCodeLen() As String
            Get
                Return CType(Me("QWXRField_CurrencyCodeLen"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20")>  _
        Public ReadOnly Property QWXRField_CurrencySymbolLen() As String
            Get
                Return CType(Me("QWXRField_CurrencySymbolLen"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("255")>  _
        Public ReadOnly Property QWXRField_DescriptionLen() As String
            Get
                Return CType(Me("QWXRField_DescriptionLen"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("WeightedOffset")>  _
        Public ReadOnly Property QWXRField_ConvertFromRate() As String
            Get
                Return CType(Me("QWXRField_ConvertFromRate"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Bundles")>  _
        Public ReadOnly Property QWBHTable_Name() As String
            Get
                Return CType(Me("QWBHTable_Name"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ID")>  _
        Public ReadOnly Property QWBHField_ID() As String
            Get
                Return CType(Me("QWBHField_ID"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Code")>  _
        Public ReadOnly Property QWBHField_Code() As String
            Get
                Return CType(Me("QWBHField_Code"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Description")>  _
        Public ReadOnly Property QWBHField_Description() As String
            Get
                Return CType(Me("QWBHField_Description"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Notes")>  _
        Public ReadOnly Property QWBHField_Notes() As String
            Get
                Return CType(Me("QWBHField_Notes"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("BundleItems")>  _
        Public ReadOnly Property QWBITable_Name() As String
            Get
                Return CType(Me("QWBITable_Name"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("VendorPartNumber")>  _
        Public ReadOnly Property QWProdField_VendorPartNumber() As String
            Get
                Return CType(Me("QWProdField_VendorPartNumber"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("InternalPartNumber")>  _
        Public ReadOnly Property QWProdField_InternalPartNumber() As String
            Get
                Return CType(Me("QWProdField_InternalPartNumber"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ItemType")>  _
        Public ReadOnly Property QWProdField_ItemType() As String
            Get
                Return CType(Me("QWProdField_ItemType"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Manufacturer")>  _
        Public ReadOnly Property QWProdField_Manufacturer() As String
            Get
                Return CType(Me("QWProdField_Manufacturer"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Vendor")>  _
        Public ReadOnly Property QWProdField_Vendor() As String
            Get
                Return CType(Me("QWProdField_Vendor"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Category")>  _
        Public ReadOnly Property QWProdField_Category() As String
            Get
                Return CType(Me("QWProdField_Category"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("VendorPartNumber")>  _
        Public ReadOnly Property QWDIField_VendorPartNumber() As String
            Get
                Return CType(Me("QWDIField_VendorPartNumber"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("InternalPartNumber")>  _
        Public ReadOnly Property QWDIField_InternalPartNumber() As String
            Get
                Return CType(Me("QWDIField_InternalPartNumber"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ManufacturerPartNumber")>  _
        Public ReadOnly Property QWDIField_ManufacturerPartNumber() As String
            Get
                Return CType(Me("QWDIField_ManufacturerPartNumber"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ItemType")>  _
        Public ReadOnly Property QWDIField_ItemType() As String
            Get
                Return CType(Me("QWDIField_ItemType"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Category")>  _
        Public ReadOnly Property QWDIField_Category() As String
            Get
                Return CType(Me("QWDIField_Category"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ExtendedCost")>  _
        Public ReadOnly Property QWDIField_ExtendedCost() As String
            Get
                Return CType(Me("QWDIField_ExtendedCost"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ExtendedPrice")>  _
        Public ReadOnly Property QWDIField_ExtendedPrice() As String
            Get
                Return CType(Me("QWDIField_ExtendedPrice"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ExtendedList")>  _
        Public ReadOnly Property QWDIField_ExtendedList() As String
            Get
                Return CType(Me("QWDIField_ExtendedList"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateExtendedCost")>  _
        Public ReadOnly Property QWDIField_AlternateExtendedCost() As String
            Get
                Return CType(Me("QWDIField_AlternateExtendedCost"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateExtendedPrice")>  _
        Public ReadOnly Property QWDIField_AlternateExtendedPrice() As String
            Get
                Return CType(Me("QWDIField_AlternateExtendedPrice"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("AlternateExtendedList")>  _
        Public ReadOnly Property QWDIField_AlternateExtendedList() As String
            Get
                Return CType(Me("QWDIField_AlternateExtendedList"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Vendors.mdb")>  _
        Public ReadOnly Property QWVEDatabase_Name() As String
            Get
                Return CType(Me("QWVEDatabase_Name"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Vendors")>  _
        Public ReadOnly Property QWVETable_Name() As String
            Get
                Return CType(Me("QWVETable_Name"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("ID")>  _
        Public ReadOnly Property QWVEField_ID() As String
            Get
                Return CType(Me("QWVEField_ID"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public ReadOnly Property DocumentMaxOpenAllowed() As Integer
            Get
                Return CType(Me("DocumentMaxOpenAllowed"),Integer)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.hit.My.MySettings
            Get
                Return Global.hit.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
