' Defines the field kinds a form is built from, each of which draws itself onto a Graphics surface
' and saves and restores its settings as XML. FieldType holds the caption's appearance (colours,
' font, padding, border, and an alignment turned into a shared StringFormat), and TypeValueBase
' adds a value area drawn to the right of the caption. In TypeValueBase, the raw text in
' Binding.Value is normalised, evaluated and formatted according to FormatTypes, wrapped with
' prefix and postfix, measured, and then drawn into ValueBounds; if formatting fails, the raw text
' is shown under a red hatch. ToXML overrides call the base first and add their own elements after
' it, and Clone overrides build a new instance through a ToXML and SetFromXML round trip. Setters
' report changes through NotifyPropertyChanged, and Multi, Range and Shape also react to
' notifications from their collection, from themselves or from their border.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Design

Partial Public Class FieldTypes

#Region "TypeValueBase"

    Partial Public MustInherit Class TypeValueBase
        Inherits FieldType

        ''' <summary>
        ''' FormatValue passes the normalised value text to this navigator's Evaluate as an XPath
        ''' expression, so the numeric formats accept arithmetic as well as plain numbers; a result
        ''' that cannot be converted raises, and FormatContents catches that and marks the value
        ''' invalid.
        ''' </summary>
        Private _number_evaluator As System.Xml.XPath.XPathNavigator
        ''' <summary>
        ''' UpdateUnformattedValue removes every match of this pattern from the bound text before
        ''' the text reaches the evaluator.
        ''' </summary>
        Private _number_regex As System.Text.RegularExpressions.Regex
        ''' <summary>
        ''' Holds the value entered at design time while a binding supplies the live value;
        ''' BindingChanged puts it back when the binding is removed and then empties it.
        ''' </summary>
        Private _value_backup As String
        ''' <summary>
        ''' The normalised input that FormatContents hands to FormatValue; it is rebuilt only when
        ''' Value is assigned, so format setters reformat the last assigned text.
        ''' </summary>
        Private _unformat_value As String

        ''' <summary>
        ''' The text drawn before the value; GetContentsSize measures it to decide where the value
        ''' strip starts. Range adds its Min, Max and Unit to it, while Multi and Text return
        ''' Caption.
        ''' </summary>
        <Browsable(False)> _
        Public MustOverride ReadOnly Property FullString As String

        ''' <summary>
        ''' Brush colour for the formatted value text in Render; the caption keeps
        ''' FieldType.ForeColor.
        ''' </summary>
        Private _vfcolor_value As Color
        <Category("Value Appearance"), DisplayName("ForeColor"), Editor(GetType(ColorEditor), GetType(UITypeEditor)), TypeConverter(GetType(ColorConverter))> _
        Public Property ValueForeColor As Color
            Get
                Return _vfcolor_value
            End Get
            Set(value As Color)
                ' Every value appearance and format setter reports its change under the name
                ' "Value" and does so only when the value differs, so listeners that filter on
                ' "Value", such as Range's postfix handler, run on these edits too.
                If _vfcolor_value <> value Then
                    _vfcolor_value = value
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property


        ''' <summary>
        ''' Fills ValueBounds behind the value text before the text and underline are drawn.
        ''' </summary>
        Private _vbcolor_value As Color
        <Category("Value Appearance"), DisplayName("BackColor"), Editor(GetType(ColorEditor), GetType(UITypeEditor)), TypeConverter(GetType(ColorConverter))> _
        Public Property ValueBackColor As Color
            Get
                Return _vbcolor_value
            End Get
            Set(value As Color)
                If _vbcolor_value <> value Then
                    _vbcolor_value = value
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' A .NET format string used by CustomDate, CustomNumber, DateDiffYears and WrittenNumber.
        ''' Range also splices it directly into the composite template of FullString.
        ''' </summary>
        Private _cformat_value As String
        <Category("Value Format"), DisplayName("CustomFormat")> _
        Public Property ValueCustomFormat As String
            Get
                Return _cformat_value
            End Get
            Set(value As String)
                ' The format is applied before notifying, so ValueFormatted, InvalidFormat and
                ' ValueSize are already current when listeners run.
                If _cformat_value <> value Then
                    _cformat_value = value
                    FormatContents()
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Prefix and postfix wrap the result after formatting, and also wrap the raw text when
        ''' formatting fails; for example, prefix "$" and postfix " USD" around "1234.00" give
        ''' "$1234.00 USD".
        ''' </summary>
        Private _cprefix_value As String
        <Category("Value Format"), DisplayName("Prefix")> _
        Public Property ValuePrefix As String
            Get
                Return _cprefix_value
            End Get
            Set(value As String)
                If _cprefix_value <> value Then
                    _cprefix_value = value
                    FormatContents()
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property


        ''' <summary>
        ''' On a Range, this is rewritten from GlyphUp, GlyphDown or GlyphNormal whenever a
        ''' qualifying notification arrives, so a hand-set postfix is replaced there.
        ''' </summary>
        Private _cpostfix_value As String
        <Category("Value Format"), DisplayName("Postfix")> _
        Public Property ValuePostfix As String
            Get
                Return _cpostfix_value
            End Get
            Set(value As String)
                If _cpostfix_value <> value Then
                    _cpostfix_value = value
                    FormatContents()
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Horizontal gap, in pixels, between the end of the caption and the left edge of the value
        ''' strip in Render. It only notifies, because the formatted text does not depend on it.
        ''' </summary>
        Private _cpadding_value As Integer
        <Category("Value Appearance"), DisplayName("Padding")> _
        Public Property ValuePadding As Integer
            Get
                Return _cpadding_value
            End Get
            Set(value As Integer)
                If _cpadding_value <> value Then
                    _cpadding_value = value
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Chooses the FormatValue branch. A change reformats the stored unformatted value at once,
        ''' so switching text that is not numeric to a numeric type sets InvalidFormat straight
        ''' away.
        ''' </summary>
        Private _ftv_value As FormatTypes
        <Category("Value Format"), DisplayName("Type")> _
        Public Property ValueFormatType As FormatTypes
            Get
                Return _ftv_value
            End Get
            Set(value As FormatTypes)
                If Not _ftv_value = value Then
                    _ftv_value = value
                    FormatContents()
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The font used both to measure the value in MeasureValue and to draw it in
        ''' RenderFormattedValue.
        ''' </summary>
        Private _cfont_value As Font
        <Category("Value Appearance"), DisplayName("Font")> _
        Public Property ValueFont As Font
            Get
                Return _cfont_value
            End Get
            Set(value As Font)
                'Se compara la información de fuente, si no es igual se actualiza la fuente, 
                'y se actualiza el tamaño que tendrá la cadena con la nueva fuente.
                If Not value Is Nothing Then
                    ' An assignment of Nothing is ignored, and an equivalent font leaves the
                    ' stored object in place, so neither case reformats or notifies.
                    If value.FontFamily.Name = _cfont_value.FontFamily.Name AndAlso _
                    value.Size = _cfont_value.Size AndAlso _
                    value.Bold = _cfont_value.Bold AndAlso _
                    value.Italic = _cfont_value.Italic AndAlso _
                    value.Underline = _cfont_value.Underline AndAlso _
                    value.Strikeout = _cfont_value.Strikeout AndAlso _
                    value.Unit = _cfont_value.Unit AndAlso _
                    value.GdiCharSet = _cfont_value.GdiCharSet AndAlso _
                    value.GdiVerticalFont = _cfont_value.GdiVerticalFont Then
                    Else
                        _cfont_value = value
                        FormatContents()
                        NotifyPropertyChanged("Value", "")
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Only the column of the alignment is kept. Any Bottom or Middle choice is stored as its
        ''' Top counterpart; for example, MiddleRight is stored as TopRight, because only the
        ''' horizontal part is used for the value text.
        ''' </summary>
        Private _calign_value As ContentAlignment
        <Category("Value Appearance"), DisplayName("Alignment")> _
        Public Property ValueAlignment As ContentAlignment
            Get
                Return _calign_value
            End Get
            Set(value As ContentAlignment)
                ' The check compares against the stored Top form, so assigning MiddleRight over a
                ' stored TopRight still passes, notifies, and stores TopRight again.
                If Not _calign_value = value Then
                    Select Case value
                        Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                            _calign_value = ContentAlignment.TopLeft
                        Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                            _calign_value = ContentAlignment.TopCenter
                        Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                            _calign_value = ContentAlignment.TopRight
                    End Select
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The rectangle the value occupied in the last render. TypeValueBase.Render recomputes it
        ''' on each pass, and Multi sets it in Single mode.
        ''' </summary>
        Private _valuebounds_value As Rectangle
        <Browsable(False)> _
        Property ValueBounds As Rectangle
            Get
                Return _valuebounds_value
            End Get
            Protected Set(value As Rectangle)
                If _valuebounds_value <> value Then
                    _valuebounds_value = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Updated by MeasureValue after every format; Render uses its height for the value strip,
        ''' and Multi uses it for its Single-mode rectangle.
        ''' </summary>
        Private _vsize_value As Size
        <Browsable(False)> _
        Public ReadOnly Property ValueSize As Size
            Get
                Return _vsize_value
            End Get
        End Property

        ''' <summary>
        ''' Measures the width with TextRenderer, constrained by the field's Size, then replaces the
        ''' height with the font's line spacing so the strip height does not change with the text.
        ''' Without a value font, the previous size is kept.
        ''' </summary>
        Private Sub MeasureValue()
            If Not _cfont_value Is Nothing Then
                _vsize_value = TextRenderer.MeasureText(_vfvalue, _cfont_value, Size, CType(TextFormat.FormatFlags, TextFormatFlags))
                _vsize_value.Height = _cfont_value.GetHeight
            End If
        End Sub


        ''' <summary>
        ''' Draws into r with a clone of TextFormat, so setting the value's column alignment does
        ''' not change the shared format the caption uses; the line alignment is inherited from the
        ''' caption's format.
        ''' </summary>
        Protected Sub RenderFormattedValue(g As Graphics, b As SolidBrush, r As Rectangle)
            If Not _vvisible_value Then Exit Sub
            Dim sf = DirectCast(TextFormat.Clone(), StringFormat)

            ' ValueAlignment is stored in Top form, but all three rows are matched, so every
            ' column maps to its StringAlignment.
            Select Case ValueAlignment
                Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                    sf.Alignment = StringAlignment.Near
                Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                    sf.Alignment = StringAlignment.Center
                Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                    sf.Alignment = StringAlignment.Far
            End Select

            ' Password masks the whole display text, prefix and postfix included, with one bullet
            ' per character; for example, "12ab" with prefix "#" draws five bullets.
            If _ftv_value = FormatTypes.Password Then
                g.DrawString(New String("●"c, _vfvalue.Length), _cfont_value, b, r, sf)
            Else
                g.DrawString(_vfvalue, _cfont_value, b, r, sf)
            End If
        End Sub

        ''' <summary>
        ''' The language passed to NumberToText.Convert for WrittenNumber, and the choice of cleanup
        ''' applied to its output.
        ''' </summary>
        Private _cwrittenlang_value As NumberToText.Languages
        <Category("Value Format"), DisplayName("Language")> _
        Public Property ValueWrittenLanguage As NumberToText.Languages
            Get
                Return _cwrittenlang_value
            End Get
            Set(value As NumberToText.Languages)
                If Not _cwrittenlang_value = value Then
                    _cwrittenlang_value = value
                    FormatContents()
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property


        ''' <summary>
        ''' Stored, notified and written to XML as a Guid string. SetFromXML keeps the current Guid
        ''' when the saved element is empty.
        ''' </summary>
        Private _guidtypelink_value As Guid
        <Browsable(False)> _
        Public Property ReferenceFieldType As Guid
            Get
                Return _guidtypelink_value
            End Get
            Set(value As Guid)
                If Not _guidtypelink_value = value Then
                    _guidtypelink_value = value
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property


        ''' <summary>
        ''' Set by FormatContents when FormatValue throws and cleared on the next successful format;
        ''' Render then overlays a translucent red hatch on ValueBounds.
        ''' </summary>
        Private _iformat_value As Boolean
        <Browsable(False)> _
        Public ReadOnly Property InvalidFormat As Boolean
            Get
                Return _iformat_value
            End Get
        End Property

        ''' <summary>
        ''' The final display text, either formatted or raw, with prefix and postfix; this is what
        ''' MeasureValue measures and RenderFormattedValue draws.
        ''' </summary>
        Private _vfvalue As String
        <Browsable(False)> _
        Public ReadOnly Property ValueFormatted As String
            Get
                Return _vfvalue
            End Get
        End Property

        ''' <summary>
        ''' Measures FullString with the caption font and TextFormat at an unlimited width (0). The
        ''' concatenation with "" turns a Nothing FullString into an empty string before measuring.
        ''' </summary>
        Public Overrides Function GetContentsSize(g As Graphics) As Size
            Return g.MeasureString(FullString & "", Font, 0, TextFormat).ToSize
        End Function

        ''' <summary>
        ''' The raw text lives in Binding.Value, so the getter reflects whatever the binding
        ''' currently holds. Assigning Nothing is ignored; any other text is stored, normalised and
        ''' reformatted before the notification goes out.
        ''' </summary>
        <Category("Value")> _
        Public Property Value As String
            Get
                Return Binding.Value
            End Get
            Set(v As String)
                If Not v Is Nothing Then
                    Binding.Value = v
                    UpdateUnformattedValue()
                    NotifyPropertyChanged("Value", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Strips the pattern matches and commas, and turns each "/" into " div ", XPath's division
        ''' operator. If the pattern keeps those characters, "1,250/5" reaches the evaluator as
        ''' "1250 div 5", which the Number format shows as 250.
        ''' </summary>
        Private Sub UpdateUnformattedValue()
            _unformat_value = String.Format("{0}", _number_regex.Replace(Binding.Value, "").Replace(",", "").Replace("/", " div "))
            FormatContents()
        End Sub

        ''' <summary>
        ''' When False, RenderFormattedValue draws no text, but Render still fills the strip and
        ''' draws its underline. Every assignment notifies, even if the value is unchanged.
        ''' </summary>
        Private _vvisible_value As Boolean
        <Category("Value Behavior")> _
        Public Property ValueVisible As Boolean
            Get
                Return _vvisible_value
            End Get
            Set(value As Boolean)
                _vvisible_value = value
                NotifyPropertyChanged("", "")
            End Set
        End Property

        ''' <summary>
        ''' The value parameter is the normalised text used by the numeric branches, while the date
        ''' branches and Case Else read Binding.Value directly. Exceptions propagate: FormatContents
        ''' and Range.FullString catch them.
        ''' </summary>
        Public Function FormatValue(value As String) As String
            Select Case _ftv_value
                Case FormatTypes.Number
                    ' CLng rounds to the nearest integer, with ties going to the even number: "7
                    ' div 2" (3.5) shows as "4", and "5 div 2" (2.5) shows as "2".
                    Dim num = CLng(_number_evaluator.Evaluate(value))
                    Return num.ToString
                Case FormatTypes.NumberThousands
                    Dim num = CLng(_number_evaluator.Evaluate(value))
                    ' N0 rounds to a whole number and adds the current culture's group separators;
                    ' for example, 1234567 becomes "1,234,567" under an English culture.
                    Return num.ToString("N0")
                Case FormatTypes.Decimal
                    ' F2 gives two decimals without grouping: 3.14159 becomes "3.14".
                    Dim num = Double.Parse(_number_evaluator.Evaluate(value))
                    Return num.ToString("F2")
                Case FormatTypes.DecimalThousands
                    Dim num = Double.Parse(_number_evaluator.Evaluate(value))
                    Return num.ToString("N2")
                Case FormatTypes.Currency
                    Dim num = Double.Parse(_number_evaluator.Evaluate(value))
                    ' C2 uses the current culture's currency symbol and pattern with two decimals.
                    Return num.ToString("C2")
                Case FormatTypes.Date
                    Dim dt As DateTime
                    ' The token "@now" shows the current local date. Any other text is parsed with
                    ' the current culture, and unparseable text leaves dt at DateTime.MinValue,
                    ' which is shown instead of raising, so InvalidFormat stays False for a bad
                    ' date.
                    If Binding.Value = "@now" Then
                        dt = Now
                    Else
                        DateTime.TryParse(Binding.Value, dt)
                    End If
                    Return dt.ToLongDateString
                Case FormatTypes.CustomDate
                    Dim dt As DateTime
                    If Binding.Value = "@now" Then
                        dt = Now
                    Else
                        DateTime.TryParse(Binding.Value, dt)
                    End If
                    ' The custom format goes straight to DateTime.ToString; for example,
                    ' "yyyy-MM-dd" gives an ISO-style date.
                    Return dt.ToString(_cformat_value)
                Case FormatTypes.CustomNumber
                    Dim num = Double.Parse(_number_evaluator.Evaluate(value))
                    ' For example, 12.34 with the custom format "0.0" gives "12.3".
                    Return num.ToString(_cformat_value)
                Case FormatTypes.DateDiffYears
                    Dim dt_target As DateTime
                    ' There is no "@now" token here. The year count is the elapsed days divided by
                    ' 365, ignoring leap days, so 730.5 days with format "0" gives "2"; a failed
                    ' parse measures from DateTime.MinValue.
                    DateTime.TryParse(Binding.Value, dt_target)
                    Dim numyears As Double = (Now - dt_target).TotalDays / 365
                    Return numyears.ToString(_cformat_value)
                Case FormatTypes.WrittenNumber
                    Dim num = Double.Parse(_number_evaluator.Evaluate(value))
                    ' The number is formatted with the custom format and parsed back before
                    ' conversion, so the format rounds first: 12.6 with format "0" is converted as
                    ' 13.
                    Dim result = NumberToText.Convert(CDbl(num.ToString(_cformat_value)), _cwrittenlang_value, "")
                    ' The output is trimmed per language: opening parentheses are removed from
                    ' Spanish text, and the " and zero cents" phrase is removed from English text.
                    Select Case _cwrittenlang_value
                        Case NumberToText.Languages.Spanish
                            result = result.Replace("(", "")
                        Case NumberToText.Languages.English
                            result = result.Replace(" and zero cents", "")
                    End Select

                    Return result
                Case FormatTypes.RomanNumeral
                    ' CInt rounds the evaluated number; ToRomanNum then returns "N/A" for numbers
                    ' out of range rather than raising.
                    Dim num = CInt(_number_evaluator.Evaluate(value))
                    Return ToRomanNum(num)
                Case Else
                    ' None, Password and any other member show the raw bound text unchanged.
                    Return Binding.Value
            End Select
        End Function

        ''' <summary>
        ''' Called by every format-affecting setter and by UpdateUnformattedValue. The flag is reset
        ''' first so that a successful format clears an earlier failure; on failure the raw
        ''' Binding.Value is shown, and in both cases the text is wrapped and remeasured.
        ''' </summary>
        Private Sub FormatContents()
            Try
                _iformat_value = False
                _vfvalue = FormatValue(_unformat_value)
            Catch ex As Exception
                _iformat_value = True
                _vfvalue = Binding.Value
            End Try
            _vfvalue = _cprefix_value & _vfvalue & _cpostfix_value
            MeasureValue()
        End Sub

        ''' <summary>
        ''' Greedy subtraction over the value table from the largest value down, with the
        ''' subtractive pairs included: 1994 becomes M, CM, XC, IV, that is "MCMXCIV". Zero gives
        ''' "N", and anything below 0 or above 3999 gives "N/A".
        ''' </summary>
        Private Function ToRomanNum(ByVal intNumber As Integer) As String
            If intNumber < 0 OrElse intNumber > 3999 Then Return "N/A"
            If intNumber = 0 Then Return "N"

            Dim keys() As Integer = {1000, 900, 500, 400, 100, 90, 50, 40, 10, 9, 5, 4, 1}
            Dim Letras() As String = {"M", "CM", "D", "CD", "C", "XC", "L", "XL", "X", "IX", "V", "IV", "I"}
            Dim temp As New System.Text.StringBuilder
            For i As Integer = 0 To keys.Length - 1
                While (intNumber >= keys(i))
                    intNumber -= keys(i)
                    temp.Append(Letras(i))
                End While
            Next
            Return temp.ToString
        End Function

        ''' <summary>
        ''' Each member selects a FormatValue branch, and Password also changes how the value is
        ''' drawn. The type is saved by name, so a renamed member no longer parses on load and the
        ''' current type is kept.
        ''' </summary>
        Enum FormatTypes
            None
            Number
            NumberThousands
            [Decimal]
            DecimalThousands
            Currency
            [Date]
            CustomDate
            CustomNumber
            WrittenNumber
            DateDiffYears
            Password
            RomanNumeral
        End Enum

        ''' <summary>
        ''' Draws the background, then FullString in InnerBounds with TextFormat, then the value
        ''' strip to the right of where the caption actually lands, working that position out from
        ''' the same alignment.
        ''' </summary>
        Public Overrides Sub Render(g As Graphics)
            DrawBackground(g)
            Using b As New SolidBrush(ForeColor)
                g.DrawString(FullString, Font, b, InnerBounds, TextFormat)
            End Using

            Dim _s = GetContentsSize(g)
            ' The strip starts right after the caption's width and is centred on the caption's
            ' line: its top is the caption top plus half the caption height minus half the value
            ' height.
            Dim p = New Point(Me.InnerBounds.Left + _s.Width, Me.InnerBounds.Top + _s.Height / 2 - ValueSize.Height / 2)
            ' A centred caption begins at (width − captionWidth) / 2 and a right-aligned one at
            ' width − captionWidth, so these shifts move the strip to just past the caption's end.
            Select Case Alignment
                Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                    p.X += (Me.InnerBounds.Width / 2 - _s.Width / 2)
                Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                    p.X += (Me.InnerBounds.Width - _s.Width)
            End Select
            ' The same row logic as TextFormat's LineAlignment, applied to the caption height, so
            ' the strip follows the caption vertically.
            Select Case Alignment
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    p.Y += (Me.InnerBounds.Height / 2 - _s.Height / 2)
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    p.Y += (Me.InnerBounds.Height - _s.Height)
            End Select

            ' Example: InnerBounds (10,10,200,30), caption 50×14, value height 16, MiddleLeft,
            ' padding 5. The point starts at (60, 10+7−8 = 9), the middle row adds 15−7 = 8 to
            ' give y 17, and padding gives x 65, so ValueBounds is (65,17,145,16).
            p.X += ValuePadding
            ValueBounds = New Rectangle(p.X, p.Y, InnerBounds.Right - p.X, ValueSize.Height)
            Using sb = New SolidBrush(ValueBackColor)
                g.FillRectangle(sb, ValueBounds)
            End Using
            ' The underline along the strip's bottom edge uses the caption's ForeColor, not
            ' ValueForeColor.
            Using p2 = New Pen(ForeColor)
                g.DrawLine(p2, ValueBounds.Left, ValueBounds.Bottom, ValueBounds.Right, ValueBounds.Bottom)
            End Using
            Using bx = New SolidBrush(ValueForeColor)
                RenderFormattedValue(g, bx, ValueBounds)
            End Using

            ' The hatch is drawn after the text, so a value that failed to format stays readable
            ' under the overlay.
            If _iformat_value Then
                Using sb As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DiagonalCross, Color.FromArgb(32, Color.Red), Color.Transparent)
                    g.FillRectangle(sb, ValueBounds)
                End Using
            End If

        End Sub

        ''' <summary>
        ''' Adds one Properties element after the FieldType output: colours as ARGB integers, the
        ''' font as family, size in points and style, and enums and booleans by name. Multi and
        ''' Range append their own children into this same first Properties element.
        ''' </summary>
        Public Overrides Function ToXML() As System.Xml.Linq.XElement
            Dim xml = MyBase.ToXML
            Dim ns As XNamespace = ""
            Dim xproperties As XName = ns.GetName("Properties")
            Dim xv As XName = ns.GetName("Value")
            Dim xvforecolor As XName = ns.GetName("ValueForeColor")
            Dim xvbackcolor As XName = ns.GetName("ValueBackColor")
            Dim xvfont As XName = ns.GetName("ValueFont")
            Dim xff As XName = ns.GetName("FontFamily")
            Dim xfs As XName = ns.GetName("FontSize")
            Dim xfstyle As XName = ns.GetName("FontStyle")
            Dim xa As XName = ns.GetName("ValueAlignment")
            Dim xcf As XName = ns.GetName("ValueCustomFormat")
            Dim xpad As XName = ns.GetName("ValuePadding")
            Dim xvvisible As XName = ns.GetName("ValueVisible")
            Dim xvprefix As XName = ns.GetName("ValuePrefix")
            Dim xvpostfix As XName = ns.GetName("ValuePostfix")
            Dim xft As XName = ns.GetName("ValueFormatType")
            Dim xwl As XName = ns.GetName("ValueWrittenLanguage")
            Dim xreftype As XName = ns.GetName("ReferenceFieldType")

            Dim eProperties = New XElement(xproperties)

            Dim eValue = New XElement(xv)
            ' Saves the raw bound text rather than the formatted display text; SetFromXML feeds it
            ' back through the Value setter.
            eValue.Add(Binding.Value)

            Dim eValueForeColor = New XElement(xvforecolor)
            eValueForeColor.Add(_vfcolor_value.ToArgb)


            Dim eValueBackColor = New XElement(xvbackcolor)
            eValueBackColor.Add(_vbcolor_value.ToArgb)

            Dim eValueFont = New XElement(xvfont)
            eValueFont.Add(New XElement(xff, _cfont_value.FontFamily.Name))
            ' The size is written in points whatever unit the font was created with.
            eValueFont.Add(New XElement(xfs, _cfont_value.SizeInPoints.ToString))
            eValueFont.Add(New XElement(xfstyle, _cfont_value.Style.ToString))

            Dim eAlignment = New XElement(xa, _calign_value.ToString)
            Dim eCustomFormat = New XElement(xcf, _cformat_value)
            Dim ePadding = New XElement(xpad, _cpadding_value.ToString)
            Dim eValueVisible = New XElement(xvvisible, _vvisible_value.ToString)
            Dim ePrefix = New XElement(xvprefix, _cprefix_value)
            Dim ePostfix = New XElement(xvpostfix, _cpostfix_value)
            Dim eFormatType = New XElement(xft, _ftv_value.ToString)
            Dim eWrittenLanguage = New XElement(xwl, _cwrittenlang_value.ToString)
            ' Written in Guid's default hyphenated form, which Guid.Parse in SetFromXML reads
            ' back.
            Dim eReferenceKind = New XElement(xreftype, _guidtypelink_value.ToString)
            eProperties.Add(eValue,
                    eValueForeColor,
                    eValueBackColor,
                    eValueFont,
                    eAlignment,
                    eCustomFormat,
                    ePadding,
                    eValueVisible,
                    ePrefix,
                    ePostfix,
                    eFormatType,
                    eWrittenLanguage,
                    eReferenceKind)
            xml.Add(eProperties)
            Return xml
        End Function

        ''' <summary>
        ''' Base fields load first. Most settings below go straight into fields, so nothing is
        ''' reformatted or notified until Value is assigned at the end. Padding, visibility,
        ''' alignment, format type and written language are the exceptions, because they go
        ''' through setters.
        ''' </summary>
        Public Overrides Sub SetFromXML(xml As System.Xml.Linq.XElement)
            Dim ns As XNamespace = ""
            Dim xproperties As XName = ns.GetName("Properties")
            Dim xvprefix As XName = ns.GetName("ValuePrefix")
            Dim xvpostfix As XName = ns.GetName("ValuePostfix")
            Dim xvforecolor As XName = ns.GetName("ValueForeColor")
            Dim xvbackcolor As XName = ns.GetName("ValueBackColor")
            Dim xvfont As XName = ns.GetName("ValueFont")
            Dim xcf As XName = ns.GetName("ValueCustomFormat")
            Dim xpad As XName = ns.GetName("ValuePadding")
            Dim xvvisible As XName = ns.GetName("ValueVisible")
            Dim xa As XName = ns.GetName("ValueAlignment")
            Dim xft As XName = ns.GetName("ValueFormatType")
            Dim xwl As XName = ns.GetName("ValueWrittenLanguage")
            Dim xreftype As XName = ns.GetName("ReferenceFieldType")
            Dim xv As XName = ns.GetName("Value")
            ' FieldType's settings load first, so caption font, alignment and padding are in place
            ' before the value settings.
            MyBase.SetFromXML(xml)
            _cprefix_value = xml.Elements(xproperties).Elements(xvprefix).Value
            _cpostfix_value = xml.Elements(xproperties).Elements(xvpostfix).Value
            ' The ARGB integer written by ToXML is turned back into the same colour, alpha
            ' included.
            _vfcolor_value = Color.FromArgb(CInt(xml.Elements(xproperties).Elements(xvforecolor).Value))
            _vbcolor_value = Color.FromArgb(CInt(xml.Elements(xproperties).Elements(xvbackcolor).Value))
            _cfont_value = Project.XMLToFont(xml.Elements(xproperties).Elements(xvfont)(0))
            _cformat_value = xml.Elements(xproperties).Elements(xcf).Value

            ' ValuePadding and ValueVisible are passed ByRef as properties, so Visual Basic writes
            ' the result back through their setters after the call; a failed parse therefore still
            ' stores 0 or False.
            Integer.TryParse(xml.Elements(xproperties).Elements(xpad).Value, ValuePadding)
            Boolean.TryParse(xml.Elements(xproperties).Elements(xvvisible).Value, ValueVisible)

            Dim tmpa As ContentAlignment = ContentAlignment.MiddleCenter
            ' Goes through the setter, so the saved alignment is stored in its Top form and
            ' notifies.
            If [Enum].TryParse(xml.Elements(xproperties).Elements(xa).Value, tmpa) Then ValueAlignment = tmpa

            Dim tmpft As FormatTypes = FormatTypes.None
            ' An unparseable name keeps the current format type or language. Their setters run
            ' FormatContents here against the value loaded so far, and the assignment of Value
            ' below repeats it.
            If [Enum].TryParse(xml.Elements(xproperties).Elements(xft).Value, tmpft) Then
                ValueFormatType = tmpft
            End If
            Dim tmpwl As NumberToText.Languages = NumberToText.Languages.Spanish
            If [Enum].TryParse(xml.Elements(xproperties).Elements(xwl).Value, tmpwl) Then
                ValueWrittenLanguage = tmpwl
            End If

            ' A missing or empty element keeps the current Guid; any other text goes to
            ' Guid.Parse, which raises on a malformed string.
            If xml.Elements(xproperties).Elements(xreftype).Value <> "" Then
                _guidtypelink_value = Guid.Parse(xml.Elements(xproperties).Elements(xreftype).Value)
            End If
            ' A missing Value element yields Nothing, which the Value setter ignores, leaving the
            ' current text and the formatting done by the setters above.
            Value = xml.Elements(xproperties).Elements(xv).Value
        End Sub

        ''' <summary>
        ''' While unbound, Value returns to the saved designer value and the backup is cleared.
        ''' While bound, the designer value is saved once and Value follows the binding. Only
        ''' the text before the first ':' of the property name is matched. BaseItem subscribes
        ''' this to every Binding it builds, so a part given a new Project keeps it.
        ''' </summary>
        Protected Overrides Sub BindingChanged(sender As Object, e As PropertyChangedEventArgs)
            MyBase.BindingChanged(sender, e)
            Select Case e.PropertyName.Split(":"c)(0)
                Case "Source", "Field", "SourceID"
                    ' Example: designer value "12"; binding it saves "12" and shows the bound
                    ' value; removing the binding shows "12" again and empties the backup.
                    ' Unbinding with no backup keeps the current value.
                    If GetBinding().Bind = Binding.BindSource.None Then
                        If _value_backup = "" Then _value_backup = Value
                        Value = _value_backup
                        _value_backup = ""
                    Else
                        ' Only the first change while bound saves a backup, so switching from one
                        ' source to another keeps the original designer value for later restoring.
                        If _value_backup = "" Then _value_backup = Value
                        Value = GetBinding().Value
                    End If
            End Select
        End Sub

        ''' <summary>
        ''' Returns the Binding instance held by the base class; BindingChanged reads its Bind state
        ''' and its Value through this.
        ''' </summary>
        Public Function GetBinding() As Binding
            Return MyBase.Binding
        End Function

    End Class

#End Region

#Region "CHECKBOX"

    Partial Public Class CheckBox
        Inherits FieldType


        ''' <summary>
        ''' Checked state drawn by Render and saved by name; the setter notifies on every
        ''' assignment.
        ''' </summary>
        Private _value As Boolean
        <Category("Value")> _
        Public Property Value As Boolean
            Get
                Return _value
            End Get
            Set(value As Boolean)
                _value = value
                NotifyPropertyChanged("Value", "")
            End Set
        End Property

        ''' <summary>
        ''' Size of the drawn check box glyph, which sets both its drawing and the extra width
        ''' GetContentsSize reserves.
        ''' </summary>
        Private _cbsize As Size
        <Category("Appearance")> _
        Public Property GlyphBoxSize As Size
            Get
                Return _cbsize
            End Get
            Set(value As Size)
                _cbsize = value
                NotifyPropertyChanged("GlyphBoxSize", "")
            End Set
        End Property

        ''' <summary>
        ''' Places the check box according to the caption alignment and caption width, draws it,
        ''' then draws the caption in a rectangle narrowed to leave room for the box.
        ''' </summary>
        Public Overrides Sub Render(g As Graphics)
            DrawBackground(g)

            Dim sz As Size
            Dim p As Point = InnerBounds.Location

            sz = GetContentsSize(g)
            ' The caption width for horizontal placement comes from TextRenderer, bounded by the
            ' field Size, while the vertical placement uses the Graphics-measured contents size.
            Dim lsize = TextRenderer.MeasureText(Caption, Font, Size, CType(TextFormat.FormatFlags, TextFormatFlags))
            Select Case Alignment
                Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                    ' Centre: the box ends just left of the centred caption. Example: width 200,
                    ' caption 60, box 13 gives a shift of 100 − 30 − 13 = 57.
                    p.X += (InnerBounds.Width / 2 - lsize.Width / 2) - _cbsize.Width
                Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                    ' Right: the box sits left of the right-aligned caption, shifted 4 pixels back
                    ' toward it. Example: 200 − 13 − 60 + 4 = 131.
                    p.X += (InnerBounds.Width - _cbsize.Width) - lsize.Width + 4
            End Select

            Select Case Alignment
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    p.Y += (InnerBounds.Height / 2 - sz.Height / 2)
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    p.Y += (InnerBounds.Height - sz.Height)
            End Select

            ' Always drawn flat; the Checked state is added only when the value is True.
            ControlPaint.DrawCheckBox(g, p.X, p.Y, _cbsize.Width, _cbsize.Height, ButtonState.Flat Or If(_value, ButtonState.Checked, 0))

            Dim ib = InnerBounds

            ' For left and centre alignment, the caption rectangle starts the box width plus 4
            ' further in and loses that amount on both sides, which keeps centred text centred.
            ' Right-aligned captions use the full inner bounds.
            Select Case Alignment
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                Case Else
                    ib.X += _cbsize.Width + 4
                    ib.Width -= (_cbsize.Width + 4) * 2
            End Select
            Using b As New SolidBrush(ForeColor)
                g.DrawString(Caption, Font, b, ib, TextFormat)
            End Using
        End Sub

        Public Overrides ReadOnly Property Type As IFieldType.FieldType
            Get
                Return IFieldType.FieldType.CheckBox
            End Get
        End Property

        ''' <summary>
        ''' The width is the caption plus the box plus a 4-pixel gap; the height is whichever of
        ''' caption and box is taller.
        ''' </summary>
        Public Overrides Function GetContentsSize(g As Graphics) As Size
            Dim s = g.MeasureString(Caption, Font, 0, TextFormat)
            s.Width += (GlyphBoxSize.Width + 4)
            s.Height = Math.Max(s.Height, _cbsize.Height)
            Return s.ToSize
        End Function

        ''' <summary>
        ''' Adds a separate Properties element after the FieldType output with the checked state and
        ''' glyph size.
        ''' </summary>
        Public Overrides Function ToXML() As System.Xml.Linq.XElement
            Dim ns As XNamespace = ""
            Dim xproperties As XName = ns.GetName("Properties")
            Dim xvalue As XName = ns.GetName("Value")
            Dim xcbsize As XName = ns.GetName("GlyphBoxSize")
            Dim xml = MyBase.ToXML()
            Dim eProperties = New XElement(xproperties)
            eProperties.Add(New XElement(xvalue, _value.ToString))
            eProperties.Add(New XElement(xcbsize, _cbsize.ToString))
            xml.Add(eProperties)
            Return xml
        End Function

        Public Overrides Sub SetFromXML(xml As System.Xml.Linq.XElement)
            Dim ns As XNamespace = ""
            Dim xproperties As XName = ns.GetName("Properties")
            Dim xvalue As XName = ns.GetName("Value")
            Dim xcbsize As XName = ns.GetName("GlyphBoxSize")
            MyBase.SetFromXML(xml)
            ' A value that cannot be parsed stores False, because TryParse writes its default on
            ' failure.
            Boolean.TryParse(xml.Elements(xproperties).Elements(xvalue).Value, _value)
            ' Reads back the text that Size.ToString produced in ToXML.
            _cbsize = Project.ParseString(Of Size)(xml.Elements(xproperties).Elements(xcbsize).Value)
        End Sub

        ''' <summary>
        ''' The copy gets every setting ToXML writes, through a fresh instance and SetFromXML.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim c As New CheckBox(Project)
            c.SetFromXML(Me.ToXML)
            Return c
        End Function
    End Class

#End Region

    ''' <summary>
    ''' A field that shows a bitmap in one of three zoom modes and stores it in XML as base64 PNG.
    ''' </summary>
    Public Class Image
        Inherits FieldType


        ''' <summary>
        ''' New image fields start with a placeholder caption and are left out of tab order.
        ''' </summary>
        Public Sub New(p As Project)
            MyBase.New(p)
            Caption = "<New Image>"
            Description = "Image"
            TabStop = False
        End Sub

        Public Overrides ReadOnly Property Type As IFieldType.FieldType
            Get
                Return IFieldType.FieldType.Image
            End Get
        End Property

        ''' <summary>
        ''' Assignments notify under "Image" without comparing to the previous bitmap.
        ''' </summary>
        Private _image_value As Bitmap
        <Category("Image")> _
        Public Property Picture As Bitmap
            Get
                Return _image_value
            End Get
            Set(value As Bitmap)
                _image_value = value
                NotifyPropertyChanged("Image", "")
            End Set
        End Property

        ''' <summary>
        ''' Zoom is the default, both for new fields and when a saved mode fails to parse.
        ''' </summary>
        Private _zoommode_value As ZoomModes = ZoomModes.Zoom
        <Category("Image")> _
        Public Property ZoomMode As ZoomModes
            Get
                Return _zoommode_value
            End Get
            Set(v As ZoomModes)
                _zoommode_value = v
                NotifyPropertyChanged("ZoomMode", "")
            End Set
        End Property

        ''' <summary>
        ''' Without a picture, only the background is drawn. Zoom stretches the image to Bounds
        ''' whatever its proportions; None and ZoomWithAspectRatio anchor it at Location with the
        ''' size from ImageSizeWithZoom.
        ''' </summary>
        Public Overrides Sub Render(g As Graphics)
            DrawBackground(g)

            If Not _image_value Is Nothing Then
                Dim isize = ImageSizeWithZoom
                Select Case ZoomMode
                    Case ZoomModes.None
                        g.DrawImageUnscaled(_image_value, New Rectangle(Location, isize))
                    Case ZoomModes.Zoom
                        g.DrawImage(_image_value, Bounds, 0, 0, _image_value.Size.Width, _image_value.Size.Height, GraphicsUnit.Pixel)
                    Case ZoomModes.ZoomWithAspectRatio
                        g.DrawImage(_image_value, New Rectangle(Location, isize), 0, 0, _image_value.Size.Width,
                                    _image_value.Size.Height, GraphicsUnit.Pixel)
                End Select

            End If
        End Sub

        ''' <summary>
        ''' Adds a Properties element holding the image as base64 PNG (empty without a picture) and
        ''' the zoom mode by name.
        ''' </summary>
        Public Overrides Function ToXML() As System.Xml.Linq.XElement
            Dim ns As XNamespace = ""
            Dim xproperties As XName = ns.GetName("Properties")
            Dim ximagedata As XName = ns.GetName("ImageData")
            Dim xzoommode As XName = ns.GetName("ZoomMode")

            Dim xml = MyBase.ToXML()
            Dim xpropertiesElements = New XElement(xproperties)
            xpropertiesElements.Add(New XElement(ximagedata, ImageDataString()))
            xpropertiesElements.Add(New XElement(xzoommode, _zoommode_value.ToString))
            xml.Add(xpropertiesElements)

            Return xml
        End Function

        Public Overrides Sub SetFromXML(xml As System.Xml.Linq.XElement)
            Dim ns As XNamespace = ""
            Dim xproperties As XName = ns.GetName("Properties")
            Dim ximagedata As XName = ns.GetName("ImageData")
            Dim xzoommode As XName = ns.GetName("ZoomMode")

            MyBase.SetFromXML(xml)
            Dim tmpzm As ZoomModes = ZoomModes.Zoom
            ' An unknown mode name keeps the current mode.
            If [Enum].TryParse(xml.Elements(xproperties).Elements(xzoommode).Value, tmpzm) Then
                _zoommode_value = tmpzm
            End If

            ' Any failure while decoding leaves the current picture unchanged, so a damaged
            ' ImageData element does not stop the rest of the load.
            Try
                _image_value = ImageFromDataString(xml.Elements(xproperties).Elements(ximagedata).Value)
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Re-encodes the bitmap as PNG whatever its source format, then base64; returns an empty
        ''' string when there is no picture.
        ''' </summary>
        Private Function ImageDataString() As String
            If _image_value Is Nothing Then Return ""
            Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream()
            _image_value.Save(ms, Imaging.ImageFormat.Png)
            ' MemoryStream.ToArray still returns the data after Close, so the bytes can be read
            ' once the stream is closed.
            ms.Close()
            Dim ab As Byte() = ms.ToArray()
            ms.Dispose()
            Return Convert.ToBase64String(ab)
        End Function

        ''' <summary>
        ''' An empty string decodes to zero bytes and gives Nothing; bytes that are not an image are
        ''' caught and also give Nothing. Malformed base64 raises to the caller.
        ''' </summary>
        Private Function ImageFromDataString(value As String) As Bitmap
            Dim bmp As Bitmap = Nothing
            Dim b As Byte() = Convert.FromBase64String(value)
            If b.Length > 0 Then
                Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream(b)
                Try
                    ' A copy, because a bitmap needs its source stream open for its whole life.
                    Using src As New Bitmap(ms)
                        bmp = New Bitmap(src)
                    End Using
                Catch
                End Try
                ms.Close()
            End If
            Return bmp
        End Function

        Public Overrides Function Clone() As Object
            Dim c As New Image(Project)
            c.SetFromXML(Me.ToXML)
            Return c
        End Function

        Private ReadOnly Property ImageSizeWithZoom As Size
            Get
                Dim sz As Size
                Select Case ZoomMode
                    Case ZoomModes.None
                        sz = _image_value.Size
                    Case ZoomModes.Zoom
                        sz = Bounds.Size
                    Case ZoomModes.ZoomWithAspectRatio
                        sz = _image_value.Size
                        ' Aspect ratio is width over height; for example, 400×200 gives 2. The
                        ' longer side is scaled to the bounds first.
                        Dim aspectratio = sz.Width / sz.Height
                        'Escala la imagen para que en su dimensión mayor esté completamente dentro del control. 
                        'Conserva la imagen proporcionalmente.
                        If sz.Width > sz.Height Then
                            sz.Width = Bounds.Width
                            sz.Height = sz.Width / aspectratio

                        ElseIf sz.Height > sz.Width Then
                            sz.Height = Bounds.Height
                            sz.Width = sz.Height * aspectratio
                        End If
                        ' A second pass fixes any side still too large. For 400×200 in 100×30, the
                        ' first pass gives 100×50, and this pass gives 60×30. Square images skip
                        ' the first pass and are fitted here.
                        If sz.Width > Bounds.Width Then
                            sz.Width = Bounds.Width
                            sz.Height = sz.Width / aspectratio
                        ElseIf sz.Height > Bounds.Height Then
                            sz.Height = Bounds.Height
                            sz.Width = sz.Height * aspectratio
                        End If
                End Select

                Return sz
            End Get
        End Property
        ''' <summary>
        ''' Saved by name in ToXML and read back with Enum.TryParse.
        ''' </summary>
        Public Enum ZoomModes
            None
            Zoom
            ZoomWithAspectRatio
        End Enum
    End Class

#Region "LABEL"

    ''' <summary>
    ''' A field that draws only its caption and uses FieldType's XML as is.
    ''' </summary>
    Public Class Label
        Inherits FieldType

        Public Sub New(p As Project)
            MyBase.New(p)
            Caption = "<New Label>"
            Description = "Label"
            TabStop = False
        End Sub

        Public Overrides ReadOnly Property Type As IFieldType.FieldType
            Get
                Return IFieldType.FieldType.Label
            End Get
        End Property

        ''' <summary>
        ''' Draws the caption with the shared TextFormat, so alignment, wrapping and padding all
        ''' come from FieldType.
        ''' </summary>
        Public Overrides Sub Render(g As Graphics)
            DrawBackground(g)
            Using b As New SolidBrush(ForeColor)
                g.DrawString(Caption, Font, b, InnerBounds, TextFormat)
            End Using
        End Sub

        ''' <summary>
        ''' The copy is rebuilt from this label's XML through a new instance.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim l As New Label(Project)
            l.SetFromXML(Me.ToXML)
            Return l
        End Function
    End Class

#End Region

#Region "MULTI"

    Partial Public Class Multi
        Inherits TypeValueBase

        ''' <summary>
        ''' Single draws the formatted value above an underline; Multiple draws one radio-button row
        ''' per item. Saved by name.
        ''' </summary>
        Enum SelectionMode
            [Single]
            [Multiple]
        End Enum

        ''' <summary>
        ''' ReCreateValues runs before the handler is attached, so anything it adds to Items is not
        ''' renamed.
        ''' </summary>
        Sub New(p As Project)
            MyBase.New(p)
            ReCreateValues()
            AddHandler _items_value.CollectionChanged, AddressOf _items_value_CollectionChanged
        End Sub

        ''' <summary>
        ''' Size of each radio glyph; also widens GetContentsSize.
        ''' </summary>
        Private _cbsize As Size

        <Category("Appearance")> _
        Public Property GlyphBoxSize As Size
            Get
                Return _cbsize

            End Get
            Set(sz As Size)
                _cbsize = sz
                NotifyPropertyChanged("GlyphBoxSize", "")
            End Set
        End Property

        ''' <summary>
        ''' Changing the mode changes the height GetContentsSize reports and the layout Render uses.
        ''' </summary>
        Private _mode_value As SelectionMode = SelectionMode.Single
        <Category("Behavior")> _
        Public Property Mode As SelectionMode
            Get
                Return _mode_value
            End Get
            Set(value As SelectionMode)
                _mode_value = value
                NotifyPropertyChanged("Mode", "")
            End Set
        End Property

        ''' <summary>
        ''' Row rectangles from the last Multiple-mode render, in Items order; they are cleared and
        ''' refilled on each such render and left as they are in Single mode.
        ''' </summary>
        Private _values_list As New List(Of Rectangle)
        <Browsable(False)> _
        Public ReadOnly Property ValuesBounds As List(Of Rectangle)
            Get
                Return _values_list
            End Get
        End Property

        ''' <summary>
        ''' Adds are watched by _items_value_CollectionChanged, which renames items left at their
        ''' defaults and notifies under "Items".
        ''' </summary>
        Private _items_value As New ObservableCollection(Of Item)
        Public ReadOnly Property Items As ObservableCollection(Of Item)
            Get
                Return _items_value
            End Get
        End Property


        ''' <summary>
        ''' While False, added items keep their names and values and no Items notification is
        ''' raised.
        ''' </summary>
        Private RenameAddedItems As Boolean = True

        ''' <summary>
        ''' Draws the caption, a value background strip, and then either the single formatted value
        ''' or the radio rows, positioned after the contents size.
        ''' </summary>
        Public Overrides Sub Render(g As Graphics)
            DrawBackground(g)
            Using b As New SolidBrush(ForeColor)
                g.DrawString(Caption, Font, b, InnerBounds, TextFormat)
            End Using

            Dim s = GetContentsSize(g)
            ' The start point is past the right and bottom of the contents block; in Multiple mode
            ' that block's height already includes every row.
            Dim p = New Point(Me.InnerBounds.Left + s.Width, Me.InnerBounds.Top + s.Height)

            ' The inner area used for the alignment arithmetic below: Bounds reduced by the total
            ' horizontal and vertical padding.
            Dim rvalues = New Rectangle(InnerBounds.Left + s.Width, InnerBounds.Top + s.Height, Bounds.Width - Padding.Horizontal, Bounds.Height - Padding.Vertical)

            Select Case Alignment
                Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                    p.X += (rvalues.Width / 2 - s.Width / 2)
                Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                    p.X += (rvalues.Width - s.Width)
            End Select

            Select Case Alignment
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    p.Y += (rvalues.Height / 2 - s.Height / 2)
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    p.Y += (rvalues.Height - s.Height)
            End Select

            ' The fill runs from the value start to the inner right edge over the full inner
            ' height.
            Dim b2 As New SolidBrush(ValueBackColor)
            g.FillRectangle(b2, p.X + ValuePadding, InnerBounds.Top, InnerBounds.Right - p.X - ValuePadding, InnerBounds.Height)
            b2.Dispose()

            ' The Single-mode hit rectangle sits above the underline and is 8 pixels taller than
            ' the value text.
            If _mode_value = SelectionMode.Single Then
                Dim r = New Rectangle(p.X + ValuePadding, p.Y - ValueSize.Height - 8, rvalues.Width - s.Width - ValuePadding, ValueSize.Height + 8)
                ValueBounds = r
                Using p2 = New Pen(ForeColor)
                    g.DrawLine(p2, p.X + ValuePadding, p.Y, InnerBounds.Right(), p.Y)
                End Using
            End If
            Dim r2 = New Rectangle(p.X + ValuePadding, InnerBounds.Top, InnerBounds.Right() - p.X, InnerBounds.Height)
            Using b3 As New SolidBrush(ValueForeColor)
                Dim _value_tmp_len As Integer = TextRenderer.MeasureText(Value.ToString, ValueFont, Size, CType(TextFormat.FormatFlags, TextFormatFlags)).Width
                Dim sf = DirectCast(TextFormat.Clone(), StringFormat)

                Select Case ValueAlignment
                    Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                        sf.Alignment = StringAlignment.Near
                    Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                        sf.Alignment = StringAlignment.Center
                    Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                        sf.Alignment = StringAlignment.Far
                End Select


                Select Case _mode_value
                    Case SelectionMode.Single
                        g.DrawString(ValueFormatted, ValueFont, b3, r2, sf)
                    Case SelectionMode.Multiple
                        ' The starting row follows the value's row alignment; each row is then
                        ' drawn top-aligned with near alignment.
                        Select Case ValueAlignment
                            Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                                r2.Y = Bounds.Top + Padding.Top
                            Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                                r2.Y = Bounds.Top + (Bounds.Height / 2 - s.Height / 2)
                            Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                                r2.Y = Bounds.Bottom - s.Height - Padding.Bottom
                        End Select
                        sf.Alignment = StringAlignment.Near
                        sf.LineAlignment = StringAlignment.Near
                        _values_list.Clear()
                        For Each itm In _items_value
                            ' A row is checked when its item's Value equals the field's Value
                            ' exactly, as strings.
                            ControlPaint.DrawRadioButton(g, r2.X, r2.Y, _cbsize.Width, _cbsize.Height, ButtonState.Flat Or If(Value = itm.Value, ButtonState.Checked, 0))
                            Dim vr = r2
                            Dim t = TextRenderer.MeasureText(Value.ToString, ValueFont, Size, CType(TextFormat.FormatFlags, TextFormatFlags)).Height
                            vr.X += _cbsize.Width + Padding.Horizontal / 2
                            vr.Width -= _cbsize.Width * 2
                            vr.Y += (_cbsize.Height / 2) - (t / 2)
                            ' Each row's hit rectangle starts at the row origin and is as tall as
                            ' the glyph or the text, whichever is larger.
                            vr = New Rectangle(r2.X, r2.Y, r2.Width + vr.Width, Math.Max(_cbsize.Height, t))
                            _values_list.Add(vr)
                            g.DrawString(itm.Value, ValueFont, b3, New Rectangle(vr.X + _cbsize.Width + 4, vr.Y, vr.Width - (_cbsize.Width * 2), vr.Height), sf)
                            ' Rows share the contents height evenly; for example, a height of 100
                            ' with 4 items steps 25 pixels per row.
                            r2.Y += (s.Height / _items_value.Count())
                        Next
                End Select
            End Using
        End Sub

        Public Overrides ReadOnly Property Type As IFieldType.FieldType
            Get
                Return IFieldType.FieldType.Multi
            End Get
        End Property
        ''' <summary>
        ''' Example: caption height 14, glyph 13, vertical padding 4 gives 16 per row. Single mode
        ''' uses one row; Multiple mode with 3 items uses 4 rows, giving 64.
        ''' </summary>
        Public Overrides Function GetContentsSize(g As Graphics) As Size
            Dim s = MyBase.GetContentsSize(g)
            s.Width += (GlyphBoxSize.Width + Padding.Horizontal / 2)
            If Not _items_value Is Nothing Then
                s.Height = (Math.Max(s.Height, _cbsize.Height) + Padding.Vertical / 2) * If(_mode_value = SelectionMode.Single, 1, _items_value.Count + 1)
            Else
                s.Height = (Math.Max(s.Height, _cbsize.Height) + Padding.Vertical / 2) * 1
            End If
            Return s
        End Function

        Public Overrides Function Clone() As Object
            Dim c As New Multi(Project)
            c.SetFromXML(Me.ToXML)
            Return c
        End Function

        Public Overrides ReadOnly Property FullString As String
            Get
                Return Caption
            End Get
        End Property

        ''' <summary>
        ''' Appends the glyph size, mode and an Items element into the Properties element
        ''' TypeValueBase already wrote.
        ''' </summary>
        Public Overrides Function ToXML() As System.Xml.Linq.XElement
            Dim xml As XElement = MyBase.ToXML()

            Dim ns As XNamespace = ""
            Dim xcbsize As XName = ns.GetName("GlyphBoxSize")
            Dim xproperties = ns.GetName("Properties")
            Dim xselectionmode = ns.GetName("SelectionMode")
            Dim xitems = ns.GetName("Items")
            xml.Elements(xproperties)(0).Add(New XElement(xcbsize, _cbsize.ToString))
            xml.Elements(xproperties)(0).Add(New XElement(xselectionmode, _mode_value.ToString))

            Dim xitemse = New XElement(xitems)
            xitemse.Add(From i In _items_value
                        Select xi = i.ToXML)

            xml.Elements(xproperties)(0).Add(xitemse)
            Return xml
        End Function

        ''' <summary>
        ''' TypeValueBase loads first, including the final Value assignment, before the mode and
        ''' items are read.
        ''' </summary>
        Public Overrides Sub SetFromXML(xml As System.Xml.Linq.XElement)
            Dim ns As XNamespace = ""
            Dim xproperties = ns.GetName("Properties")
            Dim xcbsize As XName = ns.GetName("GlyphBoxSize")
            Dim xselectionmode As XName = ns.GetName("SelectionMode")
            Dim xitems = ns.GetName("Items")
            Dim xitem = ns.GetName("Item")
            MyBase.SetFromXML(xml)

            Dim tmp As SelectionMode = SelectionMode.Single

            ' Goes through the setter, so it notifies; an unknown name keeps the current mode.
            If [Enum].TryParse(xml.Elements(xproperties)(0).Elements(xselectionmode).Value, tmp) Then Mode = tmp
            _cbsize = Project.ParseString(Of Size)(xml.Elements(xproperties)(0).Elements(xcbsize).Value)
            ' ReCreateValues runs when the caption or value is still Nothing after the base load.
            If Caption Is Nothing OrElse Value Is Nothing Then
                ReCreateValues()
            End If
            ' Clear raises Reset rather than Add, so the handler ignores it. Loaded items then
            ' skip renaming, and no Items notification is raised, while RenameAddedItems is False.
            _items_value.Clear()
            RenameAddedItems = False
            For Each citem In xml.Elements(xproperties).Elements(xitems).Elements(xitem)
                _items_value.Add(Item.FromXML(citem))
            Next
            RenameAddedItems = True
        End Sub

        ''' <summary>
        ''' Only Add actions are handled. Each added item still equal to a fresh Item's name or
        ''' value is given a numbered one, with numbering starting from the collection count after
        ''' the add.
        ''' </summary>
        Private Sub _items_value_CollectionChanged(sender As Object, e As Specialized.NotifyCollectionChangedEventArgs)
            If e.Action = Specialized.NotifyCollectionChangedAction.Add Then
                If Not RenameAddedItems Then Exit Sub
                Dim newi = New Item
                Dim c = _items_value.Count
                For Each i As Item In e.NewItems()
                    ' Example: with 2 items already present, adding a default item makes the count
                    ' 3, so it becomes "New_Item_3" with value "New value 3".
                    If newi.Name = i.Name Then i.Name = String.Format("New_Item_{0}", c)
                    If newi.Value = i.Value Then i.Value = String.Format("New value {0}", c)
                    c += 1
                Next

                NotifyPropertyChanged("Items", "")
            End If
        End Sub

        ''' <summary>
        ''' A named choice; the Value string is what is shown, compared with the field's Value, and
        ''' returned by ToString.
        ''' </summary>
        Public Class Item
            Private _value As String = "<Value>"
            Public Property Value As String
                Get
                    Return _value
                End Get
                Set(value As String)
                    _value = value
                End Set
            End Property

            Private _name As String = "<Name>"
            <Browsable(False)> _
            Public Property Name As String
                Get
                    Return _name
                End Get
                Set(value As String)
                    _name = value
                End Set
            End Property

            ''' <summary>
            ''' The constructor replaces the field initialisers, so a new item has Value "Value" and
            ''' Name "". These are the defaults the rename handler compares against.
            ''' </summary>
            Sub New()
                _value = "Value"
                _name = ""
            End Sub

            ''' <summary>
            ''' Reads the Name and Value children; a missing child yields Nothing for that property.
            ''' </summary>
            Public Shared Function FromXML(xml As System.Xml.Linq.XElement) As Item
                Dim ns As XNamespace = ""
                Dim xname As XName = ns.GetName("Name")
                Dim xvalue As XName = ns.GetName("Value")
                Dim item = New Item
                item.Name = xml.Elements(xname).Value
                item.Value = xml.Elements(xvalue).Value
                Return item
            End Function

            ''' <summary>
            ''' Produces an Item element whose Name and Value children FromXML reads back.
            ''' </summary>
            Public Function ToXML() As Object
                Dim ns As XNamespace = ""
                Dim xitem = ns.GetName("Item")
                Dim xname As XName = ns.GetName("Name")
                Dim xvalue As XName = ns.GetName("Value")

                Dim rxml = New XElement(xitem)
                rxml.Add(New XElement(xname, _name))
                rxml.Add(New XElement(xvalue, _value))
                Return rxml
            End Function

            ''' <summary>
            ''' Returns the value, so lists and editors show the value rather than the name.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return _value
            End Function
        End Class
    End Class

#End Region

#Region "RANGE"


    ''' <summary>
    ''' A value field with a Min to Max range whose postfix switches between three glyph strings
    ''' according to where the numeric value falls.
    ''' </summary>
    Public Class Range
        Inherits TypeValueBase

        ''' <summary>
        ''' The glyph handler is attached last, so the constructor's own assignments do not set a
        ''' postfix.
        ''' </summary>
        Public Sub New(p As Project)
            MyBase.New(p)
            Caption = "<New Range>"
            Description = "Range"
            Alignment = ContentAlignment.MiddleLeft
            Value = "1"
            ValueForeColor = ForeColor
            ValueBackColor = BackColor
            ValueFont = New Font("Tahoma", 9, FontStyle.Regular)
            ValueFormatType = FormatTypes.Decimal
            ValueAlignment = ContentAlignment.MiddleRight
            AddHandler PropertyChanged, AddressOf _glyph_postfix_handler
        End Sub

        ''' <summary>
        ''' The postfix used when the value is above Max; GlyphDown is used below Min and
        ''' GlyphNormal inside the range.
        ''' </summary>
        Private _glyph_up_value As String
        <Category("Value Format")> _
        Public Property GlyphUp As String
            Get
                Return _glyph_up_value
            End Get
            Set(value As String)
                If Not _glyph_up_value = value Then
                    _glyph_up_value = value
                    NotifyPropertyChanged("GlyphUp", "")
                End If
            End Set
        End Property


        Private _glyph_down_value As String
        <Category("Value Format")> _
        Public Property GlyphDown As String
            Get
                Return _glyph_down_value
            End Get
            Set(value As String)
                If Not _glyph_down_value = value Then
                    _glyph_down_value = value
                    NotifyPropertyChanged("GlyphDown", "")
                End If
            End Set
        End Property


        Private _glyph_normal_value As String
        <Category("Value Format")> _
        Public Property GlyphNormal As String
            Get
                Return _glyph_normal_value
            End Get
            Set(value As String)
                If Not _glyph_normal_value = value Then
                    _glyph_normal_value = value
                    NotifyPropertyChanged("GlyphNormal", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The lower bound; a value equal to Min counts as inside the range.
        ''' </summary>
        Private _min_value As Double = 0.0
        <Category("Value")> _
        Public Property Min As Double
            Get
                Return _min_value
            End Get
            Set(value As Double)
                If Not _min_value = value Then
                    _min_value = value
                    NotifyPropertyChanged("Min", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The upper bound; a value equal to Max counts as inside the range.
        ''' </summary>
        Private _max_value As Double = 100.0
        <Category("Value")> _
        Public Property Max As Double
            Get
                Return _max_value
            End Get
            Set(value As Double)
                If Not _max_value = value Then
                    _max_value = value
                    NotifyPropertyChanged("Max", "")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Text appended directly after the formatted Max in FullString, with no separator.
        ''' </summary>
        Private _unit_value As String = ""
        <Category("Value Format")> _
        Public Property Unit As String
            Get
                Return _unit_value
            End Get
            Set(value As String)
                If Not _unit_value = value Then
                    _unit_value = value
                    NotifyPropertyChanged("Unit", "")
                End If
            End Set
        End Property


        Public Overrides ReadOnly Property Type As IFieldType.FieldType
            Get
                Return IFieldType.FieldType.Range
            End Get
        End Property

        ''' <summary>
        ''' Formats Min and Max with the current format type, falling back to the plain number when
        ''' formatting fails. Example: caption "Temp", Decimal, 0 and 100, unit "%" and no custom
        ''' format give "Temp Min: 0.00 Max: 100.00%".
        ''' </summary>
        Public Overrides ReadOnly Property FullString As String
            Get
                Dim s_min As String = "", s_max As String = ""
                Try
                    s_min = FormatValue(_min_value)
                Catch ex As Exception
                    s_min = _min_value
                End Try
                Try
                    s_max = FormatValue(_max_value)
                Catch ex As Exception
                    s_max = _max_value
                End Try
                ' ValueCustomFormat becomes part of the composite format string itself, so any
                ' braces in it are read by String.Format.
                Dim tmp As String = "{0} Min: {1}" & ValueCustomFormat & " Max: {2}" & ValueCustomFormat & "{3}"
                Return String.Format(tmp, Caption, s_min, s_max, _unit_value)
            End Get
        End Property

        ''' <summary>
        ''' Appends Min, Max, Unit and the three glyphs into the first Properties element.
        ''' </summary>
        Public Overrides Function ToXML() As System.Xml.Linq.XElement
            Dim xml As XElement = MyBase.ToXML()
            Dim ns As XNamespace = ""
            Dim xmin As XName = ns.GetName("Min")
            Dim xproperties = ns.GetName("Properties")
            Dim xmax As XName = ns.GetName("Max")
            Dim xunit = ns.GetName("Unit")
            Dim xgpdown = ns.GetName("GlyphDown")
            Dim xgpup = ns.GetName("GlyphUp")
            Dim xgpnormal = ns.GetName("GlyphNormal")
            xml.Elements(xproperties)(0).Add(New XElement(xmin, _min_value.ToString))
            xml.Elements(xproperties)(0).Add(New XElement(xmax, _max_value.ToString))
            xml.Elements(xproperties)(0).Add(New XElement(xunit, _unit_value.ToString))

            xml.Elements(xproperties)(0).Add(New XElement(xgpdown, _glyph_down_value))
            xml.Elements(xproperties)(0).Add(New XElement(xgpup, _glyph_up_value))
            xml.Elements(xproperties)(0).Add(New XElement(xgpnormal, _glyph_normal_value))
            Return xml
        End Function

        ''' <summary>
        ''' Own fields load before MyBase.SetFromXML on purpose. The base ends by assigning
        ''' Value, whose notification reaches _glyph_postfix_handler, and that handler needs Min,
        ''' Max and the glyphs already in place.
        ''' </summary>
        Public Overrides Sub SetFromXML(xml As System.Xml.Linq.XElement)
            Dim ns As XNamespace = ""
            Dim xproperties = ns.GetName("Properties")
            Dim xmin As XName = ns.GetName("Min")
            Dim xmax As XName = ns.GetName("Max")
            Dim xunit = ns.GetName("Unit")
            Dim xgpdown = ns.GetName("GlyphDown")
            Dim xgpup = ns.GetName("GlyphUp")
            Dim xgpnormal = ns.GetName("GlyphNormal")
            ' Values that cannot be parsed store 0, because TryParse writes its default on
            ' failure.
            Double.TryParse(xml.Elements(xproperties)(0).Elements(xmin).Value, _min_value)
            Double.TryParse(xml.Elements(xproperties)(0).Elements(xmax).Value, _max_value)
            _unit_value = xml.Elements(xproperties)(0).Elements(xunit).Value
            _glyph_down_value = xml.Elements(xproperties)(0).Elements(xgpdown).Value
            _glyph_up_value = xml.Elements(xproperties)(0).Elements(xgpup).Value
            _glyph_normal_value = xml.Elements(xproperties)(0).Elements(xgpnormal).Value
            MyBase.SetFromXML(xml)
        End Sub

        Public Overrides Function Clone() As Object
            Dim c As New Range(Project)
            c.SetFromXML(Me.ToXML)
            Return c
        End Function


        ''' <summary>
        ''' Only numeric values and changes to Min, Max, Value or a glyph are handled. Setting
        ''' ValuePostfix raises another "Value" notification, but its setter skips an unchanged
        ''' postfix, so the second pass stops.
        ''' </summary>
        Private Sub _glyph_postfix_handler(sender As Object, e As PropertyChangedEventArgs)
            If IsNumeric(Value) Then
                Select Case e.PropertyName.Split(":")(0)
                    Case "Min", "Max", "Value", "GlyphUp", "GlyphDown", "GlyphNormal"
                    Case Else
                        GoTo exitproc
                End Select


                ' Example: Min 0, Max 100, Value "150" selects GlyphUp, "-3" selects GlyphDown,
                ' and "100" selects GlyphNormal.
                If CDbl(Value) < _min_value Then
                    ValuePostfix = _glyph_down_value
                ElseIf CDbl(Value) > _max_value Then
                    ValuePostfix = _glyph_up_value
                Else
                    ValuePostfix = _glyph_normal_value
                End If
            End If
exitproc:

        End Sub

    End Class

#End Region

#Region "SHAPE"

    ''' <summary>
    ''' A decorative field drawing a line, rounded rectangle, ellipse or regular polygon with its
    ''' own border settings.
    ''' </summary>
    Public Class Shape
        Inherits FieldType

        Public Enum ShapeTypes As Integer
            Line
            Rectangle
            Ellipse
            Polygon
        End Enum

        Public Enum LineTypes As Integer
            Horizontal
            Vertical
            DiagonalUp
            DiagonalDown
        End Enum


        ''' <summary>
        ''' Setting a number below 3 stores 3; for example, setting 2 gives a triangle.
        ''' </summary>
        Private _polygon_sides_value As Integer = 3
        <Category("Shape")> _
        Public Property PolygonSides As Integer
            Get
                Return _polygon_sides_value
            End Get
            Set(value As Integer)
                _polygon_sides_value = Math.Max(value, 3)
                NotifyPropertyChanged("PolygonSides", "")
            End Set
        End Property


        ''' <summary>
        ''' The border's own change notifications are forwarded as "Value" by
        ''' _bs_value_PropertyChanged.
        ''' </summary>
        Private _bs_value As New Border
        <Category("Shape"), DisplayName("Border")> _
        Public ReadOnly Property ShapeBorder As Border
            Get
                Return _bs_value
            End Get
        End Property

        Private _st_value As ShapeTypes
        <Category("Shape")> _
        Public Property ShapeType As ShapeTypes
            Get
                Return _st_value
            End Get
            Set(value As ShapeTypes)
                _st_value = value
                NotifyPropertyChanged("ShapeType", "")
            End Set
        End Property

        Private _lt_value As LineTypes
        <Category("Shape")> _
        Public Property LineType As LineTypes
            Get
                Return _lt_value
            End Get
            Set(value As LineTypes)
                _lt_value = value
                NotifyPropertyChanged("LineType", "")
            End Set
        End Property


        ''' <summary>
        ''' The border size is set after the handler is attached, so it already produces a
        ''' notification.
        ''' </summary>
        Public Sub New(p As Project)
            MyBase.New(p)
            Caption = "<New Shape>"
            Description = "Shape"
            TabStop = False
            AddHandler _bs_value.PropertyChanged, AddressOf _bs_value_PropertyChanged
            _bs_value.BorderSize = 1
        End Sub

        Public Overrides ReadOnly Property Type As IFieldType.FieldType
            Get
                Return IFieldType.FieldType.Shape
            End Get
        End Property

        ''' <summary>
        ''' The drawing rectangle is inset by half the pen width on each side so the stroke stays
        ''' inside Bounds: a border of 4 offsets by 2 and shrinks by 4.
        ''' </summary>
        Public Overrides Sub Render(g As Graphics)
            Dim bc = New SolidBrush(BackColor)
            Dim p = New Pen(_bs_value.BorderColor, _bs_value.BorderSize)
            Dim b = Me.Bounds
            b.Offset(_bs_value.BorderSize / 2, _bs_value.BorderSize / 2)
            b.Width = b.Width - _bs_value.BorderSize
            b.Height = b.Height - _bs_value.BorderSize
            Select Case _st_value
                Case ShapeTypes.Line
                    Dim p1 As Point
                    Dim p2 As Point

                    p1 = b.Location
                    p2 = New Point(b.Right, b.Bottom)
                    ' Horizontal runs through the middle row and Vertical through the middle
                    ' column. DiagonalUp swaps the Y values to run bottom-left to top-right, and
                    ' DiagonalDown keeps top-left to bottom-right.
                    Select Case _lt_value
                        Case LineTypes.Horizontal
                            p1.Y += (b.Height / 2)
                            p2.Y = p1.Y
                        Case LineTypes.Vertical
                            p1.X += (b.Width / 2)
                            p2.X = p1.X
                        Case LineTypes.DiagonalUp
                            Dim t = p1.Y
                            p1.Y = p2.Y
                            p2.Y = t
                    End Select
                    g.DrawLine(p, p1, p2)
                Case ShapeTypes.Ellipse
                    g.FillEllipse(bc, b)
                    g.DrawEllipse(p, b)
                Case ShapeTypes.Rectangle
                    g.FillRoundedRectangle(bc, b, _bs_value.BorderRadius)
                    g.DrawRoundedRectangle(p, b, _bs_value.BorderRadius)
                Case ShapeTypes.Polygon
                    ' Polygon failures are swallowed, so that shape draws nothing while the pens
                    ' are still disposed below.
                    Try
                        RenderPolygon(g, b, p, bc)
                    Catch

                    End Try

            End Select
            p.Dispose()
            bc.Dispose()
        End Sub

        ''' <summary>
        ''' Places the vertices on an ellipse inside r, starting at the top (−90°) and stepping
        ''' 360/sides. For r = (0,0,100,100), border 2 and 4 sides: (50,1), (99,50), (50,99),
        ''' (1,50), and (50,1) again.
        ''' </summary>
        Private Sub RenderPolygon(g As Graphics, r As Rectangle, p As Pen, br As SolidBrush)

            Dim pref = New PointF
            Dim p0 = PointF.Empty
            Dim a As Double = -90
            Dim cp = New Point(r.X + r.Width / 2, r.Y + r.Height / 2)
            Dim sz = New Size(r.Width / 2 - _bs_value.BorderSize / 2, r.Height / 2 - _bs_value.BorderSize / 2)
            ' The array holds sides + 1 points, so the last vertex repeats the first and closes
            ' the outline.
            Dim points(PolygonSides) As PointF
            p0.X = cp.X + sz.Width * Math.Cos(a * Math.PI / 180.0F)
            p0.Y = cp.Y + sz.Height * Math.Sin(a * Math.PI / 180.0F)


            points(0) = p0

            For i = 1 To PolygonSides
                a += (360 / PolygonSides)
                pref.X = cp.X + sz.Width * Math.Cos(a * Math.PI / 180.0F)
                pref.Y = cp.Y + sz.Height * Math.Sin(a * Math.PI / 180.0F)
                points(i) = pref
                p0 = pref
            Next

            g.FillPolygon(br, points)
            ' The outline is drawn only for a positive border size; the fill is drawn regardless.
            If Not _bs_value.BorderSize <= 0 Then
                g.DrawPolygon(p, points)
            End If
        End Sub

        ''' <summary>
        ''' The line type is saved under the name LineShapeType, which SetFromXML reads; the border
        ''' adds its own element.
        ''' </summary>
        Public Overrides Function ToXML() As System.Xml.Linq.XElement
            Dim ns As XNamespace = ""
            Dim xproperties As XName = ns.GetName("Properties")
            Dim xpolygonsides As XName = ns.GetName("PolygonSides")
            Dim xstype As XName = ns.GetName("ShapeType")
            Dim xlst As XName = ns.GetName("LineShapeType")

            Dim xml = MyBase.ToXML()
            Dim xproperties_e = New XElement(xproperties)
            xproperties_e.Add(New XElement(xpolygonsides, _polygon_sides_value))
            xproperties_e.Add(New XElement(xstype, _st_value.ToString))
            xproperties_e.Add(New XElement(xlst, _lt_value.ToString))
            xproperties_e.Add(ShapeBorder.ToXML)
            xml.Add(xproperties_e)
            Return xml
        End Function

        Public Overrides Sub SetFromXML(xml As System.Xml.Linq.XElement)
            Dim ns As XNamespace = ""
            Dim xproperties As XName = ns.GetName("Properties")
            Dim xpolygonsides As XName = ns.GetName("PolygonSides")
            Dim xstype As XName = ns.GetName("ShapeType")
            Dim xlst As XName = ns.GetName("LineShapeType")
            Dim xshapeborder As XName = ns.GetName("Border")
            MyBase.SetFromXML(xml)
            ' Polygon sides are read straight into the field, and a failed parse stores 0.
            Integer.TryParse(xml.Elements(xproperties)(0).Elements(xpolygonsides).Value, _polygon_sides_value)
            Dim _st As ShapeTypes = ShapeTypes.Line
            If [Enum].TryParse(xml.Elements(xproperties)(0).Elements(xstype).Value, _st) Then
                _st_value = _st
            End If
            Dim _lt As LineTypes = LineTypes.Horizontal
            If [Enum].TryParse(xml.Elements(xproperties)(0).Elements(xlst).Value, _lt) Then
                _lt_value = _lt
            End If
            ' The Border child of Properties is handed to the border object, which keeps its
            ' subscriptions.
            _bs_value.SetFromXML(xml.Elements(xproperties).Elements(xshapeborder)(0))
        End Sub


        Public Overrides Function Clone() As Object
            Dim s As New Shape(Project)
            s.SetFromXML(Me.ToXML)
            Return s
        End Function

        ''' <summary>
        ''' Border changes are reported as "Value" so anything listening to this shape repaints.
        ''' </summary>
        Private Sub _bs_value_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
            NotifyPropertyChanged("Value", "")
        End Sub

    End Class

#End Region

#Region "TEXT"

    ''' <summary>
    ''' A value field whose caption is its full string; formatting and drawing come entirely from
    ''' TypeValueBase.
    ''' </summary>
    Public Class Text
        Inherits TypeValueBase


        Enum Modes
            Text
            Number
            FloatNumber
            [Date]
            WrittenNumber
        End Enum

        ''' <summary>
        ''' New text fields start with placeholder caption and value, the caption's colours and font
        ''' for the value, and no formatting.
        ''' </summary>
        Public Sub New(p As Project)
            MyBase.New(p)
            Alignment = ContentAlignment.MiddleLeft
            Caption = "<New Text>"
            Description = "Text"
            Value = "<Value>"
            ValueForeColor = ForeColor
            ValueBackColor = BackColor
            ValueFont = Font
            ValueFormatType = FormatTypes.None
        End Sub

        Public Overrides ReadOnly Property FullString As String
            Get
                Return Caption
            End Get
        End Property


        Public Overrides ReadOnly Property Type As IFieldType.FieldType
            Get
                Return IFieldType.FieldType.Text
            End Get
        End Property

        Public Overrides Function Clone() As Object
            Dim c As New Text(Project)
            c.SetFromXML(Me.ToXML)
            Return c
        End Function

    End Class

#End Region

#Region "FIELD TYPE"

    Partial Public MustInherit Class FieldType
        Inherits BaseItem
        Implements IFieldType


        ''' <summary>
        ''' A shared placeholder caption constant that other code can use.
        ''' </summary>
        Public Const DefaultCaption As String = "<New Field>"
        ''' <summary>
        ''' The owning field; assigning it subscribes to its notifications.
        ''' </summary>
        Private _parent As Field


        Private _fcolor_value As Color


        Private _bcolor_value As Color

        <Browsable(False)> _
        Public MustOverride ReadOnly Property Type As IFieldType.FieldType Implements IFieldType.Type

        Private _font_value As Font


        Private _innerbounds As Rectangle

        Private _alignment As ContentAlignment

        ''' <summary>
        ''' One StringFormat shared by caption drawing and measuring. UpdateTextFormat mutates it in
        ''' place, and value drawing clones it before changing anything.
        ''' </summary>
        Private _textFormat As StringFormat

        Public MustOverride Sub Render(g As Graphics) Implements IFieldType.Render

        ''' <summary>
        ''' The background is drawn with rounded corners only when the border radius is positive.
        ''' </summary>
        Public Overridable Sub DrawBackground(g As Graphics)
            Using b As New SolidBrush(_bcolor_value)
                If Me._border_value.BorderRadius > 0 Then
                    g.FillRoundedRectangle(b, Bounds, Me._border_value.BorderRadius, Me._border_value.RadiusEdges)
                Else
                    g.FillRectangle(b, Me.Bounds)
                End If
            End Using
        End Sub

        Private _border_value As Border

        <DisplayName("Border"), Category("Appearance")> _
        Public Overrides ReadOnly Property BoundsBorder As Border
            Get
                Return _border_value
            End Get
        End Property

        Private _wordwrap As Boolean

        Private _padding As Padding

        Public Property Parent As Field
            Get
                Return _parent
            End Get
            Friend Set(value As Field)
                ' Each assignment adds a handler to the new parent's PropertyChanged.
                _parent = value
                AddHandler _parent.PropertyChanged, AddressOf Parent_PropertyChanged
            End Set
        End Property

        Private _tindex As Integer


        Private _stab As Boolean

        <Category("Behavior")> _
        Public Property TabIndex As Integer Implements IFieldType.TabIndex
            Get
                Return _tindex
            End Get
            Set(value As Integer)
                If Not _tindex = value Then
                    _tindex = value
                    NotifyPropertyChanged("TabIndex", "")
                End If
            End Set
        End Property

        <Category("Behavior")> _
        Public Property TabStop As Boolean Implements IFieldType.TabStop
            Get
                Return _stab
            End Get
            Set(value As Boolean)
                If Not _stab = value Then
                    _stab = value
                    NotifyPropertyChanged("TabStop", "")
                End If
            End Set
        End Property

        <Category("Appearance"), Editor(GetType(ColorEditor), GetType(System.Drawing.Design.UITypeEditor)),
        TypeConverter(GetType(ColorConverter))>
        Public Property BackColor As Color Implements IFieldType.BackColor
            Get
                Return _bcolor_value
            End Get
            Set(value As Color)
                ' Colour, tab and padding setters notify only on a real change.
                If Not _bcolor_value = value Then
                    _bcolor_value = value
                    NotifyPropertyChanged("BackColor", "")
                End If
            End Set
        End Property


        <Category("Appearance")> _
        Public Property Font As Font Implements IFieldType.Font
            Get
                Return _font_value
            End Get
            Set(value As Font)
                If Not value Is Nothing Then
                    ' Nothing is ignored and an equivalent font is kept, so only a real change
                    ' notifies.
                    If value.FontFamily.Name = _font_value.FontFamily.Name AndAlso _
                  value.Size = _font_value.Size AndAlso _
                  value.Bold = _font_value.Bold AndAlso _
                  value.Italic = _font_value.Italic AndAlso _
                  value.Underline = _font_value.Underline AndAlso _
                  value.Strikeout = _font_value.Strikeout AndAlso _
                  value.Unit = _font_value.Unit AndAlso _
                  value.GdiCharSet = _font_value.GdiCharSet AndAlso _
                  value.GdiVerticalFont = _font_value.GdiVerticalFont Then
                    Else
                        _font_value = value
                        NotifyPropertyChanged("Font", "")
                    End If
                End If
            End Set
        End Property

        <Category("Appearance"), TypeConverter(GetType(ColorConverter)),
       Editor(GetType(ColorEditor), GetType(System.Drawing.Design.UITypeEditor))>
        Public Property ForeColor As Color Implements IFieldType.ForeColor
            Get
                Return _fcolor_value
            End Get
            Set(value As Color)
                If Not _fcolor_value = value Then
                    _fcolor_value = value
                    NotifyPropertyChanged("ForeColor", "")
                End If
            End Set
        End Property


        <Browsable(False)> _
        Public ReadOnly Property InnerBounds As Rectangle Implements IFieldType.InnerBounds
            Get
                Return _innerbounds
            End Get
        End Property

        <Category("Appearance")> _
        Public Property Padding As Padding Implements IFieldType.Padding
            Get
                Return _padding
            End Get
            Set(v As Padding)
                If Not _padding = v Then
                    _padding = v
                    ' Inner bounds are recomputed before notifying, so listeners see the updated
                    ' layout.
                    UpdateInnerBounds()
                    NotifyPropertyChanged("Padding", "")
                End If
            End Set
        End Property


        <Category("Appearance")> _
        Public Property WordWrap As Boolean
            Get
                Return _wordwrap
            End Get
            Set(value As Boolean)
                If Not _wordwrap = value Then
                    _wordwrap = value
                    ' Rebuilds the StringFormat flags so that NoWrap follows this setting.
                    UpdateTextFormat()
                    NotifyPropertyChanged("WordWrap", "")
                End If
            End Set
        End Property

        <Category("Appearance")> _
        Public Property Alignment As ContentAlignment Implements IFieldType.Alignment
            Get
                Return _alignment
            End Get
            Set(value As ContentAlignment)
                ' Alignment always rebuilds the format and notifies, even when unchanged.
                _alignment = value
                UpdateTextFormat()
                NotifyPropertyChanged("Alignment", "")
            End Set
        End Property

        <Browsable(False)> _
        Public ReadOnly Property TextFormat As StringFormat
            Get
                Return _textFormat
            End Get
        End Property

        ''' <summary>
        ''' Trailing spaces are measured, and NoWrap is added when wrapping is off. The column of
        ''' Alignment sets Alignment, with anything else falling to Far, and the row sets
        ''' LineAlignment.
        ''' </summary>
        Private Sub UpdateTextFormat()
            If _wordwrap Then
                _textFormat.FormatFlags = StringFormatFlags.MeasureTrailingSpaces
            Else
                _textFormat.FormatFlags = StringFormatFlags.MeasureTrailingSpaces Or StringFormatFlags.NoWrap
            End If
            Select Case _alignment
                Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                    _textFormat.Alignment = StringAlignment.Near
                Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                    _textFormat.Alignment = StringAlignment.Center
                Case Else
                    _textFormat.Alignment = StringAlignment.Far
            End Select

            Select Case _alignment
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    _textFormat.LineAlignment = StringAlignment.Near
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    _textFormat.LineAlignment = StringAlignment.Center
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    _textFormat.LineAlignment = StringAlignment.Far
            End Select
        End Sub

        ''' <summary>
        ''' The Bounds origin moved by the left and top padding; for example, Bounds at (10,20) with
        ''' padding 3 left and 5 top gives (13,25).
        ''' </summary>
        Private Function GetInnerLocation() As Point
            Return New Point(Bounds.Left + _padding.Left, Bounds.Top + _padding.Top)
        End Function

        ''' <summary>
        ''' Measures the caption at an unlimited width (0) with the shared format; value fields
        ''' measure FullString instead.
        ''' </summary>
        Public Overridable Function GetContentsSize(g As Graphics) As Size Implements IFieldType.GetContentsSize
            Return g.MeasureString(Caption, Font, 0, TextFormat).ToSize
        End Function

        ''' <summary>
        ''' Only the part before ":" of the parent's property name is checked, and a parent
        ''' Alignment change recomputes the inner bounds.
        ''' </summary>
        Private Sub Parent_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
            Dim tmps = e.PropertyName.Split(":")(0)
            Select Case tmps
                Case "Alignment"
                    UpdateInnerBounds()

            End Select
        End Sub

        ''' <summary>
        ''' The root FieldType element carries the concrete kind in its Type attribute,
        ''' with the BaseItem XML nested inside. Subclasses append their Properties element
        ''' after the border.
        ''' </summary>
        Public Overrides Function ToXML() As System.Xml.Linq.XElement
            Dim ns As XNamespace = ""
            Dim xfttype As XName = ns.GetName("FieldType")
            Dim xft As XName = ns.GetName("Type")
            Dim xfcolor As XName = ns.GetName("ForeColor")
            Dim xbcolor As XName = ns.GetName("BackColor")
            Dim xfont As XName = ns.GetName("Font")
            Dim xff As XName = ns.GetName("FontFamily")
            Dim xfs As XName = ns.GetName("FontSize")
            Dim xfstyle As XName = ns.GetName("FontStyle")
            Dim xalign As XName = ns.GetName("Alignment")
            Dim xwwrap As XName = ns.GetName("WordWrap")
            Dim xpad As XName = ns.GetName("Padding")
            Dim xtabindex = ns.GetName("TabIndex")
            Dim xtabstop = ns.GetName("TabStop")

            Dim xml = New XElement(xfttype)
            ' The kind is written as the Type attribute by enum name, and the base item's XML is
            ' nested as a child.
            xml.Add(New XAttribute(xft, Me.Type.ToString))
            xml.Add(MyBase.ToXML)

            Dim tmp = New XElement(xfcolor)
            tmp.Add(_fcolor_value.ToArgb)
            xml.Add(tmp)

            tmp = New XElement(xbcolor)
            tmp.Add(_bcolor_value.ToArgb)
            xml.Add(tmp)

            ' The font is saved as family, size in points and style name.
            tmp = New XElement(xfont, New XElement(xff, _font_value.FontFamily.Name))
            tmp.Add(New XElement(xfs, _font_value.SizeInPoints))
            tmp.Add(New XElement(xfstyle, _font_value.Style.ToString))
            xml.Add(tmp)

            tmp = New XElement(xalign, _alignment.ToString)
            xml.Add(tmp)

            tmp = New XElement(xwwrap, _wordwrap.ToString)
            xml.Add(tmp)

            ' Padding is saved as its text form, which SetFromXML reads back through
            ' Project.ParseString.
            tmp = New XElement(xpad, _padding.ToString)
            xml.Add(tmp)

            tmp = New XElement(xtabindex, _tindex.ToString)
            xml.Add(tmp)
            tmp = New XElement(xtabstop, _stab.ToString)
            xml.Add(tmp)


            ' The border element comes last, after the shared settings.
            xml.Add(_border_value.ToXML)

            Return xml
        End Function

        Public Overrides Sub SetFromXML(xml As System.Xml.Linq.XElement) Implements IFieldType.SetFromXML
            Dim ns As XNamespace = ""
            Dim xfcolor As XName = ns.GetName("ForeColor")
            Dim xbcolor As XName = ns.GetName("BackColor")
            Dim xfont As XName = ns.GetName("Font")
            Dim xtabindex = ns.GetName("TabIndex")
            Dim xtabstop = ns.GetName("TabStop")
            Dim xalign As XName = ns.GetName("Alignment")
            Dim xwwrap As XName = ns.GetName("WordWrap")
            Dim xpad As XName = ns.GetName("Padding")
            Dim xborder As XName = ns.GetName("Border")

            ' The base item loads first, so inherited settings are in place before the appearance
            ' settings.
            MyBase.SetFromXML(xml)

            ' Read from direct children of the FieldType element; a subclass's Properties
            ' element sits alongside and is not read here.
            _fcolor_value = Color.FromArgb(CInt(xml.Elements(xfcolor).Value))
            _bcolor_value = Color.FromArgb(CInt(xml.Elements(xbcolor).Value))
            ' The font is rebuilt from the first Font element.
            _font_value = Project.XMLToFont(xml.Elements(xfont)(0))
            Integer.TryParse(xml.Elements(xtabindex).Value, _tindex)
            Boolean.TryParse(xml.Elements(xtabstop).Value, _stab)
            Dim tmpa As ContentAlignment = ContentAlignment.BottomLeft
            ' Alignment, WordWrap and Padding go through their setters and notify; an unknown
            ' alignment name keeps the current one.
            If [Enum].TryParse(xml.Elements(xalign).Value, tmpa) Then Alignment = tmpa
            ' Goes through the setter, so the text format is rebuilt and a change notifies.
            WordWrap = Project.ParseString(Of Boolean)(xml.Elements(xwwrap).Value)
            Padding = Project.ParseString(Of Padding)(xml.Elements(xpad).Value)
            ' The first Border child is handed to the existing border object, which keeps its
            ' subscriptions.
            _border_value.SetFromXML(xml.Elements(xborder)(0))
        End Sub

    End Class

#End Region

End Class
