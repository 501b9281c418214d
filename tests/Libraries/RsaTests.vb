' Makes a 512-bit key with RSA_generate_key_ex, raises a number to e modulo n, then to d, and
' expects the original back.
Imports System.Numerics
Imports RsaDotNet

Public Class RsaTests
    <Fact>
    Sub GeneratedKeyDecryptsWhatItEncrypts()
        Dim rsa As New rsa_st
        Assert.True(rsa_gen.RSA_generate_key_ex(rsa, 512, bn_lib.BN_new(), Nothing))
        ' Reads n, e and d through their ToString text, so the round trip is checked with
        ' System.Numerics arithmetic rather than the library's own.
        Dim n = BigInteger.Parse(rsa.n.ToString()), m As New BigInteger(123456789)
        Dim c = BigInteger.ModPow(m, BigInteger.Parse(rsa.e.ToString()), n)
        Assert.NotEqual(m, c)
        Assert.Equal(m, BigInteger.ModPow(c, BigInteger.Parse(rsa.d.ToString()), n))
    End Sub
End Class
