''' <summary>
''' Writes three settings, one key twice, then checks that reading gives the last value written and
''' that an unwritten key returns the supplied default.
''' </summary>
Public Class OplSettingsTests

    <Fact>
    Public Sub WrittenValuesReadBackAndUnwrittenKeysGiveTheDefault()
        OplSettings.writeIni("GameFolder", "/games/ps2")
        OplSettings.writeIni("Mode", "old")
        OplSettings.writeIni("GameFolder", "/games/other")
        Assert.Equal("/games/other", OplSettings.ReadIni("GameFolder", ""))
        Assert.Equal("old", OplSettings.ReadIni("Mode", ""))
        Assert.Equal("fallback", OplSettings.ReadIni("NeverWritten", "fallback"))
    End Sub

End Class
