Public Class ScramblerTests

    <Fact>
    Public Sub AScrambledValueComesBackOnlyWithItsKey()
        Dim scrambled As String = New CAsciiScrambler("key one").Scramble("s3cret pass")

        Assert.Matches("^\d+(;\d+)+$", scrambled)
        Assert.Equal("s3cret pass", New CAsciiScrambler("key one").UnScramble(scrambled))
        Assert.ThrowsAny(Of Exception)(Function() New CAsciiScrambler("key two").UnScramble(scrambled))
        Assert.Equal("", New CAsciiScrambler("key one").Scramble(""))
    End Sub

End Class
