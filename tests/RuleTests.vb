Imports MusicPointerFixer.Tests.Answers

''' <summary>The checks and rules that the jobs rest on.</summary>
Public Class RuleTests
    ''' <summary>
    ''' Each refusal shows one message and returns: no file, an empty list, no option chosen after
    ''' the save dialog, and a 06 03 song given to the Ristar job. That last refusal must also leave
    ''' the chosen save path uncreated.
    ''' </summary>
    <Fact>
    Sub FixAndRistarRefuseWhatTheyCannotWorkOn()
        Ui.Run(Sub()
                   Main.Show()
                   ' With no steps, Answers presses the first button of each message box, so the
                   ' message is recorded and the click returns.
                   Assert.Equal({"OPEN A FILE!"}, Click(Main.cmdFix))
                   Dim Path = OpenSong(S1)
                   Assert.Equal({"FILL THE ADDRESS LIST!"}, Click(Main.cmdFix))
                   Main.List1.Items.Add("33")
                   Assert.Equal({"Select either 'S1 to S2F', 'S2F to S1', 'S1 to S2B/S3K', 'S2B/S3K to S1' or 'S2B/S2F/S3K fix'."},
                                Click(Main.cmdFix, Choose(NewPath(".bin"))))
                   Dim Saved = NewPath(".bin")
                   Assert.Equal({"Channel setup 0703 was expected for Ristar music. Operation denied."}, Click(Main.cmdRS1, Choose(Path), Choose(Saved)))
                   Assert.False(IO.File.Exists(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' The save target already holds S1 plus a second copy of the voices, which is longer than the
    ''' result, so the asserts show the old tail is gone.
    ''' </summary>
    <Fact>
    Sub FixWritesTheSavedCopyWithoutAnOlderLongerFilesTail()
        Ui.Run(Sub()
                   OpenSong(S1)
                   Main.List1.Items.AddRange(Pointers)
                   Main.optS1.Checked = True
                   Dim Saved = SongFile(S1 & " " & Voices)
                   Assert.Equal("FIXING DONE!", Click(Main.cmdFix, Choose(Saved), Press("Yes")).Last())
                   Assert.Equal(Hex(S2F), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' With chkHeader on and no listed offsets, all eleven pointers (the voice pointer and ten
    ''' channel entries) are read big-endian, get 1380 added and are written little-endian. So 0040
    ''' becomes C0 13 and 0034 becomes B4 13, while the track byte F2 stays.
    ''' </summary>
    <Fact>
    Sub HeaderOf0703SongsHasElevenPointers()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Main.chkHeader.Checked = True
                   Dim Saved = Fix("00 40 07 03 01 02 00 34 00 00 00 35 00 00 00 35 00 00 00 35 00 00 00 35 00 00 00 35 00 00
                                    00 35 00 00 00 36 00 00 00 00 00 36 00 00 00 00 00 36 00 00 00 00 F2", {}, Main.optS1, Said)
                   Assert.Equal(Hex("C0 13 07 03 01 02 B4 13 00 00 B5 13 00 00 B5 13 00 00 B5 13 00 00 B5 13 00 00 B5 13 00 00
                                     B5 13 00 00 B6 13 00 00 00 00 B6 13 00 00 00 00 B6 13 00 00 00 00 F2"), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' Each row must end with exactly one refusal message and leave the saved copy holding S3K
    ''' unchanged. E1234 and F1234 share their low 15 bits, 1234, and 1000000 needs more than 24
    ''' bits.
    ''' </summary>
    <Theory>
    <InlineData(0, "", Nothing, "INSERT ORIGINAL LOCATION!")>
    <InlineData(0, "E12G4", Nothing, "Values were input incorrectly! Invalid hex number detected.")>
    <InlineData(6, "E1234", "E1234", "Original and intended location have the same value. No fixing is needed.")>
    <InlineData(6, "E1234", "F1234", "Both locations are actually the same for Z80 banking. No fixing is needed.")>
    <InlineData(6, "E1234", "1000000", "The location you typed for intended location is beyond Genesis memory mapping.")>
    <InlineData(1, Nothing, "1000000", "The location you typed for intended location is beyond Genesis memory mapping.")>
    Sub S2BS2FS3KFixRefusesLocationsThatCannotBeMoved(ByVal Route As Integer, ByVal Original As String, ByVal Intended As String, ByVal Message As String)
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Dim Saved = Fix(S3K, Pointers, Main.optS23K, Said,
                                   Use(Of Form4)(Sub(f)
                                                     f.ComboBox1.SelectedIndex = Route
                                                     If Original IsNot Nothing Then f.txtOriginal.Text = Original
                                                     If Intended IsNot Nothing Then f.txtIntended.Text = Intended
                                                     f.cmdContinue.PerformClick()
                                                     ' Closing Form4 after Continue lets the job end
                                                     ' whether or not the refusal leaves the form open.
                                                     f.Close()
                                                 End Sub))
                   Assert.Equal({Message}, Said)
                   Assert.Equal(Hex(S3K), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' None of these changes the list: typing 0 brings no message, 1000000 is refused, and Cancel
    ''' on Form2 leaves the 99 entry in place.
    ''' </summary>
    <Fact>
    Sub ScanKeepsTheListWhenCancelledOrTheLocationIsRefused()
        Ui.Run(Sub()
                   OpenSong(S3K)
                   Main.List1.Items.Add("99")
                   Dim Scan = Function(Format As Integer, Last As Func(Of Form, Action)) Click(Main.cmdScan,
                                   Use(Of Form3)(Sub(f)
                                                     CType(f.Controls("opt" & Format), RadioButton).Checked = True
                                                     f.cmdOK.PerformClick()
                                                 End Sub), Last)
                   Assert.Empty(Scan(3, Type("0")))
                   Assert.Equal({"The location you typed is beyond Genesis memory mapping."}, Scan(3, Type("1000000")))
                   Assert.Empty(Scan(1, Use(Of Form2)(Sub(f) f.cmdCANCEL.PerformClick())))
                   Assert.Equal({"99"}, Main.List1.Items.Cast(Of String))
               End Sub)
    End Sub
End Class
