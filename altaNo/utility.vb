''' <summary>
''' Spells amounts in words in English (1) or Bulgarian (2) and provides small string, byte and date
''' helpers. Convert splits a rounded amount into three-digit million, thousand and unit groups and
''' has HDE spell each group. It joins them with the language's connective and appends the two unit
''' names passed in for the whole and fractional parts. STRTRAN corrects word forms in Convert's
''' output.
''' </summary>
Public Module [utility]
    ' Purpose : Convert Numeric value to BulgEng Letters

    Function Convert(ByVal num As Double, ByVal EngBul As Integer, ByVal mVal As String, ByVal nVal As String) As String

        ' num double value to convert
        ' EngBul 1-EnglishLanguage, 2-BulgarianLanguage
        ' mVal Mutiplier value
        ' nVal sub - Multiplier

        Static aMill(2, 2) As String
        Dim sMpart As String
        num = Math.Round(num, 2)
        aMill(1, 1) = "million "
        aMill(1, 2) = "thousand "
        aMill(2, 1) = "милиона "
        aMill(2, 2) = "хиляди "
        Dim andString As String = ""
        If EngBul = 2 Then
            andString = "и "
        Else
            andString = " "
        End If
        Dim mString As String = ""
        ' Ten integer digits are padded, e.g. 1234567.89 gives 0001234567.89; characters 2-4, 5-7
        ' and 8-10 become millions 1, thousands 234 and units 567, and the first digit is never
        ' read.
        Dim numString As String = Format(num, "0000000000.00")
        Dim millValue As Double = Val(Mid(numString, 2, 3))
        Dim thousValue As Double = Val(Mid(numString, 5, 3))
        Dim restValue As Double = Val(Mid(numString, 8, 3))
        If millValue <> 0 Then
            If EngBul = 2 And millValue = 1 Then
                mString = "един милион "
            Else
                mString = HDE(millValue, EngBul) + " " + aMill(EngBul, 1)
            End If
        End If
        ' The connective goes only before the last non-zero group: between millions and thousands
        ' when the units are zero, otherwise before the units below.
        If millValue <> 0 And thousValue <> 0 And restValue = 0 Then
            mString = mString + andString
        End If
        If thousValue <> 0 Then
            If EngBul = 2 And thousValue = 1 Then
                mString = mString + "хиляда "
            Else
                sMpart = HDE(thousValue, EngBul)
                mString = mString + sMpart + " " + aMill(EngBul, 2)
                ' HDE yields два and един, which are rewritten to две and една in front of хиляди,
                ' e.g. for 2000 or 21000.
                mString = STRTRAN(mString, "два хиляди", "две хиляди")
                mString = STRTRAN(mString, "един хиляди", "една хиляди")
            End If
        End If
        If (thousValue <> 0 Or millValue <> 0) And restValue <> 0 Then
            mString = mString + andString
        End If
        If restValue <> 0 Then
            mString = mString + HDE(restValue, EngBul)
        End If
        If Mid(mString, 1, 2) = " и" Then Mid(mString, 1, 2) = ""

        ' millValue is reused for the fraction in hundredths: 1234567.89 gives about 89, and
        ' rounding before the "00" format removes floating-point residue.
        millValue = (num - Fix(num)) * 100  ' it becomes MMValue
        If millValue > 0.001 Then
            mString = mString + " " & mVal & " "
            mString = mString + Format(Math.Round(millValue, 2), "00") + "  " + nVal
            ' if yes Then we print this too, else we don't
        Else
            mString = mString + " " + mVal
        End If
        Convert = mString

        ' with uses of minor changes (m) or (mVal) and (n) or (nVal) and
        ' the order of their appearance in the calculation of lNval or lMVAl
        ' you can USE this function for Multiplier value xxxx.xx -> EURO + Centi
        ' or little adjustments for print reports with checks
        ' value can be upleted to billions ... or more
    End Function

    ''' <summary>
    ''' Spells a whole number from 0 to 999, as Convert's groups are, in language EB; 0 gives an
    ''' empty string. The static tables are indexed by language row and digit column, and are
    ''' refilled on every call.
    ''' </summary>
    Function HDE(ByVal num As Double, ByVal EB As Integer) As String
        Static aOnesE(2, 0 To 19) As Object
        Static aTens(2, 0 To 9) As Object
        Static aHundreds(2, 0 To 9) As Object
        Dim arrB(), arrE(), arrL(), arrT(), arrHE(), arrHD() As Object
        Dim idx, cHunds, cTens, cOnes, nNum As Integer
        arrE = New Object() {"one", "two", "three", "four", "five", _
    "six", "seven", "eight", "nine", "ten", "eleven", _
    "twelve", "thirteen", "fourteen", "fifteen", _
    "sixteen", "seventeen", "eighteen", "nineteen"}
        arrB = New Object() {"един", "два", "три", "четири", "пет", _
    "шест", "седем", "осем", "девет", "десет", _
    "единадесет", "дванадесет", "тринадесет", "четиринадесет", _
    "петнадесет", "шестнадесет", "седемнадесет", _
    "осемнадесет", "деветнадесет"}
        For idx = 1 To 19
            aOnesE(1, idx) = arrE(idx - 1)
        Next
        For idx = 1 To 19
            aOnesE(2, idx) = arrB(idx - 1)
        Next

        arrL = New Object() {"ten ", "twenty ", "thirty ", "forty ", _
       "fifty ", "sixty ", "seventy ", "eighty ", "ninety "}
        arrT = New Object() {"десет", "двадесет", "тридесет", "четиридесет", _
   "петдесет", "шестдесет", "седемдесет", "осемдесет", _
    "деветдесет"}
        For idx = 1 To 9
            aTens(1, idx) = arrL(idx - 1)
        Next
        For idx = 1 To 9
            aTens(2, idx) = arrT(idx - 1)
        Next
        arrHE = New Object() {"one hundred ", "two hundred ", "three hundred ", "four hundred ", _
     "five hundred ", "six hundred ", "seven hundred ", "eight hundred ", "nine hundred "}
        arrHD = New Object() {"сто", "двеста", "триста", "четиристотин", _
   "петстотин", "шестстотин", "седемстотин", "осемстотин", _
    "деветстотин"}
        For idx = 1 To 9
            aHundreds(1, idx) = arrHE(idx - 1)
        Next
        For idx = 1 To 9
            aHundreds(2, idx) = arrHD(idx - 1)
        Next
        Dim nString As String = ""
        ' For example, 234 splits into cHunds 2, nNum 34, cTens 3 and cOnes 4.
        nNum = num Mod 100
        cHunds = Int(num / 100)
        cTens = Int(nNum / 10)
        cOnes = nNum Mod 10
        If cHunds <> 0 Then
            nString = aHundreds(EB, cHunds)
        End If
        ' From 20 up the tens word is added. In Bulgarian the last word is joined by и, so 234
        ' gives двеста тридесет и четири and 120 gives сто и двадесет; English 234 gives two
        ' hundred  thirty four.
        If nNum >= 20 Then ' two or more
            If cOnes = 0 Then
                If cHunds <> 0 And EB = 2 Then
                    nString = nString + " и " + aTens(EB, cTens)
                Else
                    nString = nString + aTens(EB, cTens)
                End If
            Else
                nString = nString + " " + aTens(EB, cTens)
                If EB = 1 Or nString = "" Then
                    'singular
                    nString = nString + aOnesE(EB, cOnes)
                Else
                    'plural
                    nString = nString + " и " + aOnesE(EB, cOnes)
                End If
            End If
        End If
        ' Values 1 to 19 after a hundreds word are joined with и in Bulgarian, e.g. 105 gives сто
        ' и пет; English just appends, giving one hundred five.
        If nNum > 0 And nNum < 20 Then
            'bellow 20
            If EB = 1 Or nString = "" Then
                'singular
                nString = nString + aOnesE(EB, nNum)
            Else
                'plural
                nString = nString + " и " + aOnesE(EB, nNum)
            End If
        End If
        HDE = nString
    End Function
    ' замества всички букви InChar с Неговия негативен OutChar 
    Function STRTRAN(ByVal InText As String, ByVal InChar As String, ByVal OutChar As String) As String
        Dim pos As Integer
        Dim offset As Integer
        Dim inLen As Integer
        inLen = Len(InChar)
        offset = 1
        ' Mid assignment overwrites characters in place without changing the length, so the
        ' replacement is exact only when both strings are the same length, as in Convert's calls.
        ' Each new search starts one character after the last match.
        pos = InStr(offset, InText, InChar)
        Do While pos > 0
            Mid(InText, pos, inLen) = OutChar
            offset = pos + 1
            pos = InStr(offset, InText, InChar)
        Loop
        Return InText
    End Function
    Function strdos(ByVal m_text As Array)
        Dim i As Integer, l As Integer
        l = m_text.GetLength(0) - 1
        For i = 0 To l
            ' Elements of 192 or more drop by 64 (200 becomes 136), and smaller ones are kept; the
            ' array is a reference, so the caller's array is changed as well as returned.
            If m_text(i) >= 192 Then
                m_text(i) = m_text(i) - 64
            End If
        Next
        strdos = m_text
    End Function
    Function compose_date(ByVal m_day As String, ByVal m_month As String, ByVal m_year As String) As Date
        ' The parts are joined as day.month.year, and the implicit String-to-Date conversion
        ' parses that text under the current culture's rules.
        compose_date = m_day + "."c + m_month + "."c + m_year
    End Function
End Module
