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

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("LabEngine.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property space() As String
            Get
                Return ResourceManager.GetString("space", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property space1() As String
            Get
                Return ResourceManager.GetString("space1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fd() As String
            Get
                Return ResourceManager.GetString("fd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property asd() As String
            Get
                Return ResourceManager.GetString("asd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property comma() As String
            Get
                Return ResourceManager.GetString("comma", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property millions() As String
            Get
                Return ResourceManager.GetString("millions", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property volrillones() As String
            Get
                Return ResourceManager.GetString("volrillones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Billones() As String
            Get
                Return ResourceManager.GetString("Billones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property trillones() As String
            Get
                Return ResourceManager.GetString("trillones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cuatrillones() As String
            Get
                Return ResourceManager.GetString("cuatrillones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property quintillones() As String
            Get
                Return ResourceManager.GetString("quintillones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sextillones() As String
            Get
                Return ResourceManager.GetString("sextillones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property septillones() As String
            Get
                Return ResourceManager.GetString("septillones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property octillones() As String
            Get
                Return ResourceManager.GetString("octillones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nonillones() As String
            Get
                Return ResourceManager.GetString("nonillones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property negative() As String
            Get
                Return ResourceManager.GetString("negative", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property decimalPoint() As String
            Get
                Return ResourceManager.GetString("decimalPoint", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property thousand() As String
            Get
                Return ResourceManager.GetString("thousand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property plural() As String
            Get
                Return ResourceManager.GetString("plural", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ciento1() As String
            Get
                Return ResourceManager.GetString("ciento1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cien() As String
            Get
                Return ResourceManager.GetString("cien", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property finalFix1() As String
            Get
                Return ResourceManager.GetString("finalFix1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property finalFix1Result() As String
            Get
                Return ResourceManager.GetString("finalFix1Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property finalFix2() As String
            Get
                Return ResourceManager.GetString("finalFix2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property finalFix2Result() As String
            Get
                Return ResourceManager.GetString("finalFix2Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property unMarker() As String
            Get
                Return ResourceManager.GetString("unMarker", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nominales() As String
            Get
                Return ResourceManager.GetString("nominales", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nominales1() As String
            Get
                Return ResourceManager.GetString("nominales1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property und() As String
            Get
                Return ResourceManager.GetString("und", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix1() As String
            Get
                Return ResourceManager.GetString("fix1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix2() As String
            Get
                Return ResourceManager.GetString("fix2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix2Result() As String
            Get
                Return ResourceManager.GetString("fix2Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix3() As String
            Get
                Return ResourceManager.GetString("fix3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix3Result() As String
            Get
                Return ResourceManager.GetString("fix3Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix4() As String
            Get
                Return ResourceManager.GetString("fix4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix4Result() As String
            Get
                Return ResourceManager.GetString("fix4Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix5() As String
            Get
                Return ResourceManager.GetString("fix5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix5Result() As String
            Get
                Return ResourceManager.GetString("fix5Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix6() As String
            Get
                Return ResourceManager.GetString("fix6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fix6Result() As String
            Get
                Return ResourceManager.GetString("fix6Result", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ciento() As String
            Get
                Return ResourceManager.GetString("ciento", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cien1() As String
            Get
                Return ResourceManager.GetString("cien1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property quinientos() As String
            Get
                Return ResourceManager.GetString("quinientos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property setecientos() As String
            Get
                Return ResourceManager.GetString("setecientos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property novecientos() As String
            Get
                Return ResourceManager.GetString("novecientos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property um() As String
            Get
                Return ResourceManager.GetString("um", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property diez() As String
            Get
                Return ResourceManager.GetString("diez", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dieciun() As String
            Get
                Return ResourceManager.GetString("dieciun", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property veinti() As String
            Get
                Return ResourceManager.GetString("veinti", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property veintiun() As String
            Get
                Return ResourceManager.GetString("veintiun", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property treinta() As String
            Get
                Return ResourceManager.GetString("treinta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cuarenta() As String
            Get
                Return ResourceManager.GetString("cuarenta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cincuenta() As String
            Get
                Return ResourceManager.GetString("cincuenta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sesenta() As String
            Get
                Return ResourceManager.GetString("sesenta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property setenta() As String
            Get
                Return ResourceManager.GetString("setenta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ochenta() As String
            Get
                Return ResourceManager.GetString("ochenta", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property noventa() As String
            Get
                Return ResourceManager.GetString("noventa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cero() As String
            Get
                Return ResourceManager.GetString("cero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property uno() As String
            Get
                Return ResourceManager.GetString("uno", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dos() As String
            Get
                Return ResourceManager.GetString("dos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tres() As String
            Get
                Return ResourceManager.GetString("tres", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cuatro() As String
            Get
                Return ResourceManager.GetString("cuatro", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property cinco() As String
            Get
                Return ResourceManager.GetString("cinco", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property seis() As String
            Get
                Return ResourceManager.GetString("seis", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property siete() As String
            Get
                Return ResourceManager.GetString("siete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ocho() As String
            Get
                Return ResourceManager.GetString("ocho", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nueve() As String
            Get
                Return ResourceManager.GetString("nueve", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property negative1() As String
            Get
                Return ResourceManager.GetString("negative1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property decimalPoint1() As String
            Get
                Return ResourceManager.GetString("decimalPoint1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property thousand1() As String
            Get
                Return ResourceManager.GetString("thousand1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property plural1() As String
            Get
                Return ResourceManager.GetString("plural1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property milNominal() As String
            Get
                Return ResourceManager.GetString("milNominal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NMil() As String
            Get
                Return ResourceManager.GetString("NMil", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nominalMill() As String
            Get
                Return ResourceManager.GetString("nominalMill", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property zeroItself() As String
            Get
                Return ResourceManager.GetString("zeroItself", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property zero() As String
            Get
                Return ResourceManager.GetString("zero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property one() As String
            Get
                Return ResourceManager.GetString("one", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property two() As String
            Get
                Return ResourceManager.GetString("two", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property three() As String
            Get
                Return ResourceManager.GetString("three", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property four() As String
            Get
                Return ResourceManager.GetString("four", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property five() As String
            Get
                Return ResourceManager.GetString("five", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property six() As String
            Get
                Return ResourceManager.GetString("six", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property seven() As String
            Get
                Return ResourceManager.GetString("seven", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eight() As String
            Get
                Return ResourceManager.GetString("eight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nine() As String
            Get
                Return ResourceManager.GetString("nine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property zero1() As String
            Get
                Return ResourceManager.GetString("zero1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ten() As String
            Get
                Return ResourceManager.GetString("ten", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eleven() As String
            Get
                Return ResourceManager.GetString("eleven", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property twelv() As String
            Get
                Return ResourceManager.GetString("twelv", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property thirteen() As String
            Get
                Return ResourceManager.GetString("thirteen", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fourt1() As String
            Get
                Return ResourceManager.GetString("fourt1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fift1() As String
            Get
                Return ResourceManager.GetString("fift1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sixt1() As String
            Get
                Return ResourceManager.GetString("sixt1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sevent1() As String
            Get
                Return ResourceManager.GetString("sevent1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eight1() As String
            Get
                Return ResourceManager.GetString("eight1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property twent() As String
            Get
                Return ResourceManager.GetString("twent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property thirt() As String
            Get
                Return ResourceManager.GetString("thirt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fourt() As String
            Get
                Return ResourceManager.GetString("fourt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fift() As String
            Get
                Return ResourceManager.GetString("fift", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sixt() As String
            Get
                Return ResourceManager.GetString("sixt", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sevent() As String
            Get
                Return ResourceManager.GetString("sevent", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property eighty() As String
            Get
                Return ResourceManager.GetString("eighty", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property nint() As String
            Get
                Return ResourceManager.GetString("nint", resourceCulture)
            End Get
        End Property
    End Module
    ' The strings of several parts; LabAdmin names a new privilege textNew.
    Public Class MultiLanguage
        Public Shared ReadOnly Property textNew() As String
            Get
                Return ResourceManager.GetString("textNew")
            End Get
        End Property
    End Class
End Namespace
