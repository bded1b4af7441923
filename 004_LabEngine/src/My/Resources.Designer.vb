Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        ''' <summary>
        ''' The strings stand in the same LabEngine.Resources as the images, so they share
        ''' Resources2's manager.
        ''' </summary>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                Return Global.LabEngine.Resources2.ResourceManager
            End Get
        End Property

        Friend ReadOnly Property space() As String
            Get
                Return ResourceManager.GetString("space")
            End Get
        End Property

        Friend ReadOnly Property space1() As String
            Get
                Return ResourceManager.GetString("space1")
            End Get
        End Property

        Friend ReadOnly Property fd() As String
            Get
                Return ResourceManager.GetString("fd")
            End Get
        End Property

        Friend ReadOnly Property asd() As String
            Get
                Return ResourceManager.GetString("asd")
            End Get
        End Property

        Friend ReadOnly Property comma() As String
            Get
                Return ResourceManager.GetString("comma")
            End Get
        End Property

        Friend ReadOnly Property millions() As String
            Get
                Return ResourceManager.GetString("millions")
            End Get
        End Property

        Friend ReadOnly Property volrillones() As String
            Get
                Return ResourceManager.GetString("volrillones")
            End Get
        End Property

        Friend ReadOnly Property Billones() As String
            Get
                Return ResourceManager.GetString("Billones")
            End Get
        End Property

        Friend ReadOnly Property trillones() As String
            Get
                Return ResourceManager.GetString("trillones")
            End Get
        End Property

        Friend ReadOnly Property cuatrillones() As String
            Get
                Return ResourceManager.GetString("cuatrillones")
            End Get
        End Property

        Friend ReadOnly Property quintillones() As String
            Get
                Return ResourceManager.GetString("quintillones")
            End Get
        End Property

        Friend ReadOnly Property sextillones() As String
            Get
                Return ResourceManager.GetString("sextillones")
            End Get
        End Property

        Friend ReadOnly Property septillones() As String
            Get
                Return ResourceManager.GetString("septillones")
            End Get
        End Property

        Friend ReadOnly Property octillones() As String
            Get
                Return ResourceManager.GetString("octillones")
            End Get
        End Property

        Friend ReadOnly Property nonillones() As String
            Get
                Return ResourceManager.GetString("nonillones")
            End Get
        End Property

        Friend ReadOnly Property negative() As String
            Get
                Return ResourceManager.GetString("negative")
            End Get
        End Property

        Friend ReadOnly Property decimalPoint() As String
            Get
                Return ResourceManager.GetString("decimalPoint")
            End Get
        End Property

        Friend ReadOnly Property thousand() As String
            Get
                Return ResourceManager.GetString("thousand")
            End Get
        End Property

        Friend ReadOnly Property plural() As String
            Get
                Return ResourceManager.GetString("plural")
            End Get
        End Property

        Friend ReadOnly Property ciento1() As String
            Get
                Return ResourceManager.GetString("ciento1")
            End Get
        End Property

        Friend ReadOnly Property cien() As String
            Get
                Return ResourceManager.GetString("cien")
            End Get
        End Property

        Friend ReadOnly Property finalFix1() As String
            Get
                Return ResourceManager.GetString("finalFix1")
            End Get
        End Property

        Friend ReadOnly Property finalFix1Result() As String
            Get
                Return ResourceManager.GetString("finalFix1Result")
            End Get
        End Property

        Friend ReadOnly Property finalFix2() As String
            Get
                Return ResourceManager.GetString("finalFix2")
            End Get
        End Property

        Friend ReadOnly Property finalFix2Result() As String
            Get
                Return ResourceManager.GetString("finalFix2Result")
            End Get
        End Property

        Friend ReadOnly Property unMarker() As String
            Get
                Return ResourceManager.GetString("unMarker")
            End Get
        End Property

        Friend ReadOnly Property nominales() As String
            Get
                Return ResourceManager.GetString("nominales")
            End Get
        End Property

        Friend ReadOnly Property nominales1() As String
            Get
                Return ResourceManager.GetString("nominales1")
            End Get
        End Property

        Friend ReadOnly Property und() As String
            Get
                Return ResourceManager.GetString("und")
            End Get
        End Property

        Friend ReadOnly Property fix1() As String
            Get
                Return ResourceManager.GetString("fix1")
            End Get
        End Property

        Friend ReadOnly Property fix2() As String
            Get
                Return ResourceManager.GetString("fix2")
            End Get
        End Property

        Friend ReadOnly Property fix2Result() As String
            Get
                Return ResourceManager.GetString("fix2Result")
            End Get
        End Property

        Friend ReadOnly Property fix3() As String
            Get
                Return ResourceManager.GetString("fix3")
            End Get
        End Property

        Friend ReadOnly Property fix3Result() As String
            Get
                Return ResourceManager.GetString("fix3Result")
            End Get
        End Property

        Friend ReadOnly Property fix4() As String
            Get
                Return ResourceManager.GetString("fix4")
            End Get
        End Property

        Friend ReadOnly Property fix4Result() As String
            Get
                Return ResourceManager.GetString("fix4Result")
            End Get
        End Property

        Friend ReadOnly Property fix5() As String
            Get
                Return ResourceManager.GetString("fix5")
            End Get
        End Property

        Friend ReadOnly Property fix5Result() As String
            Get
                Return ResourceManager.GetString("fix5Result")
            End Get
        End Property

        Friend ReadOnly Property fix6() As String
            Get
                Return ResourceManager.GetString("fix6")
            End Get
        End Property

        Friend ReadOnly Property fix6Result() As String
            Get
                Return ResourceManager.GetString("fix6Result")
            End Get
        End Property

        Friend ReadOnly Property ciento() As String
            Get
                Return ResourceManager.GetString("ciento")
            End Get
        End Property

        Friend ReadOnly Property cien1() As String
            Get
                Return ResourceManager.GetString("cien1")
            End Get
        End Property

        Friend ReadOnly Property quinientos() As String
            Get
                Return ResourceManager.GetString("quinientos")
            End Get
        End Property

        Friend ReadOnly Property setecientos() As String
            Get
                Return ResourceManager.GetString("setecientos")
            End Get
        End Property

        Friend ReadOnly Property novecientos() As String
            Get
                Return ResourceManager.GetString("novecientos")
            End Get
        End Property

        Friend ReadOnly Property um() As String
            Get
                Return ResourceManager.GetString("um")
            End Get
        End Property

        Friend ReadOnly Property diez() As String
            Get
                Return ResourceManager.GetString("diez")
            End Get
        End Property

        Friend ReadOnly Property dieciun() As String
            Get
                Return ResourceManager.GetString("dieciun")
            End Get
        End Property

        Friend ReadOnly Property veinti() As String
            Get
                Return ResourceManager.GetString("veinti")
            End Get
        End Property

        Friend ReadOnly Property veintiun() As String
            Get
                Return ResourceManager.GetString("veintiun")
            End Get
        End Property

        Friend ReadOnly Property treinta() As String
            Get
                Return ResourceManager.GetString("treinta")
            End Get
        End Property

        Friend ReadOnly Property cuarenta() As String
            Get
                Return ResourceManager.GetString("cuarenta")
            End Get
        End Property

        Friend ReadOnly Property cincuenta() As String
            Get
                Return ResourceManager.GetString("cincuenta")
            End Get
        End Property

        Friend ReadOnly Property sesenta() As String
            Get
                Return ResourceManager.GetString("sesenta")
            End Get
        End Property

        Friend ReadOnly Property setenta() As String
            Get
                Return ResourceManager.GetString("setenta")
            End Get
        End Property

        Friend ReadOnly Property ochenta() As String
            Get
                Return ResourceManager.GetString("ochenta")
            End Get
        End Property

        Friend ReadOnly Property noventa() As String
            Get
                Return ResourceManager.GetString("noventa")
            End Get
        End Property

        Friend ReadOnly Property cero() As String
            Get
                Return ResourceManager.GetString("cero")
            End Get
        End Property

        Friend ReadOnly Property uno() As String
            Get
                Return ResourceManager.GetString("uno")
            End Get
        End Property

        Friend ReadOnly Property dos() As String
            Get
                Return ResourceManager.GetString("dos")
            End Get
        End Property

        Friend ReadOnly Property tres() As String
            Get
                Return ResourceManager.GetString("tres")
            End Get
        End Property

        Friend ReadOnly Property cuatro() As String
            Get
                Return ResourceManager.GetString("cuatro")
            End Get
        End Property

        Friend ReadOnly Property cinco() As String
            Get
                Return ResourceManager.GetString("cinco")
            End Get
        End Property

        Friend ReadOnly Property seis() As String
            Get
                Return ResourceManager.GetString("seis")
            End Get
        End Property

        Friend ReadOnly Property siete() As String
            Get
                Return ResourceManager.GetString("siete")
            End Get
        End Property

        Friend ReadOnly Property ocho() As String
            Get
                Return ResourceManager.GetString("ocho")
            End Get
        End Property

        Friend ReadOnly Property nueve() As String
            Get
                Return ResourceManager.GetString("nueve")
            End Get
        End Property

        Friend ReadOnly Property negative1() As String
            Get
                Return ResourceManager.GetString("negative1")
            End Get
        End Property

        Friend ReadOnly Property decimalPoint1() As String
            Get
                Return ResourceManager.GetString("decimalPoint1")
            End Get
        End Property

        Friend ReadOnly Property thousand1() As String
            Get
                Return ResourceManager.GetString("thousand1")
            End Get
        End Property

        Friend ReadOnly Property plural1() As String
            Get
                Return ResourceManager.GetString("plural1")
            End Get
        End Property

        Friend ReadOnly Property milNominal() As String
            Get
                Return ResourceManager.GetString("milNominal")
            End Get
        End Property

        Friend ReadOnly Property NMil() As String
            Get
                Return ResourceManager.GetString("NMil")
            End Get
        End Property

        Friend ReadOnly Property nominalMill() As String
            Get
                Return ResourceManager.GetString("nominalMill")
            End Get
        End Property

        Friend ReadOnly Property zeroItself() As String
            Get
                Return ResourceManager.GetString("zeroItself")
            End Get
        End Property

        Friend ReadOnly Property zero() As String
            Get
                Return ResourceManager.GetString("zero")
            End Get
        End Property

        Friend ReadOnly Property one() As String
            Get
                Return ResourceManager.GetString("one")
            End Get
        End Property

        Friend ReadOnly Property two() As String
            Get
                Return ResourceManager.GetString("two")
            End Get
        End Property

        Friend ReadOnly Property three() As String
            Get
                Return ResourceManager.GetString("three")
            End Get
        End Property

        Friend ReadOnly Property four() As String
            Get
                Return ResourceManager.GetString("four")
            End Get
        End Property

        Friend ReadOnly Property five() As String
            Get
                Return ResourceManager.GetString("five")
            End Get
        End Property

        Friend ReadOnly Property six() As String
            Get
                Return ResourceManager.GetString("six")
            End Get
        End Property

        Friend ReadOnly Property seven() As String
            Get
                Return ResourceManager.GetString("seven")
            End Get
        End Property

        Friend ReadOnly Property eight() As String
            Get
                Return ResourceManager.GetString("eight")
            End Get
        End Property

        Friend ReadOnly Property nine() As String
            Get
                Return ResourceManager.GetString("nine")
            End Get
        End Property

        Friend ReadOnly Property zero1() As String
            Get
                Return ResourceManager.GetString("zero1")
            End Get
        End Property

        Friend ReadOnly Property ten() As String
            Get
                Return ResourceManager.GetString("ten")
            End Get
        End Property

        Friend ReadOnly Property eleven() As String
            Get
                Return ResourceManager.GetString("eleven")
            End Get
        End Property

        Friend ReadOnly Property twelv() As String
            Get
                Return ResourceManager.GetString("twelv")
            End Get
        End Property

        Friend ReadOnly Property thirteen() As String
            Get
                Return ResourceManager.GetString("thirteen")
            End Get
        End Property

        Friend ReadOnly Property fourt1() As String
            Get
                Return ResourceManager.GetString("fourt1")
            End Get
        End Property

        Friend ReadOnly Property fift1() As String
            Get
                Return ResourceManager.GetString("fift1")
            End Get
        End Property

        Friend ReadOnly Property sixt1() As String
            Get
                Return ResourceManager.GetString("sixt1")
            End Get
        End Property

        Friend ReadOnly Property sevent1() As String
            Get
                Return ResourceManager.GetString("sevent1")
            End Get
        End Property

        Friend ReadOnly Property eight1() As String
            Get
                Return ResourceManager.GetString("eight1")
            End Get
        End Property

        Friend ReadOnly Property twent() As String
            Get
                Return ResourceManager.GetString("twent")
            End Get
        End Property

        Friend ReadOnly Property thirt() As String
            Get
                Return ResourceManager.GetString("thirt")
            End Get
        End Property

        Friend ReadOnly Property fourt() As String
            Get
                Return ResourceManager.GetString("fourt")
            End Get
        End Property

        Friend ReadOnly Property fift() As String
            Get
                Return ResourceManager.GetString("fift")
            End Get
        End Property

        Friend ReadOnly Property sixt() As String
            Get
                Return ResourceManager.GetString("sixt")
            End Get
        End Property

        Friend ReadOnly Property sevent() As String
            Get
                Return ResourceManager.GetString("sevent")
            End Get
        End Property

        Friend ReadOnly Property eighty() As String
            Get
                Return ResourceManager.GetString("eighty")
            End Get
        End Property

        Friend ReadOnly Property nint() As String
            Get
                Return ResourceManager.GetString("nint")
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
