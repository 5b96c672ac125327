Imports ePsSample
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ConversionTests
    <Fact>
    Public Sub StringToHexReadsDigitsIntoBytesFirstByteFirst()
        Dim bytes(2) As Byte
        StringToHex(bytes, "&H1234", 3)
        ' The third byte stays zero because StringToHex clears all lSize bytes before it reads the
        ' four digits.
        Assert.Equal(New Byte() {&H12, &H34, 0}, bytes)
        ' Reusing the array checks the clearing again, UCase lets lower case digits count, and the
        ' odd digit count leaves C in the high nibble.
        StringToHex(bytes, "abc", 3)
        Assert.Equal(New Byte() {&HAB, &HC0, 0}, bytes)
    End Sub

    <Fact>
    Public Sub StringToByteArrayPadsWithZerosAndCutsAtSize()
        Dim bytes(3) As Byte
        StringToByteArray(bytes, "AB", 4)
        Assert.Equal(New Byte() {65, 66, 0, 0}, bytes)
        StringToByteArray(bytes, "WXYZ", 2)
        ' Only lSize bytes are written, so Y and Z are dropped and bytes 2 and 3 keep their zeros.
        Assert.Equal(New Byte() {87, 88, 0, 0}, bytes)
    End Sub

    <Fact>
    Public Sub ByteArrayToStringSkipsZeroBytes()
        Dim text As String = "old"
        ' lSize 3 stops before &H43, and the earlier "old" text is replaced, not appended to.
        ByteArrayToString(text, New Byte() {&H41, 0, &H42, &H43}, 3)
        Assert.Equal("AB", text)
    End Sub

    <Fact>
    Public Sub VersionToStringReadsMajorMinorAndBuild()
        Dim text As String = ""
        VersionToString(&H1020003, text)
        Assert.Equal("1.2.3", text)
    End Sub
End Class
