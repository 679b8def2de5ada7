Imports MusicPointerFixer.Tests.Answers

''' <summary>The voice, S3K flag and S3K DAC conversions, as the fixers call them.</summary>
Public Class ConversionTests
    ''' <summary>
    ''' With chkVoice and chkTempo checked, the S1-to-S2F result differs from plain S2F in two
    ''' places: the header byte after 06 03 01 goes from 02 to 8A, and the voice bytes come out in
    ''' SwappedVoices order. Converting that result back with optS2 must give S1 byte for byte.
    ''' </summary>
    <Fact>
    Sub VoiceConversionSwapsBothVoicesThereAndBack()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Main.chkVoice.Checked = True
                   Main.chkTempo.Checked = True
                   Dim Saved = Fix(S1, Pointers, Main.optS1, Said)
                   Assert.Equal(Hex(S2F).Replace("06 03 01 02", "06 03 01 8A").Replace(Voices, SwappedVoices), HexOf(Saved))
                   ' Closing disposes the default Form1, so the next use of Main is a new window
                   ' with both boxes unchecked, which is why they are checked again.
                   Main.Close()
                   Main.chkVoice.Checked = True
                   Main.chkTempo.Checked = True
                   Assert.Equal(Hex(S1), HexOf(Fix(HexOf(Saved), Pointers, Main.optS2, Said)))
               End Sub)
    End Sub

    ''' <summary>
    ''' The answers go in order: the save dialog, the location input box, No to the S2 Beta
    ''' question, then Yes to flag conversion. In S3KFlags the E9 before 01 becomes FB and the final
    ''' E3 becomes F9, but the E3 that is E0's parameter stays.
    ''' </summary>
    <Fact>
    Sub FlagConversionRenamesReturnAndTransposeThereAndBack()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Dim Saved = Fix(S1, Pointers, Main.optS1_3K, Said, Type("E1234"), Press("No"), Press("Yes"))
                   Assert.Equal({"Is this music for S2 Beta?", "Would you like to apply S3K flag conversion?", "FIXING DONE!"}, Said)
                   Assert.Equal(Hex(S3KFlags), HexOf(Saved))
                   Main.Close()
                   Assert.Equal(Hex(S1), HexOf(Fix(HexOf(Saved), Pointers, Main.opt3K_S1, Said, Type("E1234"), Press("No"), Press("Yes"))))
               End Sub)
    End Sub

    <Fact>
    Sub FlagConversionRunsToTheEndOfASongWithoutVoices()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Dim Saved = Fix("D8 17" & Hex(S3KFlags).Substring(5), Pointers, Main.opt3K_S1, Said, Type("E1234"), Press("No"), Press("Yes"))
                   Assert.Equal("Original voice location for this music is 17D8 and wasn't changed. You must add voice data and change this pointer manually.", Said(2))
                   ' The voice pointer D8 17 is only byte-swapped to 17 D8, and the conversion
                   ' also runs on through the voice bytes, so in "3A E3 E9 F9 FB" the F9 and FB
                   ' become E3 and E9.
                   Assert.Equal("17 D8" & Hex(S1).Substring(5).Replace("3A E3 E9 F9 FB", "3A E3 E9 E3 E9"), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' After EF 80 the FB is kept, while after EF 01 it becomes E9. FF 03 keeps the three bytes F9
    ''' FB F9 after it, FF 07 keeps none, and every other F9 becomes E3. The header values 64 92
    ''' become 00 30, since 9264 less 9234 is 30.
    ''' </summary>
    <Fact>
    Sub FlagConversionSkipsS3KParametersByTheirFirstByte()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Main.chkHeader.Checked = True
                   Dim Saved = Fix("D8 17 06 03 01 02 64 92 00 00 64 92 00 00 64 92 00 00 64 92 00 00 64 92 00 00 64 92 00 00
                                    64 92 00 00 00 00 64 92 00 00 00 00 64 92 00 00 00 00 EF 80 FB F9 EF 01 FB 01 FF 03 F9 FB F9 F9 FF 07 F9",
                                   {}, Main.opt3K_S1, Said, Type("E1234"), Press("No"), Press("Yes"))
                   Assert.Equal(Hex("17 D8 06 03 01 02 00 30 00 00 00 30 00 00 00 30 00 00 00 30 00 00 00 30 00 00 00 30 00 00
                                     00 30 00 00 00 00 00 30 00 00 00 00 00 30 00 00 00 00 EF 80 FB E3 EF 01 E9 01 FF 03 F9 FB F9 E3 FF 07 E3"), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' ComboBox1 index 3 with chkDAC maps only the DAC track, so the "86 81 F2" after it is
    ''' unchanged. The last 83 becomes 8C for either answer. Answering No also turns the first 86
    ''' into 81 and the second 81 into 82. Pointers 9264 and 926B become 13B0 and 13B7.
    ''' </summary>
    <Theory>
    <InlineData("No", "81 0C E0 81 82 0C 8C")>
    <InlineData("Yes", "86 0C E0 81 81 0C 8C")>
    Sub DACConversionMapsTheDACTrackAlone(ByVal Answer As String, ByVal DACTrack As String)
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Main.chkHeader.Checked = True
                   Dim Saved = Fix("D8 17 06 03 01 02 64 92 00 00 6B 92 00 00 6B 92 00 00 6B 92 00 00 6B 92 00 00 6B 92 00 00
                                    6B 92 00 00 00 00 6B 92 00 00 00 00 6B 92 00 00 00 00 86 0C E0 81 81 0C 83 86 81 F2",
                                   {}, Main.optS23K, Said,
                                   Use(Of Form4)(Sub(f)
                                                     f.ComboBox1.SelectedIndex = 3
                                                     f.txtOriginal.Text = "E1234"
                                                     f.chkDAC.Checked = True
                                                     f.cmdContinue.PerformClick()
                                                 End Sub), Press("OK"), Press(Answer))
                   Assert.Equal(MessageAlternativeDAC, Said(1))
                   Assert.Equal(Hex("D8 17 06 03 01 02 B0 13 00 00 B7 13 00 00 B7 13 00 00 B7 13 00 00 B7 13 00 00 B7 13 00 00
                                     B7 13 00 00 00 00 B7 13 00 00 00 00 B7 13 00 00 00 00 " & DACTrack & " 86 81 F2"), HexOf(Saved))
               End Sub)
    End Sub
End Class
