Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("VAt.Resources", GetType(Resources).Assembly)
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
        Friend ReadOnly Property bg014() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg014", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg014_re() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg014_re", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg015() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg015", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg019() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg019", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg020() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg020", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg020_re() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg020_re", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg0201() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg0201", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg022() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg022", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg023() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg023", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg026() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg026", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg026_re() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg026_re", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg0261() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg0261", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg027() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg027", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg029() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg029", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg029_re() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg029_re", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg030() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg030", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property bg034() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg034", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property FileName_Discharge() As String
            Get
                Return ResourceManager.GetString("FileName_Discharge", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Font_Def_Gothic() As String
            Get
                Return ResourceManager.GetString("Font_Def_Gothic", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Harmonic() As String
            Get
                Return ResourceManager.GetString("Harmonic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon.
        '''</summary>
        Friend ReadOnly Property ICON_EXE() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ICON_EXE", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMAGE_BEAMPATTERN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMAGE_BEAMPATTERN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMAGE_COMPANYLOGO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMAGE_COMPANYLOGO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMAGE_FLOWDIRECTION() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMAGE_FLOWDIRECTION", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMAGE_HIDEDIRECTION() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMAGE_HIDEDIRECTION", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMAGE_SCALEHIDE() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMAGE_SCALEHIDE", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMAGE_SCALESELECT() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMAGE_SCALESELECT", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property IMAGE_TRACKDIRECTION() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMAGE_TRACKDIRECTION", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_ABT_ERR1() As String
            Get
                Return ResourceManager.GetString("MSGBOX_ABT_ERR1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_Harmonic_caption() As String
            Get
                Return ResourceManager.GetString("MSGBOX_Harmonic_caption", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_Harmonic1() As String
            Get
                Return ResourceManager.GetString("MSGBOX_Harmonic1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_Harmonic2() As String
            Get
                Return ResourceManager.GetString("MSGBOX_Harmonic2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_Harmonic3() As String
            Get
                Return ResourceManager.GetString("MSGBOX_Harmonic3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_Harmonic4() As String
            Get
                Return ResourceManager.GetString("MSGBOX_Harmonic4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_Harmonic5() As String
            Get
                Return ResourceManager.GetString("MSGBOX_Harmonic5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_Harmonic6() As String
            Get
                Return ResourceManager.GetString("MSGBOX_Harmonic6", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_Harmonic7() As String
            Get
                Return ResourceManager.GetString("MSGBOX_Harmonic7", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_USB_1() As String
            Get
                Return ResourceManager.GetString("MSGBOX_USB_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_USB_2() As String
            Get
                Return ResourceManager.GetString("MSGBOX_USB_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MSGBOX_USB_TITLE1() As String
            Get
                Return ResourceManager.GetString("MSGBOX_USB_TITLE1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Suisan() As String
            Get
                Return ResourceManager.GetString("Suisan", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_calcDischargeMethod_a() As String
            Get
                Return ResourceManager.GetString("TEXT_calcDischargeMethod_a", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_calcDischargeMethod_b() As String
            Get
                Return ResourceManager.GetString("TEXT_calcDischargeMethod_b", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_calcDischargeMethod_c() As String
            Get
                Return ResourceManager.GetString("TEXT_calcDischargeMethod_c", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_calcDischargeMethod_d() As String
            Get
                Return ResourceManager.GetString("TEXT_calcDischargeMethod_d", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_calcDischargeMethod_e() As String
            Get
                Return ResourceManager.GetString("TEXT_calcDischargeMethod_e", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_DATETIME_HMS() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_DATETIME_HMS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_DATETIME_HMSF() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_DATETIME_HMSF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_DATETIME_MD() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_DATETIME_MD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_DATETIME_MDHM() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_DATETIME_MDHM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_DATETIME_YMD() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_DATETIME_YMD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_DATETIME_YMDH() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_DATETIME_YMDH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_DATETIME_YMDHMS() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_DATETIME_YMDHMS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_EXTENTION_ALL() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_EXTENTION_ALL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_EXTENTION_ENR() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_EXTENTION_ENR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_EXTENTION_ENS() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_EXTENTION_ENS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_EXTENTION_ENX() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_EXTENTION_ENX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_EXTENTION_LTA() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_EXTENTION_LTA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_EXTENTION_PD0() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_EXTENTION_PD0", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_COMBOBOX_EXTENTION_STA() As String
            Get
                Return ResourceManager.GetString("TEXT_COMBOBOX_EXTENTION_STA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_DATANUM() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_DATANUM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_Date() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_Date", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_SAGANKYORI() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_SAGANKYORI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_SaganLat() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_SaganLat", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_SaganLng() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_SaganLng", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_SAGANSHAPE() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_SAGANSHAPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_SAGANSTART() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_SAGANSTART", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_SAUGAN() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_SAUGAN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_Site() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_Site", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_UGANKYORI() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_UGANKYORI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_UganLat() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_UganLat", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_UganLng() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_UganLng", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DanmenHeaderIndex_UGANSHAPE() As String
            Get
                Return ResourceManager.GetString("TEXT_DanmenHeaderIndex_UGANSHAPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_danmenteigi_shisuiiki() As String
            Get
                Return ResourceManager.GetString("TEXT_danmenteigi_shisuiiki", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_DEFAULT_FONTNAME() As String
            Get
                Return ResourceManager.GetString("TEXT_DEFAULT_FONTNAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_ENSEMBLEDATE_DAY() As String
            Get
                Return ResourceManager.GetString("TEXT_ENSEMBLEDATE_DAY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_ENSEMBLEDATE_HOUR() As String
            Get
                Return ResourceManager.GetString("TEXT_ENSEMBLEDATE_HOUR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_ENSEMBLEDATE_MINUTE() As String
            Get
                Return ResourceManager.GetString("TEXT_ENSEMBLEDATE_MINUTE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_ENSEMBLEDATE_MONTH() As String
            Get
                Return ResourceManager.GetString("TEXT_ENSEMBLEDATE_MONTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_ENSEMBLEDATE_SECONDS() As String
            Get
                Return ResourceManager.GetString("TEXT_ENSEMBLEDATE_SECONDS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_ENSEMBLEDATE_YEAR() As String
            Get
                Return ResourceManager.GetString("TEXT_ENSEMBLEDATE_YEAR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TABT() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TABT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TB() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TB", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TcoE() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TcoE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TcoH() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TcoH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TcoI() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TcoI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TcoN() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TcoN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_Tcor() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_Tcor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TcoV() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TcoV", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TcoX() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TcoX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TcoY() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TcoY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TcoZ() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TcoZ", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TDir() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TDir", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TErr() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TErr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TFLUX() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TFLUX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TPG() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TPG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TSSF() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TSSF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_TSW() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_TSW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_EXTENTION_VSW() As String
            Get
                Return ResourceManager.GetString("TEXT_EXTENTION_VSW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_ATTITUDEINFO() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_ATTITUDEINFO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_BASICINFO() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_BASICINFO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_LOCATIONINFO() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_LOCATIONINFO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TABT() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TABT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TB1() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TB1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TB2() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TB2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TB3() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TB3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TB4() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TB4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoE() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoH() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoI1() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoI1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoI2() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoI2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoI3() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoI3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoI4() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoI4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoI5() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoI5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoIAve() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoIAve", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoN() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_Tcor1() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_Tcor1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_Tcor2() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_Tcor2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_Tcor3() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_Tcor3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_Tcor4() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_Tcor4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_Tcor5() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_Tcor5", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcorAve() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcorAve", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoV() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoV", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoX() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoY() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TcoZ() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TcoZ", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TDir() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TDir", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TErr() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TErr", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TFLUX() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TFLUX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TPG1() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TPG1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TPG1P4() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TPG1P4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TPG2() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TPG2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TPG3() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TPG3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TPG4() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TPG4", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TSSF() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TSSF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_TSW() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_TSW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_VSW1() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_VSW1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_VSW2() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_VSW2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_VSW3() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_VSW3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_WATERPRESSURESENSOR() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_WATERPRESSURESENSOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_XYZDATA_HEIMENSOKURYO() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_XYZDATA_HEIMENSOKURYO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_XYZDATA_HEIMENSUGAKU() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_XYZDATA_HEIMENSUGAKU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_XYZDATA_LATLOG() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_XYZDATA_LATLOG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILETYPE_XYZDATA_XYSOUTAI() As String
            Get
                Return ResourceManager.GetString("TEXT_FILETYPE_XYZDATA_XYSOUTAI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_ABTCALIFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_ABTCALIFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_ABTCALIFILE2() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_ABTCALIFILE2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_ABTCALRESULTFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_ABTCALRESULTFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_EXTENTION_IMAGE() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_EXTENTION_IMAGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_EXTENTION_INF() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_EXTENTION_INF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_HANREI() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_HANREI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_TURBIDITYFILE_DETAIL() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_TURBIDITYFILE_DETAIL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_TURBIDITYFILE_MULTI() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_TURBIDITYFILE_MULTI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FILTER_TURBIDITYFILE_TIMESERIES() As String
            Get
                Return ResourceManager.GetString("TEXT_FILTER_TURBIDITYFILE_TIMESERIES", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_AVERAGE_BOX() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_AVERAGE_BOX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_AVERAGE_DISTANCE() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_AVERAGE_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_AVERAGE_MOVING() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_AVERAGE_MOVING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_AVERAGE_TIME() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_AVERAGE_TIME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_CONTERFILEPATH() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_CONTERFILEPATH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_28hou() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_28hou", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_ABTCALRESULT() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_ABTCALRESULT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_ATTITUDEINFODATA1() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_ATTITUDEINFODATA1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_ATTITUDEINFODATA2() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_ATTITUDEINFODATA2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_BASICINFODATA() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_BASICINFODATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_BEDLOADVECTORDATA() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_BEDLOADVECTORDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_LOCATIONINFODATA_MAIN() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_LOCATIONINFODATA_MAIN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A1() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A2() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A3() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_A3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_B() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_B", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_C() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_LOCATIONINFODATA_SUB_C", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_MESHDATA() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_MESHDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_VECTORDATA() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_VECTORDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_WATERPRESSURESENSORDATA() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_WATERPRESSURESENSORDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_HEADER_WATERPRESSURESENSORDATA_m() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_HEADER_WATERPRESSURESENSORDATA_m", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_FORMAT_MAXDEPTH() As String
            Get
                Return ResourceManager.GetString("TEXT_FORMAT_MAXDEPTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ABT_GRAPH_ABT() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ABT_GRAPH_ABT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ABT_GRAPH_SALINITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ABT_GRAPH_SALINITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ABT_GRAPH_TEMPERATURE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ABT_GRAPH_TEMPERATURE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ABT_GRAPH_TURBIDITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ABT_GRAPH_TURBIDITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ABT_GRAPH_XJIKUTITLE_ABT() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ABT_GRAPH_XJIKUTITLE_ABT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ABT_GRAPH_XJIKUTITLE_TURBIDITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ABT_GRAPH_XJIKUTITLE_TURBIDITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ABT_GRAPH_YJIKUTITLE_DEPTH() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ABT_GRAPH_YJIKUTITLE_DEPTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ABT_GRAPH_YJIKUTITLE_TS() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ABT_GRAPH_YJIKUTITLE_TS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_BINARYMODE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_BINARYMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_BOTTOMLINE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_BOTTOMLINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_CONTERLINE_SETTINGS_NAME() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_CONTERLINE_SETTINGS_NAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_CORRILATION_HALF() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_CORRILATION_HALF", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DATACUT_DOWN() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DATACUT_DOWN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DATACUT_UP() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DATACUT_UP", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DEFAULT_YJIKUTITLE_CONTER() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DEFAULT_YJIKUTITLE_CONTER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DEFAULT_YJIKUTITLE_TSVECTOR() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DEFAULT_YJIKUTITLE_TSVECTOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_01() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_01", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_02() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_02", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_03() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_03", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_04() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_04", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_05() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_05", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_06() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_06", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_07() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_07", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_08() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_08", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_09() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_09", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_10() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_11() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_11", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_12() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_12", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_13() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_13", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_14() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_14", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_15() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_15", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_16() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_16", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_17() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_17", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_18() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_18", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_19() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_19", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_20() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_20", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_21() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_21", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_22() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_22", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_23() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_23", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_24() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_24", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_25() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_25", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_26() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_26", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_27() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_27", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_28() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_28", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_29() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_29", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_30() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_30", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_31() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_31", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_32() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_32", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_33() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_33", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_34() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_34", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_35() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_35", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_None() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_None", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_28() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_28", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_28_1() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_28_1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_28_2() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_28_2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_28_3() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_28_3", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_AveRyuko() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_AveRyuko", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_MAG() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_MAG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_ODANTYOKKO() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_ODANTYOKKO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_TYOKKO() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_TYOKKO", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_SW_User() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_SW_User", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISCHARGEINFOITEM_TOP_QUAD() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISCHARGEINFOITEM_TOP_QUAD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DISTANCE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DRAWAIR() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DRAWAIR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_DRAWBOTTOM() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_DRAWBOTTOM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_ERRORVELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_ERRORVELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_BOTTOMTRACK() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_BOTTOMTRACK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_CALCULATEENSEMBLECOUNT() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_CALCULATEENSEMBLECOUNT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_ELAPSEDTIME() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_ELAPSEDTIME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_ENDDATETIME() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_ENDDATETIME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_FILESIZE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_FILESIZE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_FIRSTLAYERDISTANCE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_FIRSTLAYERDISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_FREQUENCY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_FREQUENCY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_INNERGGA() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_INNERGGA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_LAYERCOUNT() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_LAYERCOUNT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_MACHINETYPE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_MACHINETYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_MAXDEPTH() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_MAXDEPTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_OBSERVATIONDIRECTION() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_OBSERVATIONDIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_OBSERVATIONMODE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_OBSERVATIONMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_OBSERVATIONPITCH() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_OBSERVATIONPITCH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_OUTERCOMPASS() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_OUTERCOMPASS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_OUTERGGA() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_OUTERGGA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_OUTERVTG() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_OUTERVTG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_RECORDENSEMBLECOUNT() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_RECORDENSEMBLECOUNT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_SERIELNUMBER() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_SERIELNUMBER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_STARTDATETIME() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_STARTDATETIME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILEINFO_THICKNESS() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILEINFO_THICKNESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILELIST_COLMUNTITLE_FILESIZE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILELIST_COLMUNTITLE_FILESIZE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILELIST_COLMUNTITLE_LOCATION() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILELIST_COLMUNTITLE_LOCATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_FILELIST_COLMUNTITLE_MODE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_FILELIST_COLMUNTITLE_MODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_HANREIHOZON() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_HANREIHOZON", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_HGRAPH_VEL() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_HGRAPH_VEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_LRSHORE_LEFT() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_LRSHORE_LEFT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_LRSHORE_RIGHT() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_LRSHORE_RIGHT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_MANUAL_FIXED() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_MANUAL_FIXED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_NOISEFILTER_ERRORVELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_NOISEFILTER_ERRORVELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_NOISEFILTER_MAXVELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_NOISEFILTER_MAXVELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_PARAMETORINFO_AVERAGEDIRECTION() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_PARAMETORINFO_AVERAGEDIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_PARAMETORINFO_AVERAGEVELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_PARAMETORINFO_AVERAGEVELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_PARAMETORINFO_CROSSSECTION() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_PARAMETORINFO_CROSSSECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_PARAMETORINFO_HEADING() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_PARAMETORINFO_HEADING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_PARAMETORINFO_LRSHORESTART() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_PARAMETORINFO_LRSHORESTART", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_PARAMETORINFO_MAXDEPTH() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_PARAMETORINFO_MAXDEPTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_PARAMETORINFO_MAXVELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_PARAMETORINFO_MAXVELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_PARAMETORINFO_TRACKDISTANCE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_PARAMETORINFO_TRACKDISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_POSITION_LATITUDE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_POSITION_LATITUDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_POSITION_LONGITUDE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_POSITION_LONGITUDE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_POSITION_X() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_POSITION_X", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_POSITION_Y() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_POSITION_Y", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_SURFACELINE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_SURFACELINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_TEXTMODE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_TEXTMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_TIME() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_TIME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_UNUSE() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_UNUSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_LABEL_VELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_LABEL_VELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_Averaging() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_Averaging", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_CANT_OUTPUT() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_CANT_OUTPUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_CANTDROPFOLDER_TEXT() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_CANTDROPFOLDER_TEXT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_demomode1() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_demomode1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_KeyNone1() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_KeyNone1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_KeyNone2() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_KeyNone2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_NONSELECT_SYSTEMNUMBER() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_NONSELECT_SYSTEMNUMBER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_NOSELECT_OUTPUT() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_NOSELECT_OUTPUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_NOSELECT_XYZDATA() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_NOSELECT_XYZDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_RANGEOVER_ENSEMBLE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_RANGEOVER_ENSEMBLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_realtimemode() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_realtimemode", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_textmode1() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_textmode1", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_textmode2() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_textmode2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CAUTION_USEFOLDER() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CAUTION_USEFOLDER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CONFIRM_CANSEL() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CONFIRM_CANSEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CONFIRM_DELETECONTERLINESETTINGS() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CONFIRM_DELETECONTERLINESETTINGS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CONFIRM_OPENFOLDER() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CONFIRM_OPENFOLDER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CONFIRM_OVERWRITE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CONFIRM_OVERWRITE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CONFIRM_USE_FIRSTFOLDER() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CONFIRM_USE_FIRSTFOLDER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_CONFIRM_USE_INIFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_CONFIRM_USE_INIFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_BLANK_ENDENSEMBLE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_BLANK_ENDENSEMBLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_BLANK_STARTENSEMBLE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_BLANK_STARTENSEMBLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_CANTAUTOSCALE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_CANTAUTOSCALE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_COMMON() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_COMMON", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_CUTOUTPUT() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_CUTOUTPUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_CUTSTART_LOWER_END() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_CUTSTART_LOWER_END", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_EXISTS_COMBINE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_EXISTS_COMBINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_EXISTS_FILELIST() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_EXISTS_FILELIST", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_INCLUDE_GGA() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_INCLUDE_GGA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_LOADRPFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_LOADRPFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_LOADRRFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_LOADRRFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_LOWER_COMBINEFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_LOWER_COMBINEFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_NO_BINARYFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_NO_BINARYFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_NOSELECTFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_NOSELECTFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_NOTCONNECTION_NETWORK() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_NOTCONNECTION_NETWORK", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_NOTEXISTS_BASEFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_NOTEXISTS_BASEFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_NOTEXISTS_COMBINEFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_NOTEXISTS_COMBINEFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_NOTEXISTS_FILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_NOTEXISTS_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_NOTMATCH_FILETYPE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_NOTMATCH_FILETYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_READ_INIFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_READ_INIFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_READ_INIFILE2() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_READ_INIFILE2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_UNINPUT_CONTROL() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_UNINPUT_CONTROL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_ERROR_USING_FILE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_ERROR_USING_FILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_INFO_BATCHCANSELED() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_INFO_BATCHCANSELED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_INFO_CANSELED() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_INFO_CANSELED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_INFO_COMPLETECOMBINE() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_INFO_COMPLETECOMBINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_INFO_COMPLETEOUTPUT() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_INFO_COMPLETEOUTPUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_MESSAGE_INFO_COMPLETESAVE_HANREI() As String
            Get
                Return ResourceManager.GetString("TEXT_MESSAGE_INFO_COMPLETESAVE_HANREI", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_01() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_01", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_02() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_02", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_03() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_03", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_04() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_04", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_05() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_05", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_06() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_06", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_07() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_07", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_08() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_08", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_09() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_09", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_10() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_10", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_11() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_11", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_12() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_12", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_13() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_13", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_14() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_14", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_15() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_15", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_16() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_16", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_17() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_17", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_18() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_18", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_19() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_19", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_20() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_20", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_21() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_21", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_22() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_22", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_23() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_23", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_24() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_24", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_25() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_25", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_26() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_26", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_27() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_27", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_28() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_28", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_29() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_29", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_30() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_30", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_31() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_31", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_32() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_32", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_33() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_33", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_34() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_34", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_35() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_35", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_36() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_36", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_37() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_37", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_38() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_38", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_39() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_39", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_40() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_40", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALIFILEITEM_41() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALIFILEITEM_41", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALRESULTFILEITEM_01() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALRESULTFILEITEM_01", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALRESULTFILEITEM_02() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALRESULTFILEITEM_02", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALRESULTFILEITEM_03() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALRESULTFILEITEM_03", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALRESULTFILEITEM_04() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALRESULTFILEITEM_04", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALRESULTFILEITEM_05() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALRESULTFILEITEM_05", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_ABTCALRESULTFILEITEM_06() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_ABTCALRESULTFILEITEM_06", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_AVERAGECONDITIONS() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_AVERAGECONDITIONS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_AVERAGEFLOW() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_AVERAGEFLOW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_AVERAGEMOVING() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_AVERAGEMOVING", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_BEDLOADAMOUNT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_BEDLOADAMOUNT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_BEDLOADVEL() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_BEDLOADVEL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_BIN1DIS() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_BIN1DIS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_BINARYNAME() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_BINARYNAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_CELLDEPTH() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_CELLDEPTH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_DATATOTALCOUNT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_DATATOTALCOUNT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_EACHLAYER() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_EACHLAYER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_EACHLAYERDATA() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_EACHLAYERDATA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_FILEPATH() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_FILEPATH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_FILETYPE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_FILETYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_FREQUENCY() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_FREQUENCY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_GNSScompass_3beam() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_GNSScompass_3beam", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_GNSScompass_aliment() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_GNSScompass_aliment", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_GNSScompass_each() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_GNSScompass_each", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_GNSSoffset() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_GNSSoffset", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_buntyo() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_buntyo", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_daentaoyoso() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_daentaoyoso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_fileSearchForm() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_fileSearchForm", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header2_houi() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header2_houi", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header2_ido() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header2_ido", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header2_kaiiki() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header2_kaiiki", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header2_kansokukikan() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header2_kansokukikan", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header2_kansokuso() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header2_kansokuso", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header2_keido() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header2_keido", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header2_sokuten() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header2_sokuten", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_header3_txtfilename() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_header3_txtfilename", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_hoko() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_hoko", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_ryusoku() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_ryusoku", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_shinpuku() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_shinpuku", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_suii() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_suii", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_syuryuko() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_syuryuko", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_tanjiku() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_tanjiku", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_tikaku() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_tikaku", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_toE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_toE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_toN() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_toN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Harmonic_tyojiku() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Harmonic_tyojiku", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LATLOGFORMAT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LATLOGFORMAT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LAYERCOUNT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LAYERCOUNT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LEGEND() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LEGEND", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LEGENDLINE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LEGENDLINE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LINERSTYLE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LINERSTYLE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LINERUSE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LINERUSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LOCATIONTYPE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LOCATIONTYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LRSHORE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LRSHORE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LRSTART_LEFT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LRSTART_LEFT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LRSTART_RIGHT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LRSTART_RIGHT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_LRSTART_UNKNOWN() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_LRSTART_UNKNOWN", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_MACHINETYPE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_MACHINETYPE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_MAGNETICDEVIATION() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_MAGNETICDEVIATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_MAGNETICDEVIATION_EachEns() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_MAGNETICDEVIATION_EachEns", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_MISSINGCOMPLETION_BT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_MISSINGCOMPLETION_BT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_MISSINGCOMPLETION_REALRANGE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_MISSINGCOMPLETION_REALRANGE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_NOISEFILTER_CORRILATION() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_NOISEFILTER_CORRILATION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_NOISEFILTER_ERRORVELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_NOISEFILTER_ERRORVELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_NOISEFILTER_MAXVELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_NOISEFILTER_MAXVELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_NOISEFILTER_PERSCENTGOOD() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_NOISEFILTER_PERSCENTGOOD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_OBSERVATIONDIRECTION() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_OBSERVATIONDIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_OBSERVATIONMODE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_OBSERVATIONMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_OUTPUTDATETIME() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_OUTPUTDATETIME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_SENSORDIRECTION() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_SENSORDIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_SERIALNUMBER() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_SERIALNUMBER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_SIDELOBECUT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_SIDELOBECUT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_SuisinMethod() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_SuisinMethod", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_SuisinMethod_PressureSensor() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_SuisinMethod_PressureSensor", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_SW() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_SW", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_THICKNESS() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_THICKNESS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_Tiltcorrection() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_Tiltcorrection", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TIMESERIESVECTORFILEPATH() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TIMESERIESVECTORFILEPATH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKDIRECTION() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKDIRECTION", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKING_RESOURSE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKING_RESOURSE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKING_RESOURSE_BT() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKING_RESOURSE_BT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALGGA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKING_RESOURSE_EXTARNALVTG", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKING_RESOURSE_INTERNALGGA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKING_RESOURSE_NONE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKING_RESOURSE_NONE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKINGMODE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKINGMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_TRACKVECTORFILEPATH() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_TRACKVECTORFILEPATH", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_UNIT_DISTANCE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_UNIT_DISTANCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_UNIT_VELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_UNIT_VELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_UNUSED() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_UNUSED", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_UNUSED_HIRA() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_UNUSED_HIRA", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_USE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_USE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_USECOMPASS() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_USECOMPASS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_VELOCITYREFERENCE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_VELOCITYREFERENCE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_VERTICALAVE() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_VERTICALAVE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_OUTPUT_YaxisOffset() As String
            Get
                Return ResourceManager.GetString("TEXT_OUTPUT_YaxisOffset", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_SELECTFILE_INITIAL() As String
            Get
                Return ResourceManager.GetString("TEXT_SELECTFILE_INITIAL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_SWFileName_AveDir() As String
            Get
                Return ResourceManager.GetString("TEXT_SWFileName_AveDir", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_SWFileName_Mag() As String
            Get
                Return ResourceManager.GetString("TEXT_SWFileName_Mag", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_SWFileName_ManualFix() As String
            Get
                Return ResourceManager.GetString("TEXT_SWFileName_ManualFix", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_SWFileName_orthogonal() As String
            Get
                Return ResourceManager.GetString("TEXT_SWFileName_orthogonal", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_SWFileName_orthogonalEns() As String
            Get
                Return ResourceManager.GetString("TEXT_SWFileName_orthogonalEns", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TITLE_MAINFORM() As String
            Get
                Return ResourceManager.GetString("TEXT_TITLE_MAINFORM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TITLE_MESSAGEBOX_BATCHCANSELCONFIRM() As String
            Get
                Return ResourceManager.GetString("TEXT_TITLE_MESSAGEBOX_BATCHCANSELCONFIRM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TITLE_MESSAGEBOX_CONFIRM() As String
            Get
                Return ResourceManager.GetString("TEXT_TITLE_MESSAGEBOX_CONFIRM", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TITLE_MESSAGEBOX_HANREISENTAKU() As String
            Get
                Return ResourceManager.GetString("TEXT_TITLE_MESSAGEBOX_HANREISENTAKU", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TITLE_MESSAGEBOX_OPENABTCALIFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_TITLE_MESSAGEBOX_OPENABTCALIFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TITLE_MESSAGEBOX_OPENTURBIDITYFILE() As String
            Get
                Return ResourceManager.GetString("TEXT_TITLE_MESSAGEBOX_OPENTURBIDITYFILE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TITLE_MESSAGEBOX_SAVEABTCALRESULT() As String
            Get
                Return ResourceManager.GetString("TEXT_TITLE_MESSAGEBOX_SAVEABTCALRESULT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TITLE_MESSAGEBOX_SAVESETTINGS() As String
            Get
                Return ResourceManager.GetString("TEXT_TITLE_MESSAGEBOX_SAVESETTINGS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TOBINARYMODE() As String
            Get
                Return ResourceManager.GetString("TEXT_TOBINARYMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TOOLTIP_CONTER() As String
            Get
                Return ResourceManager.GetString("TEXT_TOOLTIP_CONTER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TOOLTIP_DRAWLAYER() As String
            Get
                Return ResourceManager.GetString("TEXT_TOOLTIP_DRAWLAYER", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TOOLTIP_TRACKLINEAR() As String
            Get
                Return ResourceManager.GetString("TEXT_TOOLTIP_TRACKLINEAR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TOOLTIP_TRACKVECTOR_BEDLOAD() As String
            Get
                Return ResourceManager.GetString("TEXT_TOOLTIP_TRACKVECTOR_BEDLOAD", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TOOLTIP_TRACKVECTOR_VELOCITY() As String
            Get
                Return ResourceManager.GetString("TEXT_TOOLTIP_TRACKVECTOR_VELOCITY", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TOOLTIP_TSVECTOR() As String
            Get
                Return ResourceManager.GetString("TEXT_TOOLTIP_TSVECTOR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_TOTEXTMODE() As String
            Get
                Return ResourceManager.GetString("TEXT_TOTEXTMODE", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_VelSeibun_Tyokko() As String
            Get
                Return ResourceManager.GetString("TEXT_VelSeibun_Tyokko", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property TEXT_VelSeibun_Zettai() As String
            Get
                Return ResourceManager.GetString("TEXT_VelSeibun_Zettai", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_ABTSettings() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_ABTSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_BatchOutput() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_BatchOutput", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_ConterSettings() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_ConterSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_Discharge() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_Discharge", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_DownWaterLevel() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_DownWaterLevel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_Help() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_Help", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_InitSettings() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_InitSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_OutputExecute() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_OutputExecute", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_PD0Combine() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_PD0Combine", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_PictureOutputExecute() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_PictureOutputExecute", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_PictureOutputSetting() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_PictureOutputSetting", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_ReadInfFile() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_ReadInfFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_ReCalculate() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_ReCalculate", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_Redraw() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_Redraw", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_ResetZoom() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_ResetZoom", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_SelectBackImageFile() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_SelectBackImageFile", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_SelectGoogleMap() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_SelectGoogleMap", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_SettingsPictureOutput() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_SettingsPictureOutput", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_TimeSeriesTrack() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_TimeSeriesTrack", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_UpWaterLevel() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_UpWaterLevel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_VectorLineExtend() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_VectorLineExtend", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_VectorLineShrink() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_VectorLineShrink", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_VectorSettings() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_VectorSettings", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_VisibleAll() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_VisibleAll", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_VisibleConter() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_VisibleConter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_VisibleTrack() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_VisibleTrack", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_ZoomDown() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_ZoomDown", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripButton_ZoomUp() As String
            Get
                Return ResourceManager.GetString("ToolStripButton_ZoomUp", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripMenuItem_CopyPicture() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItem_CopyPicture", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ToolStripMenuItem_OutputPicture() As String
            Get
                Return ResourceManager.GetString("ToolStripMenuItem_OutputPicture", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property XYZData_OutputItem_Survey_Bessel() As String
            Get
                Return ResourceManager.GetString("XYZData_OutputItem_Survey_Bessel", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property XYZData_OutputItem_Survey_WGS84() As String
            Get
                Return ResourceManager.GetString("XYZData_OutputItem_Survey_WGS84", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property メインフォーム１() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("メインフォーム１", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property メインフォーム２() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("メインフォーム２", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property メインフォーム3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("メインフォーム3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property メインフォーム右上() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("メインフォーム右上", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property メインフォーム右上1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("メインフォーム右上1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property メインフォーム右下() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("メインフォーム右下", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property 右下() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("右下", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
