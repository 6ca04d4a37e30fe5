''' <summary>
''' Holds the constants and shared state the rest of the program reads: application codes, Windows
''' Installer product codes, revision XML file names and two mutable fields. The application codes
''' are what fnc_TipoAplicacion returns and what fnc_ObtenerRutaInstalacion switches on to pick a
''' product code, so each code must stay paired with its PRODUCT_CODE constant.
''' </summary>
Public Module VariablesGenerales
    '* Aplicaciones
    Public Const CS As String = "CONTASOL"
    Public Const ES As String = "ESTIMASOL"
    Public Const FS As String = "FACTUSOL"
    Public Const GS As String = "GESTORSOL"
    Public Const NS As String = "NOMINASOL"
    Public Const TT As String = "TICTAC_FICHAJE"
    Public Const TP As String = "TPVSOL"
    Public Const DS As String = "WELTEVAN360"

    '* Códigos de Producto para las instalaciones realizadas mediante el programa de instalación
    Public Const PRODUCT_CODE_CONTASOL As String = "{85C468DA-F5E3-46A5-9B33-115FE49F0317}"
    Public Const PRODUCT_CODE_ESTIMASOL As String = "{FA4C7995-2BC8-4373-AF61-2C9B63A6014C}"
    Public Const PRODUCT_CODE_FACTUSOL As String = "{1D100E38-FA60-4729-9F7D-4F1F5644DC9D}"
    Public Const PRODUCT_CODE_GESTORSOL As String = "{F896F095-A4C0-48B1-8CBE-9ABA68C32679}"
    Public Const PRODUCT_CODE_NOMINASOL As String = "{CBF8DDA1-5456-4B76-9BA9-CCC346A3C6D8}"
    Public Const PRODUCT_CODE_TPVSOL As String = "{91B5CD52-3C44-45AD-99E9-BA2DCD763FAD}"
    Public Const PRODUCT_CODE_TICTACFICHAJE As String = "{8AC66134-683D-4BC8-8764-7D7230DE28EE}"
    Public Const PRODUCT_CODE_WELTEVAN360 As String = "{B43DE0A0-C53C-466B-BCCC-23A32A34992A}"

    ''' <summary>
    ''' A separate set of product codes, with no WELTEVAN360 entry.
    ''' </summary>
    Public Const PRODUCT_CODE_CONTASOL_360 As String = "{62DCB543-B52B-431B-A363-59F486F81365}"
    Public Const PRODUCT_CODE_ESTIMASOL_360 As String = "{315564BC-0DAC-46C9-901D-769097CD0F6B}"
    Public Const PRODUCT_CODE_FACTUSOL_360 As String = "{7A227804-FC37-4D1F-9AB1-297F4EA6D2A2}"
    Public Const PRODUCT_CODE_GESTORSOL_360 As String = "{008A4C1F-A8FB-47E2-8DEA-8EA01DA3D9A2}"
    Public Const PRODUCT_CODE_NOMINASOL_360 As String = "{F1A6D7D2-8FCB-4928-8B67-61F1583C1BF9}"
    Public Const PRODUCT_CODE_TICTACFICHAJE_360 As String = "{51A41318-05AB-47E5-BB35-A5C99F0CA712}"
    Public Const PRODUCT_CODE_TPVSOL_360 As String = "{F253972E-B01D-43ED-B18A-02BA37EDAF5E}"

    '* Archivos XML
    Public Const XML_CS As String = ".\contasol2025revision.xml"
    Public Const XML_ES As String = ".\estimasol2025revision.xml"
    Public Const XML_FS As String = ".\factusol2025revision.xml"
    Public Const XML_GS As String = ".\gestorsol2025revision.xml"
    Public Const XML_NS As String = ".\nominasol2025revision.xml"
    Public Const XML_PS As String = ".\tictacfichaje2025revision.xml"
    Public Const XML_TP As String = ".\tpvsol2025revision.xml"
    Public Const XML_DS As String = ".\weltevan3602025revision.xml"

    ''' <summary>
    ''' Each name matches its counterpart above with "64x" inserted before "revision", keeping the
    ''' same suffix.
    ''' </summary>
    Public Const XML_CS_64 As String = ".\contasol202564xrevision.xml"
    Public Const XML_ES_64 As String = ".\estimasol202564xrevision.xml"
    Public Const XML_FS_64 As String = ".\factusol202564xrevision.xml"
    Public Const XML_GS_64 As String = ".\gestorsol202564xrevision.xml"
    Public Const XML_NS_64 As String = ".\nominasol202564xrevision.xml"
    Public Const XML_PS_64 As String = ".\tictacfichaje202564xrevision.xml"
    Public Const XML_TP_64 As String = ".\tpvsol202564xrevision.xml"
    Public Const XML_DS_64 As String = ".\weltevan360202564xrevision.xml"


    '* Revisiones
    Public Const VERSION_2019_EV_0 As Integer = 7124

    ''' <summary>
    ''' A module field has one instance for the whole process, so any change here is seen by every
    ''' reader.
    ''' </summary>
    Public V_Tipo As String = "actualización"
    ''' <summary>
    ''' One list for the whole process, starting empty; entries added stay until some code removes
    ''' them.
    ''' </summary>
    Public FicherosDisponibles As New List(Of String)
End Module
