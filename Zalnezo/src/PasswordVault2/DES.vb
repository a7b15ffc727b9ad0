Namespace PasswordVault2
    ''' <summary>
    ''' Holds shared helpers that test a set of keys against a stored verification block and stretch
    ''' a key to eight characters. All DES work is passed to DES, which handles bits as strings of
    ''' "0" and "1" characters.
    ''' </summary>
    Public Class File
        ''' <summary>
        ''' Returns True only when decrypting verificationString, a 64-character bit string, gives
        ''' the eight characters "12345678". Mode 1 uses key1 alone, and any other mode value uses
        ''' all three keys. Each key is turned into bits by Bin and reversed by Invert before use.
        ''' </summary>
        Public Shared Function CheckKeys(ByVal key1 As String, ByVal key2 As String, ByVal key3 As String, ByVal encryptMode As Integer, ByVal verificationString As String) As Boolean
            If encryptMode = 1 Then
                ' Single decryption with key1; WordDec turns the 64 resulting bits back into eight
                ' characters for the comparison.
                If DES.WordDec(DES.Decrypt(verificationString, DES.Invert(DES.Bin(key1)))) = "12345678" Then
                    Return True
                Else
                    Return False
                End If
            Else
                ' The calls run from the innermost outward: decrypt with key3, encrypt with key2,
                ' then decrypt with key1. This undoes a block made by encrypting with key1,
                ' decrypting with key2 and encrypting with key3, so swapping key1 and key3 gives a
                ' different result.
                If DES.WordDec(DES.Decrypt(DES.Encrypt(DES.Decrypt(verificationString, DES.Invert(DES.Bin(key3))), DES.Invert(DES.Bin(key2))), DES.Invert(DES.Bin(key1)))) = "12345678" Then
                    Return True
                Else
                    Return False
                End If
            End If
        End Function
        ''' <summary>
        ''' Spreads the key's bits seven to a byte and sets the last bit of every byte to 1. A
        ''' 7-character key's 56 bits become 64 bits, returned as 8 characters.
        ''' </summary>
        Public Shared Function KeyLengthen(ByVal key As String) As String
            ' With fewer than 7 characters, a later Insert index passes the builder's length and
            ' StringBuilder throws ArgumentOutOfRangeException. With more, WordDec keeps only the
            ' first 64 bits.
            Dim tmp As New System.Text.StringBuilder(DES.Bin(key))
            For i = 1 To 7
                ' Each insert goes into the already grown builder at zero-based index 7, 15, ...,
                ' 55, so a "1" follows every seven original bits. For example, after the first
                ' pass the original eighth bit sits at index 8.
                tmp = tmp.Insert(i * 8 - 1, "1")
            Next i

            ' The appended "1" fills index 63 and completes the eighth byte when the key had
            ' exactly 56 bits.
            KeyLengthen = DES.WordDec(tmp.ToString & "1")
        End Function
        ''' <summary>
        ''' Pseudo-hash of a key: the key's bits are encrypted with a fixed DES key and returned as an 8-character string.
        ''' </summary>
        ''' <param name="key"></param>
        ''' <returns></returns>
        Public Shared Function KeyHash(ByVal key As String) As String

            ' Unlike in CheckKeys, the key bits are used here without Invert. IP reads only
            ' positions 1 to 64, so characters past the eighth do not change the result.
            KeyHash = DES.WordDec(DES.Encrypt(DES.Bin(key), "0101101000110010111001101011111001101101101000100010001111110100"))

        End Function
    End Class
    ''' <summary>
    ''' Implements DES on text: every block, key and intermediate value is a String of "0"/"1"
    ''' characters, with position 1 as the leftmost bit. Encrypt and Decrypt each take a 64-bit
    ''' block and a 64-bit key string and return 64 bits. The round key is rebuilt from the full key
    ''' on every call to f.
    ''' </summary>
    Public Class DES
#Region "Support Functions"
        ''' <summary>
        ''' Converts each character to eight bits, most significant first, from its Asc code. For
        ''' example, "A" (65) gives "01000001", and an empty string gives "".
        ''' </summary>
        Friend Shared Function Bin(ByVal stringAscii As String) As String
            Const cCharBits As Integer = 8
            Dim aChar As String
            Dim aCode As Byte
            Dim aBit As Integer
            Dim aBin As String
            Dim ctr As Integer
            Bin = ""
            For ctr = 1 To Len(stringAscii)
                aChar = Mid$(stringAscii, ctr, 1)
                aCode = Asc(aChar)
                aBin = ""
                For aBit = cCharBits - 1 To 0 Step -1
                    ' Subtracts powers of two from 128 down to 1, writing one bit per step.
                    If aCode >= 2 ^ aBit Then
                        aBin = aBin & "1"
                        aCode = aCode - (2 ^ aBit)
                    Else
                        aBin = aBin & "0"
                    End If
                Next aBit
                Bin = Bin & aBin
            Next ctr
        End Function

        ''' <summary>
        ''' XORs two bit strings position by position. The length of input1 sets the output length,
        ''' and a missing position in input2 counts as 0 because Val of "" is 0.
        ''' </summary>
        Private Shared Function BitwiseAdd(ByVal input1 As String, ByVal input2 As String) As String
            Dim i As Integer
            BitwiseAdd = ""
            For i = 1 To Len(input1)
                ' Format with an empty format string writes the 0 or 1 result as a single digit.
                BitwiseAdd = BitwiseAdd & Format(CInt(Val(Mid(input1, i, 1))) Xor CInt(Val(Mid(input2, i, 1))), "")
            Next i
        End Function

        ''' <summary>
        ''' Reads a bit string most significant bit first and counts only "1" characters. For
        ''' example, "1101" gives 8+4+1 = 13.
        ''' </summary>
        Private Shared Function Dec(ByVal inputBin As String) As Integer
            Dim ndex As Integer
            Dec = 0
            For ndex = 1 To Len(inputBin)
                ' ndex walks leftward from the last character, so the character at step ndex
                ' carries weight 2^(ndex-1).
                If Mid(inputBin, Len(inputBin) - (ndex - 1), 1) = "1" Then Dec = Dec + 2 ^ (ndex - 1)
            Next ndex
        End Function

        ''' <summary>
        ''' Reverses the string so the first bit becomes the last. CheckKeys applies this to every
        ''' key before Encrypt or Decrypt.
        ''' </summary>
        Friend Shared Function Invert(ByVal inputBin As String) As String
            Invert = ""
            For i As Integer = Len(inputBin) To 1 Step -1
                Invert = Invert & Mid(inputBin, i, 1)
            Next
        End Function

        ''' <summary>
        ''' Turns the first 64 bits into exactly eight characters of eight bits each, through Dec
        ''' and Chr. For 8-character input it undoes Bin.
        ''' </summary>
        Friend Shared Function WordDec(ByVal inputBin As String) As String
            WordDec = ""
            For i = 0 To 7
                WordDec = WordDec & Chr(Dec(Mid(inputBin, i * 8 + 1, 8)))
            Next i
        End Function
#End Region
#Region "IP Functions"

        ''' <summary>
        ''' Initial permutation, built eight bits at a time. Each group reads one column of the
        ''' input seen as 8 rows of 8, bottom row first. Output bits 1-32 come only from even input
        ''' positions (58..2, 60..4, 62..6, 64..8), and bits 33-64 come only from odd ones.
        ''' </summary>
        Private Shared Function IP(ByVal inputBin As String) As String
            IP = ""
            For ndex As Integer = 58 To 2 Step -8
                IP = IP & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 60 To 4 Step -8
                IP = IP & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 62 To 6 Step -8
                IP = IP & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 64 To 8 Step -8
                IP = IP & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 57 To 1 Step -8
                IP = IP & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 59 To 3 Step -8
                IP = IP & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 61 To 5 Step -8
                IP = IP & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 63 To 7 Step -8
                IP = IP & Mid(inputBin, ndex, 1)
            Next ndex
        End Function

        ''' <summary>
        ''' Undoes IP. ptr1 is a Byte cursor that alternates +7/+40 steps with -32 steps. The first
        ''' pass reads 40, 8, 48, 16, 56, 24, 64, 32, and each later pass starts one position lower,
        ''' so the last pass reads 33, 1, 41, 9, 49, 17, 57, 25.
        ''' </summary>
        Private Shared Function IPInverse(ByVal inputBin As String) As String
            Dim ptr1 As Byte
            Dim ptr2 As Byte
            IPInverse = ""
            ptr1 = 33
            For ptr2 = 1 To 8
                ' This +7 is applied to the 32 left by the previous pass, so pass two starts at
                ' 39.
                ptr1 = ptr1 + 7
                IPInverse = IPInverse & Mid(inputBin, ptr1, 1)
                ptr1 = ptr1 - 32
                IPInverse = IPInverse & Mid(inputBin, ptr1, 1)
                ptr1 = ptr1 + 40
                IPInverse = IPInverse & Mid(inputBin, ptr1, 1)
                ptr1 = ptr1 - 32
                IPInverse = IPInverse & Mid(inputBin, ptr1, 1)
                ptr1 = ptr1 + 40
                IPInverse = IPInverse & Mid(inputBin, ptr1, 1)
                ptr1 = ptr1 - 32
                IPInverse = IPInverse & Mid(inputBin, ptr1, 1)
                ptr1 = ptr1 + 40
                IPInverse = IPInverse & Mid(inputBin, ptr1, 1)
                ptr1 = ptr1 - 32
                IPInverse = IPInverse & Mid(inputBin, ptr1, 1)
            Next ptr2
        End Function

#End Region
#Region "DES Functions"
        ''' <summary>
        ''' Undoes Encrypt with the same key. After IP the halves are taken swapped, and the rounds
        ''' run from 16 down to 1, so the round keys are used in reverse order.
        ''' </summary>
        Public Shared Function Decrypt(ByVal inputBlock As String, ByVal KEY As String) As String
            Decrypt = String.Empty
            Dim Output As String = String.Empty
            Dim L As String
            Dim R As String
            Dim T As String = String.Empty
            Dim X As Integer

            inputBlock = IP(inputBlock)
            ' Taking L from the right half and R from the left reverses the swap Encrypt makes
            ' before IPInverse.
            L = Right(inputBlock, 32)
            R = Left(inputBlock, 32)

            For X = 16 To 1 Step -1
                T = L
                ' On entry L and R hold round X's halves. This pass recovers L(X-1) = R(X) xor
                ' f(L(X), K(X)), and R(X-1) is the old L(X).
                Output = BitwiseAdd(R, f(L, KEY, X))
                L = Output
                R = T
            Next X

            ' After round 1, Output holds the recovered left half and T the recovered right half,
            ' so joining them and applying IPInverse gives the plaintext bits.
            Decrypt = IPInverse(Output & T)
        End Function
        ''' <summary>
        ''' Expands 32 bits to 48 as eight overlapping groups of six, each sharing its edge bits
        ''' with its neighbours. The ends wrap, so bit 32 starts the result and bit 1 ends it: 1 + 5
        ''' + 6×6 + 5 + 1 = 48.
        ''' </summary>
        Private Shared Function E(ByVal R As String) As String
            E = ""
            With R
                E = Mid(R, 32, 1)

                For ndex As Byte = 1 To 5
                    E = E + Mid(R, ndex, 1)
                Next ndex
                For ndex As Byte = 4 To 9
                    E = E + Mid(R, ndex, 1)
                Next ndex
                For ndex As Byte = 8 To 13
                    E = E + Mid(R, ndex, 1)
                Next ndex
                For ndex As Byte = 12 To 17
                    E = E + Mid(R, ndex, 1)
                Next ndex
                For ndex As Byte = 16 To 21
                    E = E + Mid(R, ndex, 1)
                Next ndex
                For ndex As Byte = 20 To 25
                    E = E + Mid(R, ndex, 1)
                Next ndex
                For ndex As Byte = 24 To 29
                    E = E + Mid(R, ndex, 1)
                Next ndex
                For ndex As Byte = 28 To 32
                    E = E + Mid(R, ndex, 1)
                Next ndex
                E = E + Mid(R, 1, 1)
            End With
        End Function
        ''' <summary>
        ''' Runs sixteen Feistel rounds. Each pass sets the new right half to L xor f(R, round key
        ''' X) and moves the old right half into L.
        ''' </summary>
        Public Shared Function Encrypt(ByVal inputBlock As String, ByVal KEY As String) As String
            Encrypt = String.Empty
            Dim Output As String = String.Empty
            Dim L As String
            Dim R As String
            Dim T As String = String.Empty
            Dim X As Integer

            inputBlock = IP(inputBlock)
            L = Left(inputBlock, 32)
            R = Right(inputBlock, 32)

            For X = 1 To 16
                T = R
                Output = BitwiseAdd(L, f(R, KEY, X))
                L = T
                R = Output
            Next X
            ' Output is R16 and T is L16, so putting Output first swaps the halves before
            ' IPInverse. Decrypt depends on this order.
            inputBlock = Output & T

            Encrypt = IPInverse(inputBlock)
        End Function
        ''' <summary>
        ''' Round function: XOR the expanded half with round key n, then replace each 6-bit slice
        ''' with 4 bits from S. Table 1 handles bits 1-6 through table 8 for bits 43-48, and P then
        ''' permutes the 32 bits.
        ''' </summary>
        Private Shared Function f(ByVal R As String, ByVal K As String, ByVal n As Integer) As String
            ' f serves as a working buffer: first the 48-bit XOR, then the joined 32-bit S output,
            ' then the permuted result.
            f = BitwiseAdd(E(R), KS(n, K))
            Dim T(7) As String
            T(0) = S(Mid(f, 1, 6), 1)
            T(1) = S(Mid(f, 7, 6), 2)
            T(2) = S(Mid(f, 13, 6), 3)
            T(3) = S(Mid(f, 19, 6), 4)
            T(4) = S(Mid(f, 25, 6), 5)
            T(5) = S(Mid(f, 31, 6), 6)
            T(6) = S(Mid(f, 37, 6), 7)
            T(7) = S(Mid(f, 43, 6), 8)
            f = Join(T, "")
            f = P(f)
        End Function
        ''' <summary>
        ''' Builds round key n (1-16) from the 64-bit key. PC1 reduces it to 56 bits, both 28-bit
        ''' halves rotate left by the total shift for rounds 1 to n, and PC2 picks 48 bits. The
        ''' whole schedule is recomputed on every call.
        ''' </summary>
        Private Shared Function KS(ByVal n As Integer, ByVal KEY As String) As String
            Dim C As String
            Dim D As String

            KS = PC1(KEY)
            C = Left(KS, 28)
            D = Right(KS, 28)

            ' This local S hides the S-box function S inside KS. The chain adds each round's shift
            ' up to n: n = 3 gives 1+1+2 = 4, n = 16 gives 28, and n below 1 gives 0.
            Dim S As Byte = 0
            If n >= 1 Then S = S + 1
            If n >= 2 Then S = S + 1
            If n >= 3 Then S = S + 2
            If n >= 4 Then S = S + 2
            If n >= 5 Then S = S + 2
            If n >= 6 Then S = S + 2
            If n >= 7 Then S = S + 2
            If n >= 8 Then S = S + 2
            If n >= 9 Then S = S + 1
            If n >= 10 Then S = S + 2
            If n >= 11 Then S = S + 2
            If n >= 12 Then S = S + 2
            If n >= 13 Then S = S + 2
            If n >= 14 Then S = S + 2
            If n >= 15 Then S = S + 2
            If n >= 16 Then S = S + 1

            ' Rotates left by S, moving the last 28-S bits to the front. With S = 28, Right(C, 0)
            ' is "" and C comes back unchanged.
            C = Right(C, 28 - S) + Left(C, S)
            D = Right(D, 28 - S) + Left(D, S)

            KS = PC2(C + D)
        End Function
        ''' <summary>
        ''' Fixed 32-bit permutation: output bit k+1 is the input bit at the position read into
        ''' I(k), and each position from 1 to 32 is read once.
        ''' </summary>
        Private Shared Function P(ByVal inputBin As String) As String
            Dim I(31) As String
            I(0) = Mid(inputBin, 16, 1)
            I(1) = Mid(inputBin, 7, 1)
            I(2) = Mid(inputBin, 20, 1)
            I(3) = Mid(inputBin, 21, 1)
            I(4) = Mid(inputBin, 29, 1)
            I(5) = Mid(inputBin, 12, 1)
            I(6) = Mid(inputBin, 28, 1)
            I(7) = Mid(inputBin, 17, 1)
            I(8) = Mid(inputBin, 1, 1)
            I(9) = Mid(inputBin, 15, 1)
            I(10) = Mid(inputBin, 23, 1)
            I(11) = Mid(inputBin, 26, 1)
            I(12) = Mid(inputBin, 5, 1)
            I(13) = Mid(inputBin, 18, 1)
            I(14) = Mid(inputBin, 31, 1)
            I(15) = Mid(inputBin, 10, 1)
            I(16) = Mid(inputBin, 2, 1)
            I(17) = Mid(inputBin, 8, 1)
            I(18) = Mid(inputBin, 24, 1)
            I(19) = Mid(inputBin, 14, 1)
            I(20) = Mid(inputBin, 32, 1)
            I(21) = Mid(inputBin, 27, 1)
            I(22) = Mid(inputBin, 3, 1)
            I(23) = Mid(inputBin, 9, 1)
            I(24) = Mid(inputBin, 19, 1)
            I(25) = Mid(inputBin, 13, 1)
            I(26) = Mid(inputBin, 30, 1)
            I(27) = Mid(inputBin, 6, 1)
            I(28) = Mid(inputBin, 22, 1)
            I(29) = Mid(inputBin, 11, 1)
            I(30) = Mid(inputBin, 4, 1)
            I(31) = Mid(inputBin, 25, 1)
            P = Join(I, "")
        End Function
        ''' <summary>
        ''' Selects 56 of the 64 key bits and never reads positions 8, 16, ..., 64. The loops down
        ''' to position 36 give the 28 bits KS uses as C, and the rest give D.
        ''' </summary>
        Private Shared Function PC1(ByVal inputBin As String) As String
            PC1 = ""
            For ndex As Integer = 57 To 1 Step -8
                PC1 = PC1 & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 58 To 2 Step -8
                PC1 = PC1 & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 59 To 3 Step -8
                PC1 = PC1 & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 60 To 36 Step -8
                PC1 = PC1 & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 63 To 7 Step -8
                PC1 = PC1 & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 62 To 6 Step -8
                PC1 = PC1 & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 61 To 5 Step -8
                PC1 = PC1 & Mid(inputBin, ndex, 1)
            Next ndex

            For ndex As Integer = 28 To 4 Step -8
                PC1 = PC1 & Mid(inputBin, ndex, 1)
            Next ndex
        End Function
        ''' <summary>
        ''' Picks 48 of the 56 rotated bits. I(0)-I(23) read only from C (positions 1-28) and
        ''' I(24)-I(47) only from D (29-56); positions 9, 18, 22, 25, 35, 38, 43 and 54 are dropped.
        ''' </summary>
        Private Shared Function PC2(ByVal inputBin As String) As String
            Dim I(47) As String
            I(0) = Mid(inputBin, 14, 1)
            I(1) = Mid(inputBin, 17, 1)
            I(2) = Mid(inputBin, 11, 1)
            I(3) = Mid(inputBin, 24, 1)
            I(4) = Mid(inputBin, 1, 1)
            I(5) = Mid(inputBin, 5, 1)
            I(6) = Mid(inputBin, 3, 1)
            I(7) = Mid(inputBin, 28, 1)
            I(8) = Mid(inputBin, 15, 1)
            I(9) = Mid(inputBin, 6, 1)
            I(10) = Mid(inputBin, 21, 1)
            I(11) = Mid(inputBin, 10, 1)
            I(12) = Mid(inputBin, 23, 1)
            I(13) = Mid(inputBin, 19, 1)
            I(14) = Mid(inputBin, 12, 1)
            I(15) = Mid(inputBin, 4, 1)
            I(16) = Mid(inputBin, 26, 1)
            I(17) = Mid(inputBin, 8, 1)
            I(18) = Mid(inputBin, 16, 1)
            I(19) = Mid(inputBin, 7, 1)
            I(20) = Mid(inputBin, 27, 1)
            I(21) = Mid(inputBin, 20, 1)
            I(22) = Mid(inputBin, 13, 1)
            I(23) = Mid(inputBin, 2, 1)
            I(24) = Mid(inputBin, 41, 1)
            I(25) = Mid(inputBin, 52, 1)
            I(26) = Mid(inputBin, 31, 1)
            I(27) = Mid(inputBin, 37, 1)
            I(28) = Mid(inputBin, 47, 1)
            I(29) = Mid(inputBin, 55, 1)
            I(30) = Mid(inputBin, 30, 1)
            I(31) = Mid(inputBin, 40, 1)
            I(32) = Mid(inputBin, 51, 1)
            I(33) = Mid(inputBin, 45, 1)
            I(34) = Mid(inputBin, 33, 1)
            I(35) = Mid(inputBin, 48, 1)
            I(36) = Mid(inputBin, 44, 1)
            I(37) = Mid(inputBin, 49, 1)
            I(38) = Mid(inputBin, 39, 1)
            I(39) = Mid(inputBin, 56, 1)
            I(40) = Mid(inputBin, 34, 1)
            I(41) = Mid(inputBin, 53, 1)
            I(42) = Mid(inputBin, 46, 1)
            I(43) = Mid(inputBin, 42, 1)
            I(44) = Mid(inputBin, 50, 1)
            I(45) = Mid(inputBin, 36, 1)
            I(46) = Mid(inputBin, 29, 1)
            I(47) = Mid(inputBin, 32, 1)
            PC2 = Join(I, "")
        End Function
        ''' <summary>
        ''' Maps 6 bits to 4. The first and last bits choose one of four row strings, and the middle
        ''' four choose one of sixteen two-digit decimal entries in that row. For example, "011011"
        ''' gives row Dec("01") = 1 and column Dec("1101") = 13.
        ''' </summary>
        Private Shared Function S(ByVal inputBin As String, ByVal Table As Byte) As String
            Dim SVal As String = String.Empty
            Dim ndex As Byte = Dec(Left(inputBin, 1) & Right(inputBin, 1))

            If Table = 1 Then
                If ndex = 0 Then SVal = "14041301021511080310061205090007"
                If ndex = 1 Then SVal = "00150704140213011006121109050308"
                If ndex = 2 Then SVal = "04011408130602111512090703100500"
                If ndex = 3 Then SVal = "15120802040901070511031410000613"
            End If

            If Table = 2 Then
                If ndex = 0 Then SVal = "15010814061103040907021312000510"
                If ndex = 1 Then SVal = "03130407150208141200011006091105"
                If ndex = 2 Then SVal = "00140711100413010508120609030215"
                If ndex = 3 Then SVal = "13081001031504021106071200051409"
            End If

            If Table = 3 Then
                If ndex = 0 Then SVal = "10000914060315050113120711040208"
                If ndex = 1 Then SVal = "13070009030406100208051412111501"
                If ndex = 2 Then SVal = "13060409081503001101021205101407"
                If ndex = 3 Then SVal = "01101300060908070415140311050212"
            End If

            If Table = 4 Then
                If ndex = 0 Then SVal = "07131403000609100102080511120415"
                If ndex = 1 Then SVal = "13081105061500030407021201101409"
                If ndex = 2 Then SVal = "10060900121107131501031405020804"
                If ndex = 3 Then SVal = "03150006100113080904051112070214"
            End If

            If Table = 5 Then
                If ndex = 0 Then SVal = "02120401071011060805031513001409"
                If ndex = 1 Then SVal = "14110212040713010500151003090806"
                If ndex = 2 Then SVal = "04020111101307081509120506030014"
                If ndex = 3 Then SVal = "11081207011402130615000910040503"
            End If

            If Table = 6 Then
                If ndex = 0 Then SVal = "12011015090206080013030414070511"
                If ndex = 1 Then SVal = "10150402071209050601131400110308"
                If ndex = 2 Then SVal = "09141505020812030700041001131106"
                If ndex = 3 Then SVal = "04030212090515101114010706000813"
            End If

            If Table = 7 Then
                If ndex = 0 Then SVal = "04110214150008130312090705100601"
                If ndex = 1 Then SVal = "13001107040901101403051202150806"
                If ndex = 2 Then SVal = "01041113120307141015060800050902"
                If ndex = 3 Then SVal = "06111308010410070905001514020312"
            End If

            If Table = 8 Then
                If ndex = 0 Then SVal = "13020804061511011009031405001207"
                If ndex = 1 Then SVal = "01151308100307041205061100140902"
                If ndex = 2 Then SVal = "07110401091214020006101315030508"
                If ndex = 3 Then SVal = "02011407041008131512090003050611"
            End If

            ' Column c starts at character c*2+1 because each entry has two digits, so column 13
            ' reads characters 27-28. If Table is outside 1-8, SVal stays empty, Val gives 0, and
            ' the result is "0000".
            S = SBin(Val(Mid(SVal, Dec(Mid(inputBin, 2, 4)) * 2 + 1, 2)))

        End Function
        ''' <summary>
        ''' Writes a value 0-15 as four bits, most significant first, by testing 8, 4, 2 and 1 in
        ''' turn. For example, 13 gives "1101".
        ''' </summary>
        Private Shared Function SBin(ByVal inputDec As Byte) As String
            SBin = ""
            If inputDec >= 8 Then
                SBin = "1"
                inputDec = inputDec - 8
            Else
                SBin = "0"
            End If

            If inputDec >= 4 Then
                SBin = SBin & "1"
                inputDec = inputDec - 4
            Else
                SBin = SBin & "0"
            End If

            If inputDec >= 2 Then
                SBin = SBin & "1"
                inputDec = inputDec - 2
            Else
                SBin = SBin & "0"
            End If

            ' Only the 1 bit can remain here, so for inputs up to 15 an equality test is enough.
            If inputDec = 1 Then
                SBin = SBin & "1"
            Else
                SBin = SBin & "0"
            End If

        End Function
#End Region

    End Class
End Namespace
