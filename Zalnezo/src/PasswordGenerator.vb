Public Class PasswordGenerator
    Private Shared m_UppercaseLetters() As Char
    Private Shared m_LowercaseLetters() As Char
    Private Shared m_Numbers() As Char
    Private Shared m_SpecialCharacters() As Char


    ''' <summary>
    ''' Generates a password using the specified character sets and criteria. Sets with negative length requirements are not used. Uses cryographically secure random numbers.
    ''' </summary>
    Public Shared Function GeneratePassword(ByVal length As Integer,
                                            ByVal minUppercase As Integer,
                                            ByVal minLowercase As Integer,
                                            ByVal minNumbers As Integer,
                                            ByVal minSpecialChars As Integer,
                                            ByVal minCustomChars As Integer,
                                            Optional ByVal customCharacters As String = "") As String
        ' no reason to make an empty password.
        If length < 1 Then Return String.Empty

        ' for all negative lengths, setup such that they have no effect
        If minCustomChars > -1 AndAlso customCharacters.Length = 0 Then
            minCustomChars = -1
        End If

        ' no reason to make a test if all length specs are -1
        If minUppercase < 0 AndAlso minLowercase < 0 AndAlso minNumbers < 0 AndAlso minSpecialChars < 0 AndAlso minCustomChars < 0 Then Return String.Empty

        Dim customChars As Char() = customCharacters.ToCharArray()
        Dim unusedLength As Integer = length
        Dim pwdChars As New List(Of Char)()
        Dim ptr As Integer

        Dim rand As Byte

        ' create the minimum mandatory characters.
        For nUpper As Integer = 1 To minUppercase
            Do
                rand = GetRandomByte()
            Loop While rand > MaxUnbiasedByteValue(UppercaseLetters.Length)
            pwdChars.Add(UppercaseLetters(rand Mod UppercaseLetters.Length))
            unusedLength -= 1
        Next nUpper


        For nLower As Integer = 1 To minLowercase
            Do
                rand = GetRandomByte()
            Loop While rand > MaxUnbiasedByteValue(LowercaseLetters.Length)
            pwdChars.Add(LowercaseLetters(rand Mod LowercaseLetters.Length))
            unusedLength -= 1
        Next nLower


        For nNumber As Integer = 1 To minNumbers
            Do
                rand = GetRandomByte()
            Loop While rand > MaxUnbiasedByteValue(Numbers.Length)
            pwdChars.Add(Numbers(rand Mod Numbers.Length))
            unusedLength -= 1
        Next nNumber

        For nSpecial As Integer = 1 To minSpecialChars
            Do
                rand = GetRandomByte()
            Loop While rand > MaxUnbiasedByteValue(SpecialCharacters.Length)
            pwdChars.Add(SpecialCharacters(rand Mod SpecialCharacters.Length))
            unusedLength -= 1
        Next nSpecial

        For nCustom As Integer = 1 To minCustomChars
            Do
                rand = GetRandomByte()
            Loop While rand > MaxUnbiasedByteValue(customChars.Length)
            pwdChars.Add(customChars(rand Mod customChars.Length))
            unusedLength -= 1
        Next nCustom

        ' schuffle these minimum characters into the rest of them
        If unusedLength > 0 Then

            ' sets up the pool of characters to use for the rest of the characters
            Dim allChars As New List(Of Char)()

            If minUppercase > -1 Then
                allChars.AddRange(UppercaseLetters)
            End If

            If minLowercase > -1 Then
                allChars.AddRange(LowercaseLetters)
            End If

            If minNumbers > -1 Then
                allChars.AddRange(Numbers)
            End If

            If minSpecialChars > -1 Then
                allChars.AddRange(SpecialCharacters)
            End If

            If minCustomChars > -1 Then
                allChars.AddRange(customChars)
            End If

            For nChar As Integer = 1 To unusedLength
                Do
                    rand = GetRandomByte()
                Loop While rand > MaxUnbiasedByteValue(allChars.Count)
                pwdChars.Add(allChars(rand Mod allChars.Count))
            Next nChar
        End If

        ' schuffle the characters
        Dim pwd As New System.Text.StringBuilder()
        While pwdChars.Count <> 1
            ptr = GetRandomByte() Mod pwdChars.Count
            pwd.Append(pwdChars(ptr))
            pwdChars.RemoveAt(ptr)
        End While
        pwd.Append(pwdChars(0))
        Return pwd.ToString()
    End Function

#Region "GenerateSecurePassword Utility Functions"

    ''' <summary>
    ''' Uses RNGCryptoServiceProvider to generate a random byte.
    ''' </summary>
    Public Shared Function GetRandomByte() As Byte
        Dim buffer(0) As Byte
        Using rand As New System.Security.Cryptography.RNGCryptoServiceProvider()
            rand.GetBytes(buffer)
        End Using

        Return buffer(0)
    End Function

    ''' <summary>
    ''' The maximum random number up to which random numbers can be used without introducing modulo bias.
    ''' </summary>
    ''' <remarks>
    ''' If you take over /*all*/ possible random numbers from getRandomByte() and then use modulo,
    ''' the lower numbers can result in disproportionally high chances to be selected since the higher 
    ''' numbers do not divide cleanly into the setLength (unless setLength is a power of two). This results
    ''' in easier-to-guess passwords as not all possible combinations would occur with the same probability.
    ''' </remarks>
    Public Shared Function MaxUnbiasedByteValue(ByVal setLength As Integer) As Integer
        If setLength > 256 OrElse setLength < 0 Then
            Return 0
        End If

        Dim maxVal As Integer = setLength

        While maxVal + setLength <= 256
            maxVal += setLength
        End While

        Return maxVal - 1
    End Function


#End Region

    Public Shared ReadOnly Property UppercaseLetters() As Char()
        Get
            If m_UppercaseLetters Is Nothing Then
                m_UppercaseLetters = "ABCDEFGHIJKLMNOPQRSTUVWXYZ".ToCharArray()
            End If
            Return m_UppercaseLetters
        End Get
    End Property

    Public Shared ReadOnly Property LowercaseLetters() As Char()
        Get
            If m_LowercaseLetters Is Nothing Then
                m_LowercaseLetters = "abcdefghijklmnopqrstuvwxyz".ToCharArray()
            End If
            Return m_LowercaseLetters
        End Get
    End Property

    Public Shared ReadOnly Property Numbers() As Char()
        Get
            If m_Numbers Is Nothing Then
                m_Numbers = "1234567890".ToCharArray()
            End If
            Return m_Numbers
        End Get
    End Property
    Public Shared ReadOnly Property SpecialCharacters() As Char()
        Get
            If m_SpecialCharacters Is Nothing Then
                m_SpecialCharacters = "`~!@#$%^&*()-_=+[]{};:'"",.<>/\?|".ToCharArray()
            End If
            Return m_SpecialCharacters
        End Get
    End Property

End Class
