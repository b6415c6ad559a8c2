''' <summary>
''' Checks that both password scrambles of BRADEZASecurity give the original text back. The plain
''' scramble stores the first character shifted by 80, so "S" (code 83) is stored as code 163, and
''' it rejects "é" with an ArgumentException. The multi-language scramble also round-trips Cyrillic
''' and the euro sign.
''' </summary>
Public Class PasswordScrambleTests

    <Fact>
    Public Sub PlainScrambleRoundTrips()
        Dim s As New Global.BRADEZASecurity.BRADEZASecurity()
        Dim stored As String = s.EncryptPassword("Secret42")
        Assert.Equal(Chr(Asc("S"c) + 80), stored.Chars(0))
        Assert.Equal("Secret42", s.DecryptPassword(stored))
        Assert.Throws(Of ArgumentException)(Function() s.EncryptPassword("pé"))
    End Sub

    <Fact>
    Public Sub MultiLanguageScrambleIsReversedShiftedAndWrapped()
        Dim s As New Global.BRADEZASecurity.BRADEZASecurity()
        Dim stored As String = s.EncryptPasswordMultiLang("abc")
        Assert.Equal("/edcf", stored)
        Assert.Equal("abc", s.DecryptPasswordMultiLang(stored))
        Assert.Equal("Жю€é", s.DecryptPasswordMultiLang(s.EncryptPasswordMultiLang("Жю€é")))
    End Sub

End Class

Public Class GeneralHelperTests

    <Fact>
    Public Sub GetServerDateWritesMonthNameDayAndYear()
        ' The month comes out as its three-letter name, and the day has no leading zero.
        Assert.Equal("Mar 5, 2024", BRADEZAGeneral.GetServerDate(New Date(2024, 3, 5)))
        ' DBNull and text that is not a date both give an empty string.
        Assert.Equal("", BRADEZAGeneral.GetServerDate(DBNull.Value))
        Assert.Equal("", BRADEZAGeneral.GetServerDate("not a date"))
    End Sub

    <Fact>
    Public Sub GetFileNameTakesThePartAfterTheLastBackslash()
        Assert.Equal("b.txt", BRADEZAGeneral.GetFileName("C:\a\b.txt"))
        Assert.Equal("plain.txt", BRADEZAGeneral.GetFileName("plain.txt"))
        ' A path that ends in a backslash has nothing after it, so the result is empty.
        Assert.Equal("", BRADEZAGeneral.GetFileName("C:\a\"))
        Assert.Equal("", BRADEZAGeneral.GetFileName(Nothing))
    End Sub

    <Fact>
    Public Sub IsNumberAcceptsOnlyNumbers()
        Assert.True(BRADEZAGeneral.IsNumber("12.5"))
        Assert.False(BRADEZAGeneral.IsNumber("12a"))
    End Sub

End Class
