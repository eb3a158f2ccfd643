Imports System.Drawing
Imports CoHLCD
Imports Xunit

' The rules that the chat and stats jobs rest on.
Public Class RuleTests
    Inherits LcdTest

    <Fact>
    Public Sub ChatTags_MapToTheirShortTags()
        Start()
        G1Channel = "Hunters"
        G1Short = "Hu"
        G2Channel = "Market"
        G2Short = "Mk"
        ' Each pair is tag=short; the global channels are set first so Hunters and Market have
        ' short tags.
        For Each pair In {"SuperGroup=SG", "Team=Tm", "Request=Rq", "Tell=PM", "Hunters=Hu", "Market=Mk", "Local=Lo"}
            Say("[" & pair.Split("="c)(0) & "] Bob: hi")
            Assert.Equal(pair.Split("="c)(1), Tag(3))
            Assert.Equal("Bob: hi", Chat(3))
        Next
        ' A line without a bracketed tag keeps all its text with an empty tag; an empty line is
        ' dropped and the rows stay unchanged.
        Say("no tag at all")
        Assert.Equal("", Tag(3))
        Assert.Equal("no tag at all", Chat(3))
        Say("")
        Assert.Equal("no tag at all", Chat(3))
        Assert.Equal("Bob: hi", Chat(2))
    End Sub

    <Fact>
    Public Sub LongMessages_WrapToTwoOrThreeRows_WithDotsPastThree()
        Start()
        Dim measure = CType(Field("gfxChat"), Graphics)
        Dim perLetter As Single = measure.MeasureString(New String("a"c, 100), CType(Field("MyFont"), Font)).Width / 100
        ' letters(n) builds roughly n rows of 'a' at 148 pixels of text a row; with 5-pixel
        ' letters, letters(1.5) is CInt(44.4) = 44 letters.
        Dim letters = Function(lines As Double) New String("a"c, CInt(148 * lines / perLetter))

        Say("[Team] " & letters(1.5))
        Assert.Equal(letters(1.5), Chat(2) & Chat(3))
        Assert.Equal({"Tm", "  "}, {Tag(2), Tag(3)})

        Say("[Team] " & letters(2.5))
        Assert.Equal(letters(2.5), Chat(1) & Chat(2) & Chat(3))
        Assert.Equal({"Tm", "  ", "  "}, {Tag(1), Tag(2), Tag(3)})

        ' Four rows cannot fit in three, so the last row ends in dots and the rows shown are a
        ' prefix of the text.
        Say("[Team] " & letters(4))
        Assert.EndsWith("...", Chat(3))
        Assert.StartsWith(Chat(1) & Chat(2) & Chat(3).TrimEnd("."c), letters(4))
    End Sub

    <Fact>
    Public Sub ExpToLevel_ComesFromTheTable_AndStopsAtTheLevelCap()
        Start(Hero)
        SetField("displayStyle", 3)
        Invoke("createArea")
        ' Level 13 needs 27,392 in total, and 27,392 − 20,000 = 7,392.
        Assert.Equal(7392.ToString("N0"), Field("displayX2L"))
        ' The table stops at level 50, so the gap is to level 50's own total: 39,149,119 −
        ' 39,000,000 = 149,119.
        Game("RealSecurityLevel=50" & vbLf & "Experience=39000000")
        Invoke("createArea")
        Assert.Equal(149119.ToString("N0"), Field("displayX2L"))
    End Sub

End Class
