Imports MusicPointerFixer.Tests.Answers

''' <summary>One test a job of the program, through its own forms.</summary>
Public Class JobTests
    ''' <summary>
    ''' The program's Main blocks in its own message loop, so OnStart is run from a 100 ms timer
    ''' tick inside that loop. The timer stops first, so OnStart runs once even if it pumps
    ''' messages. Each caller ends the program in OnStart, by closing Main or pressing Button1, so
    ''' that Main returns and the Using disposes the timer.
    ''' </summary>
    Private Shared Sub RunProgram(ByVal OnStart As Action)
        Using Clock As New Timer With {.Interval = 100}
            AddHandler Clock.Tick, Sub()
                                       Clock.Stop()
                                       OnStart()
                                   End Sub
            Clock.Start()
            MusicPointerFixer.My.MyApplication.Main({})
        End Using
    End Sub

    ''' <summary>
    ''' The title must be the product name followed by the ProductVersion of the file that holds
    ''' Form1's assembly. Single with Visible requires exactly one shown Form1 at that moment.
    ''' </summary>
    <Fact>
    Sub StartOpensTheMainWindowWithTheVersion()
        Ui.Run(Sub()
                   Dim Title As String = Nothing
                   RunProgram(Sub()
                                  Title = Application.OpenForms.OfType(Of Form1).Single(Function(f) f.Visible).Text
                                  Main.Close()
                              End Sub)
                   Assert.Equal("Music Pointer Fixer " & FileVersionInfo.GetVersionInfo(GetType(Form1).Assembly.Location).ProductVersion, Title)
               End Sub)
    End Sub

    ''' <summary>
    ''' The second file has 05 03 after its voice pointer, so OPEN must refuse it with one message
    ''' and leave txtFile on the first path.
    ''' </summary>
    <Fact>
    Sub OpenAcceptsOnly0603And0703Songs()
        Ui.Run(Sub()
                   Dim Path = OpenSong(S1)
                   Assert.Equal(Path, Main.txtFile.Text)
                   Dim Said = Click(Main.cmdOpen, Choose(SongFile("00 44 05 03 01 02")))
                   Assert.Equal({"Channel setup isn't defined as '0603' or '0703'. Unsupported format."}, Said)
                   Assert.Equal(Path, Main.txtFile.Text)
               End Sub)
    End Sub

    ''' <summary>
    ''' The empty entry is skipped, and 3e and 5a are stored upper-cased. Entries stay in the order
    ''' they were added rather than sorted, as 41 before 33 shows.
    ''' </summary>
    <Fact>
    Sub AddressListTakesUpperCasedEntries()
        Ui.Run(Sub()
                   Main.Show()
                   For Each Entry In {"3e", "", "41", "33"}
                       Main.txtAdd.Text = Entry
                       Main.cmdAdd.PerformClick()
                   Next
                   Main.txtAdd.Text = "5a"
                   ' OnKeyPress is protected, so it is invoked by reflection to raise KeyPress
                   ' with Enter (vbCr's first character), as typing in txtAdd would.
                   GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.txtAdd, {New KeyPressEventArgs(vbCr(0))})
                   Assert.Equal({"3E", "41", "33", "5A"}, Main.List1.Items.Cast(Of String))
                   ' Removing index 1 drops 41; double-clicking with index 0 selected then drops
                   ' 3E, leaving 33 and 5A.
                   Main.List1.SelectedIndex = 1
                   Main.cmdRemove.PerformClick()
                   Main.List1.SelectedIndex = 0
                   GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.List1, {EventArgs.Empty})
                   Assert.Equal({"33", "5A"}, Main.List1.Items.Cast(Of String))
                   Main.cmdClear.PerformClick()
                   Assert.Equal(0, Main.List1.Items.Count)
               End Sub)
    End Sub

    ''' <summary>
    ''' SAVE writes each entry followed by CRLF, the last one included. LOAD then replaces the whole
    ''' list and upper-cases the lowercase 3e written here.
    ''' </summary>
    <Fact>
    Sub SavedListLoadsBackInPlaceOfTheList()
        Ui.Run(Sub()
                   Main.Show()
                   Main.List1.Items.AddRange(Pointers)
                   Dim ListFile = NewPath(".txt")
                   Click(Main.cmdSave, Choose(ListFile))
                   Assert.Equal("33" & vbCrLf & "3E" & vbCrLf & "41" & vbCrLf, IO.File.ReadAllText(ListFile))
                   IO.File.WriteAllText(ListFile, "3e" & vbCrLf & "41" & vbCrLf)
                   Click(Main.cmdLoad, Choose(ListFile))
                   Assert.Equal({"3E", "41"}, Main.List1.Items.Cast(Of String))
               End Sub)
    End Sub

    ''' <summary>
    ''' Checking chkHeader empties the list and disables List1, cmdAdd and cmdScan; the Or is false
    ''' only when all three are disabled.
    ''' </summary>
    <Fact>
    Sub HeaderOnlyRewritesTheHeaderAlone()
        Ui.Run(Sub()
                   Dim Path = OpenSong(S1)
                   Main.List1.Items.AddRange(Pointers)
                   Main.chkHeader.Checked = True
                   Assert.Equal(0, Main.List1.Items.Count)
                   Assert.False(Main.List1.Enabled Or Main.cmdAdd.Enabled Or Main.cmdScan.Enabled)
                   Main.optS1.Checked = True
                   ' The opened file itself is chosen as the saved copy.
                   Dim Said = Click(Main.cmdFix, Choose(Path), Press("Yes"))
                   Assert.Equal("FIXING DONE!", Said.Last())
                   ' Substring(0, 143) covers the first 48 bytes, at three characters per byte
                   ' less the last space. The header is 2 + 4 + 4 + 5 × 4 + 3 × 6 = 48 bytes, so
                   ' only the header takes the S2F values and the tracks stay as in S1.
                   Assert.Equal(Hex(S2F).Substring(0, 143) & Hex(S1).Substring(143), HexOf(Path))
               End Sub)
    End Sub

    ''' <summary>
    ''' Format picks both the song and the Form3 option opt1 to opt3, and only the S3K song needs
    ''' its location typed. The list holds 99 beforehand, so the last assert shows that OK replaces
    ''' it with what Form2 listed.
    ''' </summary>
    <Theory>
    <InlineData(1, Nothing)>
    <InlineData(2, Nothing)>
    <InlineData(3, "E1234")>
    Sub ScanListsThePointersInPlaceOfTheList(ByVal Format As Integer, ByVal Location As String)
        Ui.Run(Sub()
                   OpenSong({S1, S2F, S3K}(Format - 1))
                   Main.List1.Items.Add("99")
                   Dim Found As String() = Nothing
                   Dim Steps As New List(Of Func(Of Form, Action)) From {
                       Use(Of Form3)(Sub(f)
                                         CType(f.Controls("opt" & Format), RadioButton).Checked = True
                                         f.cmdOK.PerformClick()
                                     End Sub)}
                   If Location IsNot Nothing Then Steps.Add(Type(Location))
                   Steps.Add(Use(Of Form2)(Sub(f)
                                               Found = f.ListBox1.Items.Cast(Of String).ToArray()
                                               f.cmdOK.PerformClick()
                                           End Sub))
                   Click(Main.cmdScan, Steps.ToArray())
                   Assert.Equal(Pointers, Found)
                   Assert.Equal(Pointers, Main.List1.Items.Cast(Of String))
               End Sub)
    End Sub

    ''' <summary>
    ''' In S1 form a track pointer counts from its own offset plus one: at 3E, FF FA is −6, and 3E −
    ''' 6 + 1 = 39. Adding 1380 gives 13B9, written B9 13, while header offsets just get 1380 added,
    ''' so 0044 becomes C4 13.
    ''' </summary>
    <Fact>
    Sub S1ToS2FMovesThePointersTo1380()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Dim Saved = Fix(S1, Pointers, Main.optS1, Said)
                   Assert.Equal({"FIXING DONE!"}, Said)
                   Assert.Equal(Hex(S2F), HexOf(Saved))
               End Sub)
    End Sub

    <Fact>
    Sub S2FToS1MovesThePointersBack()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Dim Saved = Fix(S2F, Pointers, Main.optS2, Said)
                   Assert.Equal({"FIXING DONE!"}, Said)
                   Assert.Equal(Hex(S1), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' Answering Yes to the S2 Beta question keeps the flags, and no flag-conversion question
    ''' follows. Offsets are based at 9234, so 0030 becomes 9264, written 64 92.
    ''' </summary>
    <Fact>
    Sub S1ToS3KMovesThePointersToTheBank()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Dim Saved = Fix(S1, Pointers, Main.optS1_3K, Said, Type("E1234"), Press("Yes"))
                   Assert.Equal({"Is this music for S2 Beta?", "FIXING DONE!"}, Said)
                   Assert.Equal(Hex(S3K), HexOf(Saved))
               End Sub)
    End Sub

    <Fact>
    Sub S3KToS1MovesThePointersBack()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Dim Saved = Fix(S3K, Pointers, Main.opt3K_S1, Said, Type("E1234"), Press("Yes"))
                   Assert.Equal({"Is this music from S2 Beta?", "FIXING DONE!"}, Said)
                   Assert.Equal(Hex(S1), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' ComboBox1 index 0 with original E1234 turns the 9234-based pointers into the 1380-based S2F
    ''' ones, so 9264 becomes 13B0.
    ''' </summary>
    <Fact>
    Sub S2BToS2FMovesHeaderAndListedPointers()
        Ui.Run(Sub()
                   Dim Said As List(Of String) = Nothing
                   Dim Saved = Fix(S3K, Pointers, Main.optS23K, Said,
                                   Use(Of Form4)(Sub(f)
                                                     f.ComboBox1.SelectedIndex = 0
                                                     f.txtOriginal.Text = "E1234"
                                                     f.cmdContinue.PerformClick()
                                                 End Sub))
                   Assert.Equal({"FIXING DONE!"}, Said)
                   Assert.Equal(Hex(S2F), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' The saved file starts as a longer S1 copy and must end up holding only the new bytes. The 07
    ''' 03 header is four bytes longer, so the DAC and voice offsets drop by four (34 to 30, 40 to
    ''' 3C). F9, FB and FD become E3, E9 and EE. The jump FF FD at 37 targets 34, and in S1 form FF
    ''' FE at 33 gives 33 − 2 + 1 = 30.
    ''' </summary>
    <Fact>
    Sub RistarToS1WritesASonic1SongOverALongerFile()
        Ui.Run(Sub()
                   Main.Show()
                   Dim Ristar = SongFile("00 40 07 03 01 02 00 34 00 00 00 39 00 00 00 39 00 00 00 39 00 00 00 39 00 00 00 39 00 00
                                          00 39 00 00 00 39 00 00 00 00 00 39 00 00 00 00 00 39 00 00 00 00
                                          81 0C F6 FF FD F9 FB 05 FD 01 A0 F2 F9 FB")
                   Dim Saved = SongFile(Hex(S1))
                   Dim Said = Click(Main.cmdRS1, Choose(Ristar), Choose(Saved), Press("Yes"))
                   Assert.Equal("OPERATION RISTAR TO S1 DONE!", Said.Last())
                   Assert.Equal(Hex("00 3C 06 03 01 02 00 30 00 00 00 38 00 00 00 35 00 00 00 35 00 00 00 35 00 00 00 35 00 00
                                     00 35 00 00 00 00 00 35 00 00 00 00 00 35 00 00 00 00
                                     81 0C F6 FF FE E3 E9 05 EE 01 A0 F2 F9 FB"), HexOf(Saved))
               End Sub)
    End Sub

    ''' <summary>
    ''' Button1 must close every form, so OpenForms is empty once Main returns.
    ''' </summary>
    <Fact>
    Sub QuitClosesTheProgram()
        Ui.Run(Sub()
                   RunProgram(Sub() Main.Button1.PerformClick())
                   Assert.Empty(Application.OpenForms)
               End Sub)
    End Sub
End Class
