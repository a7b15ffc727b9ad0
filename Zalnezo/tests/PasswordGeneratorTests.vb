Imports Zalnezo

Public Class PasswordGeneratorTests

    <Fact>
    Public Sub GeneratedPasswordHasLengthAndMinimumOfEachSet()
        ' The minimums add up to 2+2+3+1 = 8 of the 12 characters. The custom minimum of 0 comes
        ' with no custom characters, so the assertions check only lower bounds and the other four
        ' characters may fall in any set.
        Dim pwd = PasswordGenerator.GeneratePassword(12, 2, 2, 3, 1, 0)

        Assert.Equal(12, pwd.Length)
        Assert.True(pwd.Count(Function(c) PasswordGenerator.UppercaseLetters.Contains(c)) >= 2)
        Assert.True(pwd.Count(Function(c) PasswordGenerator.LowercaseLetters.Contains(c)) >= 2)
        Assert.True(pwd.Count(Function(c) PasswordGenerator.Numbers.Contains(c)) >= 3)
        Assert.True(pwd.Count(Function(c) PasswordGenerator.SpecialCharacters.Contains(c)) >= 1)
    End Sub

    <Fact>
    Public Sub SetsWithNegativeMinimumAreNotUsed()
        ' A negative minimum turns a set off, while 0 keeps it on with no minimum. Here only the
        ' digit set has a non-negative minimum, so all 40 characters must be digits.
        Dim pwd = PasswordGenerator.GeneratePassword(40, -1, -1, 0, -1, -1)

        Assert.Equal(40, pwd.Length)
        Assert.True(pwd.All(Function(c) PasswordGenerator.Numbers.Contains(c)))
    End Sub

    <Fact>
    Public Sub CustomCharactersAreUsedOnlyWhenGiven()
        Assert.True(PasswordGenerator.GeneratePassword(20, -1, -1, -1, -1, 1, "#").All(Function(c) c = "#"c))
        ' The custom set is the only one turned on, but no custom characters are passed, so
        ' nothing can be drawn and the result is an empty string.
        Assert.Equal(String.Empty, PasswordGenerator.GeneratePassword(20, -1, -1, -1, -1, 1))
        ' A length of 0 gives an empty string even though every minimum is 1, so the minimums do
        ' not lengthen the result.
        Assert.Equal(String.Empty, PasswordGenerator.GeneratePassword(0, 1, 1, 1, 1, 1))
    End Sub

End Class
