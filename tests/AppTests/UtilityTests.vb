Imports System.Globalization
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Xunit

Public Class UtilityTests
    ' Convert pads words with spaces here and there; the rules are about the words.
    Private Shared Function Words(ByVal s As String) As String
        ' Collapses every whitespace run to one space after trimming, so "  сто  и  пет лв. "
        ' compares equal to "сто и пет лв.".
        Return Regex.Replace(s.Trim(), "\s+", " ")
    End Function

    <Theory>
    <InlineData(25, "двадесет и пет лв.")>
    <InlineData(105, "сто и пет лв.")>
    <InlineData(120, "сто и двадесет лв.")>
    <InlineData(345, "триста четиридесет и пет лв.")>
    <InlineData(1000, "хиляда лв.")>
    <InlineData(22000, "двадесет и две хиляди лв.")>
    <InlineData(21000, "двадесет и една хиляди лв.")>
    <InlineData(120000, "сто и двадесет хиляди лв.")>
    <InlineData(2345, "две хиляди и триста четиридесет и пет лв.")>
    <InlineData(1002000, "един милион и две хиляди лв.")>
    <InlineData(1000005, "един милион и пет лв.")>
    <InlineData(2000000, "два милиона лв.")>
    <InlineData(12.29, "дванадесет лв. 29 ст.")>
    Public Sub ConvertWritesBulgarianWords(ByVal num As Double, ByVal words As String)
        ' The second argument 2 gives the Bulgarian wording expected here and 1 the English below;
        ' the unit and sub-unit labels are passed in. The fraction is written as digits after the
        ' unit, so 12.29 becomes "дванадесет лв. 29 ст.".
        Assert.Equal(words, Me.Words(altaNo.utility.Convert(num, 2, "лв.", "ст.")))
    End Sub

    <Theory>
    <InlineData(13, "thirteen leva")>
    <InlineData(120, "one hundred twenty leva")>
    <InlineData(21000, "twenty one thousand leva")>
    <InlineData(2345678.9, "two million three hundred forty five thousand six hundred seventy eight leva 90 st")>
    Public Sub ConvertWritesEnglishWords(ByVal num As Double, ByVal words As String)
        ' The fraction is always given two digits, so 2345678.9 ends in "90 st" rather than "9
        ' st".
        Assert.Equal(words, Me.Words(altaNo.utility.Convert(num, 1, "leva", "st")))
    End Sub

    <Theory>
    <InlineData("два и два", "две и две")>
    <InlineData("пет", "пет")>
    Public Sub StrtranReplacesEveryMatch(ByVal text As String, ByVal result As String)
        ' Both occurrences are replaced ("два и два" gives "две и две"), and text with no match
        ' comes back unchanged ("пет").
        Assert.Equal(result, altaNo.utility.STRTRAN(text, "два", "две"))
    End Sub

    <Fact>
    Public Sub StrdosMovesCyrillicOf1251ToTheDosCodes()
        ' The input bytes are produced with code page 1251 explicitly, so the test does not depend
        ' on the machine's default encoding.
        Dim bytes = Text.Encoding.GetEncoding(1251).GetBytes("Аая1")
        Assert.Equal(New Byte() {&H80, &HA0, &HBF, &H31}, CType(altaNo.utility.strdos(bytes), Byte()))
    End Sub

    <Fact>
    Public Sub ComposeDateReadsDayMonthYearAndRejectsAnImpossibleDate()
        ' The current culture is saved so the Finally block can restore it; compose_date reads
        ' dates through the thread culture.
        Dim saved = Thread.CurrentThread.CurrentCulture
        Dim bg = CultureInfo.CreateSpecificCulture("bg-BG")
        ' The pattern is day-first with "." as separator, so "5", "3", "2021" must come out as 5
        ' March 2021.
        bg.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
        bg.DateTimeFormat.DateSeparator = "."
        Thread.CurrentThread.CurrentCulture = bg
        Try
            Assert.Equal(New Date(2021, 3, 5), altaNo.utility.compose_date("5", "3", "2021"))
            ' 31 February cannot exist, and compose_date reports it as an InvalidCastException
            ' rather than rolling into March.
            Assert.Throws(Of InvalidCastException)(Function() altaNo.utility.compose_date("31", "2", "2021"))
        Finally
            ' Restoring in Finally keeps the bg-BG settings from leaking into later tests on the
            ' same thread, even when an assertion fails.
            Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Sub
End Class
