''' <summary>
''' Spells a Double out as words in Spanish or English, with every word and separator taken from
''' My.Resources. Convert splits the text of the absolute value into integer and decimal digit
''' strings and hands each to the chosen language's Num2Txt. It then wraps them with the decimal
''' point name, zero words and a sign prefix. Each Num2Txt pads its digit string and walks it in
''' three-digit groups from the right, inserting thousand and scale names between groups, then
''' tidies spacing and capitalizes each word. Each group is spelled by ThreeDigitsToText, which
''' combines HundredsToText, TensToText and UnitsToText.
''' </summary>
Public Class NumberToText

    ''' <summary>
    ''' Picks the nested converter Convert uses; a value outside the two cases matches no Case, so
    ''' Convert returns an empty string.
    ''' </summary>
    Public Enum Languages
        Spanish
        English
    End Enum
    ''' <summary>
    ''' Trace for -3.05 in Spanish: the sign is noted, "3" and "05" are split off, one zero word is
    ''' added for the leading zero, and "05" is spelled through Num2Txt as five.
    ''' </summary>
    Public Shared Function Convert(ByVal number As Double, ByVal language As Languages, Optional ByVal decimalPointName As String = "") As String
        Dim words As String = ""
        Dim DecimalPart As String
        Dim IntegerPart As String
        Dim IsNegative As Boolean = False

        ' The sign is dropped so the split and the spelling see only digits; the negative prefix
        ' is added after all other words are built.
        If number < 0 Then
            IsNegative = True
            number = Math.Abs(number)
        End If

        ' 12.5 gives "12" here and "5" from _GetDecimalPart; the decimal digits are spelled as a
        ' whole number, after one zero word for each leading zero. The text is read with the
        ' invariant culture, whose decimal separator is fd.
        IntegerPart = _GetIntegerPart(number.ToString(Globalization.CultureInfo.InvariantCulture))
        DecimalPart = _GetDecimalPart(number.ToString(Globalization.CultureInfo.InvariantCulture))
        ' For "05", TrimStart leaves "5", so LeadingZeros is 1; Num2Txt reads "05" as the number
        ' 5, so leading zeros must be spelled separately.
        Dim LeadingZeros As Integer = DecimalPart.Length - DecimalPart.TrimStart("0"c).Length

        Select Case language
            Case Languages.Spanish
                words = Spanish.Num2Txt(IntegerPart)
                ' _GetDecimalPart returns "0" when there is no separator, so whole numbers get no
                ' decimal wording.
                If DecimalPart <> "0" Then
                    ' The order is: a space, the decimal name, one zero word plus a space per
                    ' leading zero, the decimal digits as a number, then a trailing space.
                    words = words & My.Resources.space & _
                        If(decimalPointName = "", My.Resources.decimalPoint, decimalPointName) & _
                        String.Concat(Enumerable.Repeat(Spanish.Num2Txt("0") & My.Resources.space, LeadingZeros)) & Spanish.Num2Txt(DecimalPart) & My.Resources.space
                End If
                ' Prefixed last so the negative word comes before the whole phrase, decimals
                ' included.
                If IsNegative Then words = My.Resources.negative & words
            ' Built the same way as the Spanish branch, but with the decimalPoint1 and negative1
            ' resources.
            Case Languages.English
                words = English.Num2Txt(IntegerPart)
                If DecimalPart <> "0" Then
                    words = words & My.Resources.space & _
                        If(decimalPointName = "", My.Resources.decimalPoint1, decimalPointName) & _
                        String.Concat(Enumerable.Repeat(English.Num2Txt("0") & My.Resources.space, LeadingZeros)) & English.Num2Txt(DecimalPart) & My.Resources.space
                End If
                If IsNegative Then words = My.Resources.negative1 & words
        End Select
        Return words
    End Function

    ''' <summary>
    ''' Returns the text after the first "." when the fd resource occurs, otherwise "0", which
    ''' Convert treats as having no fraction.
    ''' </summary>
    Private Shared Function _GetDecimalPart(ByVal value As String) As String
        If value.IndexOf(My.Resources.fd) <> -1 Then
            Return value.Split("."c)(1)
        Else
            Return "0"
        End If

    End Function

    ''' <summary>
    ''' Returns the text before the first "." when fd occurs, otherwise the whole text unchanged.
    ''' </summary>
    Private Shared Function _GetIntegerPart(ByVal value As String) As String
        If value.IndexOf(My.Resources.fd) <> -1 Then
            Return value.Split("."c)(0)
        Else
            Return value
        End If
    End Function

    Public Class Spanish
        ''' <summary>
        ''' Expects a string of digits with no sign or separator, as Convert passes it.
        ''' </summary>
        Public Shared Function Num2Txt(ByVal number As String) As String
            Dim NumbersGroup As String = ""
            Dim words As String = ""
            Dim HaveThousand As Boolean
            Dim GrupoCount As Integer
            Dim scaleName As String

            ' Pads to a multiple of three: "7" gets 2 spaces and "1234" gets 2 spaces, making 6
            ' characters. A 3-digit input gets 3 spaces, for 6 characters.
            NumbersGroup = NumbersGroup.PadLeft(3 - number.Length Mod 3) & number
            ' Only one- and two-digit inputs take this branch, because three digits already pad to
            ' six characters; TryParse accepts the leading spaces.
            If NumbersGroup.Length < 4 Then
                Dim n As Integer
                Integer.TryParse(NumbersGroup, n)
                ' UnitsToText is called with isLastDigit False here, so "0" yields the cero
                ' resource, which Convert uses as its zero word.
                If n < 10 Then words = (UnitsToText(n, False)) Else words = (ThreeDigitsToText(n))
            Else
                GrupoCount = 0
                NumbersGroup = Space(30) & NumbersGroup
                ' i marks the end of the current group, and GrupoCount counts groups from the
                ' right starting at 0. Odd counts are thousands groups, and even counts from 2 up
                ' take a scale name.
                For i = NumbersGroup.Length To 1 Step -3
                    ' The walk ends at the first group equal to the asd resource.
                    If NumbersGroup.Substring(i - 3, 3) = My.Resources.asd Then Exit For
                    HaveThousand = False

                    Select Case GrupoCount
                        Case 1, 3, 5, 7, 9, 11, 13, 15, 17, 19
                            ' This substring is the current group, the same one as at i - 3. The
                            ' thousand word is written only when that group is nonzero, so
                            ' 5,000,000 gets no thousand word for its zero thousands group.
                            If CInt(NumbersGroup.Substring(NumbersGroup.Length - (GrupoCount * 3) - 3, 3)) <> 0 Then words = My.Resources.thousand & words
                            HaveThousand = True
                        Case 2, 4, 6, 8, 10, 12, 14, 16, 18
                            ' The scale name is the prefix for this group count joined to the
                            ' millions resource.
                            scaleName = My.Resources.millions
                            Select Case GrupoCount
                                Case 2
                                    scaleName = My.Resources.volrillones & scaleName
                                Case 4
                                    scaleName = My.Resources.Billones & scaleName
                                Case 6
                                    scaleName = My.Resources.trillones & scaleName
                                Case 8
                                    scaleName = My.Resources.cuatrillones & scaleName
                                Case 10
                                    scaleName = My.Resources.quintillones & scaleName
                                Case 12
                                    scaleName = My.Resources.sextillones & scaleName
                                Case 14
                                    scaleName = My.Resources.septillones & scaleName
                                Case 16
                                    scaleName = My.Resources.octillones & scaleName
                                Case 18
                                    scaleName = My.Resources.nonillones & scaleName
                            End Select
                            ' Reads six characters: the current group and the thousands group
                            ' above it. For 2,000,000 this reads "     2", which is greater than
                            ' 1, so the name is plural. For 1,000,000,000 it reads "  1000", also
                            ' plural, and a window of 0 drops the scale word.
                            If CInt(NumbersGroup.Substring(NumbersGroup.Length - (GrupoCount * 3) - 5 - 1, 6)) > 1 Then
                                scaleName &= My.Resources.plural
                            ElseIf CInt(NumbersGroup.Substring(NumbersGroup.Length - (GrupoCount * 3) - 5 - 1, 6)) = 0 Then
                                scaleName = ""
                            End If
                            words = scaleName & My.Resources.space & words
                    End Select
                    ' A thousands group of exactly 1 gets no digit words, so 1,000 reads as the
                    ' thousand word alone. A zero group spells as empty, because
                    ' ThreeDigitsToText(0) reaches UnitsToText(0, True); only spaces remain, and
                    ' the loop below collapses them.
                    If HaveThousand And CInt(NumbersGroup.Substring(i - 3, 3)) = 1 Then Else words = (ThreeDigitsToText(CInt(NumbersGroup.Substring(i - 3, 3)))) & My.Resources.space & words
                    GrupoCount += 1
                Next
            End If

            words = words.Trim
            ' Repeats until no space1 is left, because one Replace pass can leave new matches.
            While words.IndexOf(My.Resources.space1) <> -1
                words = words.Replace(My.Resources.space1, My.Resources.space)
            End While

            ' Applied to the joined text, so it also catches ciento1 that spans two groups' words.
            words = words.Replace(My.Resources.ciento1, My.Resources.cien)

            ' Order matters: finalFix1 becomes finalFix1Result, finalFix2 is replaced next, and
            ' the last call turns every finalFix1Result, including any made by the second call,
            ' back into finalFix1.
            words = words.Replace(My.Resources.finalFix1, My.Resources.finalFix1Result).Replace(My.Resources.finalFix2, _
                        My.Resources.finalFix2Result).Replace(My.Resources.finalFix1Result, My.Resources.finalFix1)

            ' The replacement changes every occurrence of millions, not just a trailing one.
            If words.Contains(My.Resources.unMarker) OrElse words.EndsWith(My.Resources.millions) Then
                words = words.Replace(My.Resources.millions, My.Resources.nominales)
            End If

            ' Runs before the final replacement, so that Replace matches proper-cased text and its
            ' und result is not recapitalized.
            words = StrConv(words, VbStrConv.ProperCase)

            Return words.Replace(My.Resources.nominales1, My.Resources.und)
        End Function

        ''' <summary>
        ''' Converts 0 to 999, reading digits right to left: CurrPos 1 is units, 2 is tens and 3 is
        ''' hundreds. Units always get isLastDigit True, because CharPos equals the length on the
        ''' first pass, so a zero units digit adds nothing.
        ''' </summary>
        Private Shared Function ThreeDigitsToText(ByVal number As Integer) As String
            Dim SNumber As String = number
            Dim CurrPos As Integer = 1
            Dim result As String = ""
            For CharPos As Integer = SNumber.Length To 1 Step -1
                Select Case CurrPos
                    Case 1
                        result = (UnitsToText(CInt(SNumber.Substring(CharPos - 1, 1)), CharPos = SNumber.Length) & result)
                    Case 2
                        ' noUnits is True when the units step added nothing, so 30 gets the plain
                        ' tens word and no und.
                        result = (TensToText(CInt(SNumber.Substring(CharPos - 1, 1)), result = "") & result)
                        ' These fix replacements run on the tens text joined with the units text,
                        ' so they rewrite the two-word combinations.
                        result = result.Replace(My.Resources.fix1, My.Resources.diez)
                        result = result.Replace(My.Resources.fix2, My.Resources.fix2Result)
                        result = result.Replace(My.Resources.fix3, My.Resources.fix3Result)
                        result = result.Replace(My.Resources.fix4, My.Resources.fix4Result)
                        result = result.Replace(My.Resources.fix5, My.Resources.fix5Result)
                        result = result.Replace(My.Resources.fix6, My.Resources.fix6Result)
                    Case 3
                        result = (HundredsToText(CInt(SNumber.Substring(CharPos - 1, 1))) & My.Resources.space & result)
                End Select
                CurrPos = CurrPos + 1
            Next
            result = Trim(result)
            ' When the text ends with ciento, which happens for 100 alone, the last six characters
            ' are cut and cien1 is appended.
            If result.EndsWith(My.Resources.ciento) Then result = result.Substring(0, result.Length - 6) & My.Resources.cien1
            Return result
        End Function

        ''' <summary>
        ''' Digits without their own resource are formed through the um format, e.g. 2 fills um with
        ''' the dos resource.
        ''' </summary>
        Private Shared Function HundredsToText(ByVal digit As Integer) As String
            Select Case digit
                Case 0 : Return ""
                Case 1 : Return My.Resources.ciento
                Case 5 : Return My.Resources.quinientos
                Case 7 : Return My.Resources.setecientos
                Case 9 : Return My.Resources.novecientos
                Case Else : Return String.Format(My.Resources.um, UnitsToText(digit, False))
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' noUnits chooses between the two forms only for 1 and 2. For 3 to 9 with units present,
        ''' und is appended, so 35 builds cincuenta, und, then cinco; digit 0 yields empty text.
        ''' </summary>
        Private Shared Function TensToText(ByVal digit As Integer, ByVal noUnits As Boolean) As String
            Dim result As String = ""
            Select Case digit
                Case 1 : result = (If(noUnits, My.Resources.diez, My.Resources.dieciun))
                Case 2 : result = (If(noUnits, My.Resources.veinti, My.Resources.veintiun))
                Case 3 : result = (My.Resources.treinta)
                Case 4 : result = (My.Resources.cuarenta)
                Case 5 : result = (My.Resources.cincuenta)
                Case 6 : result = (My.Resources.sesenta)
                Case 7 : result = (My.Resources.setenta)
                Case 8 : result = (My.Resources.ochenta)
                Case 9 : result = (My.Resources.noventa)
            End Select

            If Not noUnits And digit >= 3 Then result = result & My.Resources.und
            Return result
        End Function

        ''' <summary>
        ''' Zero gives cero only when isLastDigit is False; otherwise it falls through to the empty
        ''' return.
        ''' </summary>
        Private Shared Function UnitsToText(ByVal digit As Integer, ByVal isLastDigit As Boolean) As String
            Select Case digit
                Case 0 : If Not isLastDigit Then Return My.Resources.cero
                Case 1 : Return (My.Resources.uno)
                Case 2 : Return (My.Resources.dos)
                Case 3 : Return (My.Resources.tres)
                Case 4 : Return (My.Resources.cuatro)
                Case 5 : Return (My.Resources.cinco)
                Case 6 : Return (My.Resources.seis)
                Case 7 : Return (My.Resources.siete)
                Case 8 : Return (My.Resources.ocho)
                Case 9 : Return (My.Resources.nueve)
            End Select
            Return ""
        End Function

    End Class

    Public Class English
        ''' <summary>
        ''' Grouping follows the Spanish version, with three differences: the thousand word is
        ''' joined with a comma or space, a thousands group of 1 still gets its digit words, and
        ''' milNominal is rewritten at the end.
        ''' </summary>
        Public Shared Function Num2Txt(ByVal number As String) As String
            Dim NumbersGroup As String = ""
            Dim words As String = ""
            Dim HaveThousand As Boolean
            Dim GrupoCount As Integer
            Dim scaleName As String

            NumbersGroup = NumbersGroup.PadLeft(3 - number.Length Mod 3) & number
            If NumbersGroup.Length < 4 Then
                Dim n As Integer
                Integer.TryParse(NumbersGroup, n)
                words = If(n < 10, (UnitsToText(n, False)), (ThreeDigitsToText(n)))
            Else
                GrupoCount = 0
                NumbersGroup = Space(30) & NumbersGroup
                For i = NumbersGroup.Length To 1 Step -3
                    If NumbersGroup.Substring(i - 3, 3) = My.Resources.asd Then Exit For
                    HaveThousand = False

                    Select Case GrupoCount
                        Case 1, 3, 5, 7, 9, 11, 13, 15, 17, 19
                            ' Uses the comma resource when lower groups already produced text,
                            ' otherwise a space.
                            If CInt(NumbersGroup.Substring(NumbersGroup.Length - (GrupoCount * 3) - 3, 3)) <> 0 Then words = My.Resources.thousand1 & If(words <> "", My.Resources.comma, My.Resources.space) & words
                            HaveThousand = True

                        Case 2, 4, 6, 8, 10, 12, 14, 16, 18
                            scaleName = My.Resources.millions
                            Select Case GrupoCount
                                Case 2
                                    scaleName = My.Resources.volrillones & scaleName
                                Case 4
                                    scaleName = My.Resources.Billones & scaleName
                                Case 6
                                    scaleName = My.Resources.trillones & scaleName
                                Case 8
                                    scaleName = My.Resources.cuatrillones & scaleName
                                Case 10
                                    scaleName = My.Resources.quintillones & scaleName
                                Case 12
                                    scaleName = My.Resources.sextillones & scaleName
                                Case 14
                                    scaleName = My.Resources.septillones & scaleName
                                Case 16
                                    scaleName = My.Resources.octillones & scaleName
                                Case 18
                                    scaleName = My.Resources.nonillones & scaleName
                            End Select
                            ' Uses the same six-character window as the Spanish version, but with
                            ' the plural1 suffix.
                            If CInt(NumbersGroup.Substring(NumbersGroup.Length - (GrupoCount * 3) - 5 - 1, 6)) > 1 Then
                                scaleName &= My.Resources.plural1
                            ElseIf CInt(NumbersGroup.Substring(NumbersGroup.Length - (GrupoCount * 3) - 5 - 1, 6)) = 0 Then
                                scaleName = ""
                            End If
                            words = scaleName & My.Resources.space & words
                    End Select

                    ' A space joins the new group only when words is non-empty, so the rightmost
                    ' group leaves no trailing separator.
                    words = ((ThreeDigitsToText(CInt(NumbersGroup.Substring(i - 3, 3)))) + If(words <> "", My.Resources.space & words, ""))
                    GrupoCount += 1
                Next
            End If
            words = words.Trim

            While words.IndexOf(My.Resources.space1) <> -1
                words = words.Replace(My.Resources.space1, My.Resources.space)
            End While

            ' Runs before ProperCase, so it matches the lowercase joined text.
            words = words.Replace(My.Resources.milNominal, My.Resources.NMil)
            words = StrConv(words, VbStrConv.ProperCase)

            Return words
        End Function

        ''' <summary>
        ''' Only reached for three-digit values, whose first digit is never 0, since the group is
        ''' passed as an Integer.
        ''' </summary>
        Private Shared Function HundredsToText(ByVal digit As Integer) As String
            Return (UnitsToText(digit, False) & My.Resources.nominalMill)
        End Function

        ''' <summary>
        ''' isTens chooses between the tens list and the teen list; digit 0 gives empty text in the
        ''' tens list and zero1 in the other.
        ''' </summary>
        Private Shared Function TensToText(ByVal digit As Integer, ByVal isTens As Boolean) As String
            Dim result As String = ""
            Select Case digit
                Case 0 : If Not isTens Then result = My.Resources.zero1
                Case 1 : result = If(isTens, My.Resources.zero1, My.Resources.ten)
                Case 2 : result = If(isTens, My.Resources.twent, My.Resources.eleven)
                Case 3 : result = If(isTens, My.Resources.thirt, My.Resources.twelv)
                Case 4 : result = If(isTens, My.Resources.fourt, My.Resources.thirteen)
                Case 5 : result = If(isTens, My.Resources.fift, My.Resources.fourt1)
                Case 6 : result = If(isTens, My.Resources.sixt, My.Resources.fift1)
                Case 7 : result = If(isTens, My.Resources.sevent, My.Resources.sixt1)
                Case 8 : result = If(isTens, My.Resources.eighty, My.Resources.sevent1)
                Case 9 : result = If(isTens, My.Resources.nint, My.Resources.eight1)
            End Select
            ' A space is appended to any text, so callers join the result without adding one.
            Return If(result <> "", result & My.Resources.space, "")
        End Function

        ''' <summary>
        ''' Zero gives the zero resource only when isLastDigit is False, as in Num2Txt's
        ''' single-digit path.
        ''' </summary>
        Private Shared Function UnitsToText(ByVal digit As Integer, ByVal isLastDigit As Boolean) As String
            Select Case digit
                Case 0 : If Not isLastDigit Then Return My.Resources.zero
                Case 1 : Return (My.Resources.one)
                Case 2 : Return (My.Resources.two)
                Case 3 : Return (My.Resources.three)
                Case 4 : Return (My.Resources.four)
                Case 5 : Return (My.Resources.five)
                Case 6 : Return (My.Resources.six)
                Case 7 : Return (My.Resources.seven)
                Case 8 : Return (My.Resources.eight)
                Case 9 : Return (My.Resources.nine)
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' Walks the digits right to left like the Spanish version, with CurrPos 1, 2 and 3 for
        ''' units, tens and hundreds.
        ''' </summary>
        Private Shared Function ThreeDigitsToText(ByVal number As Integer)
            Dim SNumber As String = number
            Dim CurrPos As Integer = 1
            Dim result As String = ""
            For CharPos As Integer = SNumber.Length To 1 Step -1
                Select Case CurrPos
                    Case 1
                        result = (UnitsToText(CInt(SNumber.Substring(CharPos - 1, 1)), CharPos = SNumber.Length) & result)
                    Case 2
                        ' When the tens digit equals zeroItself, the units digit is read again at
                        ' CharPos and passed with isTens False. Its word replaces the units text
                        ' built in step 1 rather than extending it.
                        If SNumber.Substring(CharPos - 1, 1) = My.Resources.zeroItself Then
                            result = (TensToText(CInt(SNumber.Substring(CharPos - 0, 1)), False))
                        Else
                            ' SNumber.Length >= 2 always holds at this step, so the tens list is
                            ' used; its trailing space separates it from the units word.
                            result = (TensToText(CInt(SNumber.Substring(CharPos - 1, 1)), SNumber.Length >= 2) & result)
                        End If
                    Case 3
                        ' The hundreds text is joined with the comma resource only when lower
                        ' digits produced text, so 300 gives the hundreds text alone.
                        result = (HundredsToText(CInt(SNumber.Substring(CharPos - 1, 1))) & If(result <> "", My.Resources.comma & result, ""))
                End Select
                CurrPos = CurrPos + 1
            Next
            Return result
        End Function

    End Class

End Class
