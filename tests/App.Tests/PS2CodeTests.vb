''' <summary>
''' Writes two temporary files and checks that GetPS2Code returns the id as it appears inside one,
''' and an empty string for a file holding only a hyphenated form.
''' </summary>
Public Class PS2CodeTests

    <Fact>
    Public Sub FindsTheIdInsideAFileAndNothingElsewhere()
        Dim withId As String = Path.GetTempFileName()
        Dim withoutId As String = Path.GetTempFileName()
        File.WriteAllText(withId, "BOOT2 = cdrom0:\slus_203.12;1" & vbNewLine & "VER = 1.00")
        File.WriteAllText(withoutId, "no game code in here: SLUS-203.12")
        Assert.Equal("slus_203.12", PS2_Code.GetPS2Code(withId))
        Assert.Equal("", PS2_Code.GetPS2Code(withoutId))
    End Sub

End Class
