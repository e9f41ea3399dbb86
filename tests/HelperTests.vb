''' <summary>
''' Checks two helpers on fixed inputs: a DDS size of 201 rounds up to 256, and ReplaceData swaps
''' bytes equal to a one-character string.
''' </summary>
Public Class HelperTests
    <Fact>
    Public Sub DdsDimensionRoundsAnOddSizeUpToAMultipleOf128()
        Assert.Equal(256UI, RE7_Loc.BinaryOperations.GlobalOps.GetProperDimentionSizeForDDSxenon(201))
    End Sub

    <Fact>
    Public Sub ReplaceDataReplacesWholeBytesOnly()
        Assert.Equal(New Byte() {&H42, 4, &H1F, 5}, RE7_Loc.ReplaceData({&H41, 4, &H1F, 5}, "A", "B"))
        Assert.Equal(New Byte() {1, 0, 7}, RE7_Loc.ReplaceData({1, 2, 7}, ChrW(2), ChrW(0)))
    End Sub
End Class
