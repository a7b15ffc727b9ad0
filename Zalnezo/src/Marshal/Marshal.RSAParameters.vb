' Splits RSA key material into two structures whose sequential layout keeps fields in declared
' order: the private components are held as SecureKey fields, while the public modulus and
' exponent are plain byte arrays.
Namespace Marshal

    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Structure PrivateRSAParameters
        Public D As SecureKey
        Public DP As SecureKey
        Public DQ As SecureKey
        Public InverseQ As SecureKey
        Public P As SecureKey
        Public Q As SecureKey
    End Structure

    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Structure PublicRSAParameters
        Public Modulus As Byte()
        Public Exponent As Byte()
    End Structure

End Namespace
