Imports System.Globalization
Imports System.Threading

''' <summary>The rules the copy rests on, as the comments in ModMain state them.</summary>
Public Class ModMainTests

    ''' <summary>
    ''' A field is the text before its separator, trimmed, and the separator matches in any case:
    ''' "&lt;P&gt;" ends field 1. A last field without its separator, or text with no separator at
    ''' all, gives "".
    ''' </summary>
    <Fact>
    Public Sub GetStrFromMasTakesFieldsEndedBySeparator()
        Assert.Equal("b", GetStrFromMas("a;b;c;", 2, ";"))
        Assert.Equal("a", GetStrFromMas(" a ;b;", 1, ";"))
        Assert.Equal("y", GetStrFromMas("x<P>y<p>", 2, "<p>"))
        Assert.Equal("", GetStrFromMas("a;b;c", 3, ";"))
        Assert.Equal("", GetStrFromMas("abc", 1, ";"))
    End Sub

    <Fact>
    Public Sub PathsLoseTheirLastPart()
        ' Both functions drop the part after the last backslash. MakePathLine gives "" when there
        ' is no backslash.
        Assert.Equal("C:\Prog", MakeFolder("C:\Prog\app.exe"))
        Assert.Equal("C:\a\b", MakeFolder("C:\a\b\c.txt"))
        Assert.Equal("C:\a", MakePathLine("C:\a\b.txt"))
        Assert.Equal("", MakePathLine("b.txt"))
    End Sub

    <Fact>
    Public Sub MakeDateInTextReadsTheRussianShortDate()
        ' Under ru-RU the result is year, month, day, hour and minute, each zero-padded, so 9:07
        ' becomes 0907. The culture is restored in Finally so later tests keep their own.
        Dim culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("ru-RU")
        Try
            Assert.Equal("202403050907", MakeDateInText(New Date(2024, 3, 5, 9, 7, 0)))
            Assert.Equal("202412251430", MakeDateInText(New Date(2024, 12, 25, 14, 30, 0)))
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
