Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("DALVOTEC.Business.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _100_IBM_Entry01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_100_IBM_Entry01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1000_Underwood_UMF_Format() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1000_Underwood_UMF_Format", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1001_Underwood_Umf_Format() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1001_Underwood_Umf_Format", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1002_Underwood_Nettuna_Jet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1002_Underwood_Nettuna_Jet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1003_Underwood_Nettuna_2001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1003_Underwood_Nettuna_2001", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1004_Underwood_Nettuna_400() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1004_Underwood_Nettuna_400", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1005_Underwood_Nettuna_500() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1005_Underwood_Nettuna_500", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1006_Underwood_Nettuna_600() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1006_Underwood_Nettuna_600", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1007_Underwood_Open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1007_Underwood_Open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1008_Underwood_Umf_2P() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1008_Underwood_Umf_2P", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1009_Underwood_Umf_Ej() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1009_Underwood_Umf_Ej", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _101_IBM_Entry01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_101_IBM_Entry01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1010_Underwood_Nettuna_200_StartNettuna() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1010_Underwood_Nettuna_200_StartNettuna", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1011_Underwood_Nettuna_250() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1011_Underwood_Nettuna_250", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1012_Underwood_Nettuna_300() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1012_Underwood_Nettuna_300", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1013_Underwood_Nettuna_700() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1013_Underwood_Nettuna_700", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1014_Underwood_Prt100fx() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1014_Underwood_Prt100fx", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1015_Underwood_PRT100FX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1015_Underwood_PRT100FX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1100_RCH_G1200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1100_RCH_G1200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1100_RCH_G12001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1100_RCH_G12001", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1101_RCH_G_2000_S() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1101_RCH_G_2000_S", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1102_RCH_G3000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1102_RCH_G3000", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1102_RCH_G3000S() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1102_RCH_G3000S", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1103_RCH_Onda() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1103_RCH_Onda", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1104_RCH_XOnda() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1104_RCH_XOnda", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1200_DataProcess_Saturno() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1200_DataProcess_Saturno", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1201_DataProcess_270_ge() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1201_DataProcess_270_ge", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1201_DataProcess_270GE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1201_DataProcess_270GE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1202_DataProcess_delphis() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1202_DataProcess_delphis", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1203_DataProcess_40silver() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1203_DataProcess_40silver", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1204_DataProcess_200S() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1204_DataProcess_200S", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1205_DataProcess_200SE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1205_DataProcess_200SE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1206_DataProcess_200SB() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1206_DataProcess_200SB", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1207_DataProcess_270M() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1207_DataProcess_270M", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1300_TREi_Manhattan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1300_TREi_Manhattan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1301_TREi_Dallas() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1301_TREi_Dallas", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1302_TREi_FtpEasy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1302_TREi_FtpEasy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1303_TREi_Miami_2850b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1303_TREi_Miami_2850b", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _1304_TREi_Chicago() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1304_TREi_Chicago", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _200_Kabel_Generico() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_200_Kabel_Generico", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _200_Kabel_Piccolino() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_200_Kabel_Piccolino", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _400_Olivetti_crf4080l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_400_Olivetti_crf4080l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _401_Olivetti_Crf_Pj() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_401_Olivetti_Crf_Pj", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _402_Olivetti_Crf_Ej() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_402_Olivetti_Crf_Ej", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _403_Olivetti_Logic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_403_Olivetti_Logic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _404_Olivetti_Yard80() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_404_Olivetti_Yard80", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _405_Olivetti_Open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_405_Olivetti_Open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _406_Olivetti_ORS8000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_406_Olivetti_ORS8000", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _407_Olivetti_PRT100() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_407_Olivetti_PRT100", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _407_Olivetti_PRT100F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_407_Olivetti_PRT100F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _408_Olivetti_Nettuna_100() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_408_Olivetti_Nettuna_100", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _408_Olivetti_Nettuna_JET() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_408_Olivetti_Nettuna_JET", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _409_Olivetti_Nettuna_200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_409_Olivetti_Nettuna_200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _410_Olivetti_Nettuna_400() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_410_Olivetti_Nettuna_400", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _410_Olivetti_Nettuna_4001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_410_Olivetti_Nettuna_4001", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _411_Olivetti_Nettuna_500() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_411_Olivetti_Nettuna_500", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _411_Olivetti_Nettuna_5001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_411_Olivetti_Nettuna_5001", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _412_Olivetti_Nettuna_600() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_412_Olivetti_Nettuna_600", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _413_Olivetti_Nettuna_200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_413_Olivetti_Nettuna_200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _414_Olivetti_Nettuna_250() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_414_Olivetti_Nettuna_250", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _415_Olivetti_Nettuna_300() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_415_Olivetti_Nettuna_300", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _416_Olivetti_Nettuna_700() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_416_Olivetti_Nettuna_700", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _417_Olivetti_PRT100F() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_417_Olivetti_PRT100F", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _500_Royal_Cms_2_Ps() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_500_Royal_Cms_2_Ps", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _501_Royal_Cms_400_Dialog_Step2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_501_Royal_Cms_400_Dialog_Step2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _502_Royal_Dialog() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_502_Royal_Dialog", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _503_Royal_Cms_Ej() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_503_Royal_Cms_Ej", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _504_Royal_Nettuna_Jet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_504_Royal_Nettuna_Jet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _505_Royal_Nettuna_200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_505_Royal_Nettuna_200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _505_Royal_Nettuna_2001() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_505_Royal_Nettuna_2001", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _505_Yard_Nettuna_200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_505_Yard_Nettuna_200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _506_Royal_Nettuna_400() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_506_Royal_Nettuna_400", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _506_Yard_Nettuna_400() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_506_Yard_Nettuna_400", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _507_Royal_Nettuna_500() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_507_Royal_Nettuna_500", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _507_Yard_Nettuna_500() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_507_Yard_Nettuna_500", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _508_Royal_Nettuna_600() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_508_Royal_Nettuna_600", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _509_Royal_Open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_509_Royal_Open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _511_Royal_Nettuna_250() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_511_Royal_Nettuna_250", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _512_Royal_Nettuna_300() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_512_Royal_Nettuna_300", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _513_Royal_Nettuna_700() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_513_Royal_Nettuna_700", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _514_Royal_Prt100fx() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_514_Royal_Prt100fx", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _515_Royal_Prt100FX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_515_Royal_Prt100FX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _600_Sarema_Extra() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_600_Sarema_Extra", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _601_Sarema_Frontiera() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_601_Sarema_Frontiera", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _602_Sarema_Record() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_602_Sarema_Record", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _700_Elsi_R503() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_700_Elsi_R503", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _701_ELSI_R1000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_701_ELSI_R1000", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _800_Sico_6000() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_800_Sico_6000", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _801_SICO_Club() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_801_SICO_Club", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _901_Yard_Actual() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_901_Yard_Actual", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _902_Yard_Alladia_FD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_902_Yard_Alladia_FD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _903_Yard_Alladia_EJ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_903_Yard_Alladia_EJ", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _904_Yard_Nettuna_JET() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_904_Yard_Nettuna_JET", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _905_Yard_Nettuna_200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_905_Yard_Nettuna_200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _906_Yard_Nettuna_400() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_906_Yard_Nettuna_400", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _907_Yard_Nettuna_500() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_907_Yard_Nettuna_500", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _908_Yard_Nettuna_600() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_908_Yard_Nettuna_600", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _909_Yard_Twelve() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_909_Yard_Twelve", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _910_Yard_Nettuna_200() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_910_Yard_Nettuna_200", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _911_Yard_Nettuna_250() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_911_Yard_Nettuna_250", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _912_Yard_Nettuna_300() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_912_Yard_Nettuna_300", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _913_Yard_Nettuna_700() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_913_Yard_Nettuna_700", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _914_Yard_PRT100FX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_914_Yard_PRT100FX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _915_Yard_PRT100FX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_915_Yard_PRT100FX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property _generic() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_generic", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ditron_Serena() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ditron_Serena", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Ditron_zip() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ditron_zip", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Olivetti_ORS6600Planet() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Olivetti_ORS6600Planet", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Royal_Dialog() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Royal_Dialog", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Underwood_UMF_3x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Underwood_UMF_3x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Underwood_UMF_Format() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Underwood_UMF_Format", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
