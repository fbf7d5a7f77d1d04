'Module1：文件加密与解密
Public Class Module1Tests

    <Fact>
    Public Sub 两种加密都能还原每个字节()
        Dim Mu As String = LinShiMu()
        Dim Yuan(511) As Byte
        For i As Integer = 0 To Yuan.Count - 1
            ' 512 bytes cover every value from 0 to 255 twice.
            Yuan(i) = CByte(i Mod 256)
        Next
        File.WriteAllBytes(Mu & "/y.bin", Yuan)
        'abcd 的字符和归为 7，用第二种；abca 归为 4，用第一种；äbcd 归为 3，用第一种，密码里有 128 以上的字节
        For Each PasW As String In {"abcd", "abca", "äbcd"}
            ' The target is pre-filled with 1000 zero bytes, so any leftover tail would break the
            ' equality check below.
            File.WriteAllBytes(Mu & "/j.bin", New Byte(999) {}) '目标已存在且更长
            ' Both calls return 1 here; the ciphertext must differ from the source.
            Assert.Equal(1, JiaM(Mu & "/y.bin", Mu & "/j.bin", PasW))
            Assert.NotEqual(Yuan, File.ReadAllBytes(Mu & "/j.bin"))
            File.WriteAllBytes(Mu & "/h.bin", New Byte(999) {})
            Assert.Equal(1, JieM(Mu & "/j.bin", Mu & "/h.bin", PasW))
            Assert.Equal(Yuan, File.ReadAllBytes(Mu & "/h.bin"))
        Next
    End Sub
End Class
