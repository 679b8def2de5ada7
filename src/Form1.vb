Public Class Form1
    Dim TempFileName As String
    ''' <summary>
    ''' Form-level counter used as the loop variable by every fixer loop and as the file position in
    ''' the Ristar scan; each use assigns it afresh at the start of its loop.
    ''' </summary>
    Dim I As Integer
    Private Sub cmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Open1.FileName = Nothing
        Open1.Title = "Open music file"
        Open1.Filter = "*.bin;*.dat|*.bin;*.dat|*.*|*.*"
        Open1.ShowDialog()
        If Open1.FileName = Nothing Then Exit Sub
        ' VB file positions are 1-based, so positions 3 and 4 are the third and fourth bytes of
        ' the file, the channel-setup pair.
        FileOpen(1, Open1.FileName, OpenMode.Binary)
        Dim TempByte1, TempByte2 As Byte
        FileGet(1, TempByte1, 3)
        FileGet(1, TempByte2, 4)
        FileClose(1)
        ' The whole condition is true, and the file rejected, unless the pair is exactly 06 03 or
        ' exactly 07 03; the fixers use the same two pairs to choose SetHeader0603 or
        ' SetHeader0703.
        If (TempByte1 <> 6 Or TempByte2 <> 3) And (TempByte1 <> 7 Or TempByte2 <> 3) Then
            MsgBox("Channel setup isn't defined as '0603' or '0703'. Unsupported format.", vbCritical)
            Exit Sub
        End If
        ' The path is stored only after the check passes; txtFile.Text is what cmdFix_Click copies
        ' and what the "OPEN A FILE!" checks test.
        txtFile.Text = Open1.FileName
        ' Scanning is offered only while the address list is in use; chkHeader_CheckedChanged
        ' keeps this in step when the box is toggled after a file is loaded.
        cmdScan.Enabled = Not chkHeader.Checked
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        If txtAdd.Text = Nothing Then Exit Sub
        ' Entries are stored in upper case, like loaded lists, and are later parsed by HexToDec as
        ' 0-based hex offsets of pointers in the file.
        List1.Items.Add(UCase(txtAdd.Text))
        txtAdd.Clear()
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemove.Click
        ' SelectedIndex is -1 when nothing is selected, so a double-click on empty space removes
        ' nothing.
        If List1.SelectedIndex = -1 Then Exit Sub
        List1.Items.RemoveAt(List1.SelectedIndex)
    End Sub

    Private Sub txtAdd_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAdd.KeyPress
        If e.KeyChar = vbCr Then
            ' Enter acts like the Add button, so typing an address and pressing Enter adds it and
            ' clears the box.
            cmdAdd_Click(txtAdd, System.EventArgs.Empty)
        End If
    End Sub

    Private Sub cmdLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        Open1.FileName = Nothing
        Open1.Title = "Open list text file"
        Open1.Filter = "Text files (*.txt)|*.txt"
        Open1.ShowDialog()
        If Open1.FileName = Nothing Then Exit Sub
        FileOpen(1, Open1.FileName, OpenMode.Input)
        ' The list is cleared only after a file was chosen, so cancelling keeps the current
        ' entries; a loaded list replaces the old one rather than extending it.
        List1.Items.Clear()
        Dim TempString As String
        While Not EOF(1)
            ' Each line becomes one entry as it stands, blank lines included; nothing checks that
            ' it is valid hex.
            TempString = LineInput(1)
            List1.Items.Add(UCase(TempString))
        End While
        FileClose(1)
    End Sub

    Private Sub cmdFix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFix.Click

        ' An empty address list is allowed only when chkHeader is ticked, because the fixers then
        ' rewrite header pointers alone and jump past their list loop.
        If txtFile.Text = Nothing Then
            MsgBox("OPEN A FILE!")
            Exit Sub
        ElseIf List1.Items.Count = 0 And chkHeader.Checked = False Then
            MsgBox("FILL THE ADDRESS LIST!")
            Exit Sub
        End If
        Save1.FileName = Nothing
        Save1.Title = "Save music file as"
        Save1.Filter = "*.bin;*.dat|*.bin;*.dat"
        Save1.ShowDialog()
        If Save1.FileName = Nothing Then Exit Sub
        WorkingFile = Save1.FileName
        ' The source is read whole and written as the chosen save file, replacing all it held, and
        ' every fixer then opens WorkingFile, so the source itself is not written.
        My.Computer.FileSystem.WriteAllBytes(WorkingFile, My.Computer.FileSystem.ReadAllBytes(txtFile.Text), False)

        ' The copy is already written before an option is checked, so it exists even when none is
        ' selected. The first checked option wins.
        ' A fixer that fails midway leaves file 1 open, so it is closed here whatever happens.
        Try
            Select Case True
                Case optS1.Checked
                    S1fixing()
                Case optS2.Checked
                    S2fixing()
                Case optS1_3K.Checked
                    S1toS3Kfixing()
                Case opt3K_S1.Checked
                    S3KtoS1fixing()
                Case optS23K.Checked
                    ' The continue button is disabled and the combo selection cleared before the
                    ' modal Form4 opens, so it starts with nothing chosen each time.
                    Form4.cmdContinue.Enabled = False
                    Form4.ComboBox1.SelectedIndex = -1
                    Form4.ShowDialog()
                Case Else
                    MsgBox("Select either 'S1 to S2F', 'S2F to S1', 'S1 to S2B/S3K', 'S2B/S3K to S1' or 'S2B/S2F/S3K fix'.")
            End Select
        Finally
            FileClose(1)
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' An empty list writes nothing and no dialog is shown.
        If List1.Items.Count < 1 Then Exit Sub
        Save1.FileName = Nothing
        Save1.Title = "Save address listing to file"
        Save1.Filter = "Text file (*.txt)|*.txt"
        Save1.ShowDialog()
        If Save1.FileName = Nothing Then Exit Sub
        FileOpen(1, Save1.FileName, OpenMode.Output)
        Dim TempLong As Long
        For TempLong = 1 To List1.Items.Count
            ' Print adds no line ending of its own, so CR LF is appended to give one address per
            ' line, which LineInput in cmdLoad_Click reads back as separate entries. The counter
            ' runs from 1 while Items is 0-based, hence TempLong - 1.
            Print(1, List1.Items(TempLong - 1) & vbCr & vbLf)
        Next
        FileClose(1)
    End Sub

    Private Sub List1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.DoubleClick
        ' A double-click removes the selected entry through the same path as the Remove button.
        cmdRemove_Click(List1, System.EventArgs.Empty)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Returning without setting e.Cancel lets every close go ahead.
        Exit Sub
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both when this option is checked and when it is unchecked, and the
    ''' handler sets the same state either way without reading Checked. It enables the tempo and
    ''' voice boxes that S1fixing reads, disables GroupBox1 and clears Opt1 and Opt2, the
    ''' add/subtract choice read by S23Kfixing_OLD.
    ''' </summary>
    Private Sub optS1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optS1.CheckedChanged
        GroupBox1.Enabled = False
        Opt1.Checked = False
        Opt2.Checked = False
        chkVoice.Enabled = True
        chkTempo.Enabled = True
    End Sub

    ''' <summary>
    ''' Same state as the S1 option: S2fixing reads chkVoice before its pointer passes and chkTempo
    ''' after them.
    ''' </summary>
    Private Sub optS2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optS2.CheckedChanged
        GroupBox1.Enabled = False
        Opt1.Checked = False
        Opt2.Checked = False
        chkVoice.Enabled = True
        chkTempo.Enabled = True
    End Sub

    ''' <summary>
    ''' S1toS3Kfixing reads neither box, so both are unticked as well as disabled; a later switch to
    ''' S1 or S2 re-enables them unticked.
    ''' </summary>
    Private Sub optS1_3K_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optS1_3K.CheckedChanged
        GroupBox1.Enabled = False
        Opt1.Checked = False
        Opt2.Checked = False
        chkVoice.Enabled = False
        chkTempo.Enabled = False
        chkVoice.Checked = False
        chkTempo.Checked = False
    End Sub

    ''' <summary>
    ''' Same as optS1_3K; S3KtoS1fixing asks its own questions through message boxes instead of
    ''' reading these boxes.
    ''' </summary>
    Private Sub opt3K_S1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt3K_S1.CheckedChanged
        GroupBox1.Enabled = False
        Opt1.Checked = False
        Opt2.Checked = False
        chkVoice.Enabled = False
        chkTempo.Enabled = False
        chkVoice.Checked = False
        chkTempo.Checked = False
    End Sub

    ''' <summary>
    ''' Only this option enables GroupBox1, and unlike the others it leaves Opt1 and Opt2 as they
    ''' were; the tempo and voice boxes are cleared and disabled.
    ''' </summary>
    Private Sub optS23K_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optS23K.CheckedChanged
        GroupBox1.Enabled = True
        chkVoice.Enabled = False
        chkVoice.Checked = False
        chkTempo.Enabled = False
        chkTempo.Checked = False
    End Sub

    ''' <summary>
    ''' Adds the hex value in txtValue to every listed pointer, or subtracts it, reading and writing
    ''' each pointer low byte first. It opens txtFile.Text, the source path rather than WorkingFile,
    ''' so the change lands in the opened file itself.
    ''' </summary>
    Sub S23Kfixing_OLD()
        If Opt1.Checked = False And Opt2.Checked = False Then
            MsgBox("SELECT 'ADD' OR 'SUBTRACT'!")
            Exit Sub
        ElseIf txtValue.Text.Length < 1 Then
            MsgBox("FILL THE VALUE FOR ADDING/SUBTRACTING!")
            Exit Sub
        End If
        txtValue.Text = UCase(txtValue.Text)
        FileOpen(1, txtFile.Text, OpenMode.Binary)
        Dim TempByte1, TempByte2 As Byte
        Dim TempLongInt As Long
        Dim TempUint As UInteger
        For I = 0 To List1.Items.Count - 1
            ' List entries are 0-based hex offsets while file positions are 1-based, hence + 1;
            ' the pointer fills that byte and the next.
            TempLongInt = HexToDec(List1.Items(I)) + 1

            FileGet(1, TempByte1, TempLongInt)
            FileGet(1, TempByte2, TempLongInt + 1)
            ' Low byte first: bytes 10 23 give &H2310.
            TempUint = (TempByte2 * 256) + TempByte1

            Select Case True
                Case Opt1.Checked
                    TempUint = TempUint + HexToDec(txtValue.Text)
                Case Opt2.Checked
                    TempUint = TempUint - HexToDec(txtValue.Text)
            End Select
            TempByte2 = TempUint \ 256
            ' The low byte is what remains after taking away whole multiples of 256; &H2310 splits
            ' into &H23 and &H10.
            TempByte1 = TempUint - (TempUint \ 256 * 256)

            FilePut(1, TempByte1, TempLongInt)
            FilePut(1, TempByte2, TempLongInt + 1)
        Next
        Dim TempI(0) As Integer
        TempI(0) = 1
        ' FileClose takes a ParamArray of file numbers, so the one-element array closes file 1
        ' just as FileClose(1) would.
        FileClose(TempI)
        MsgBox("FIXING DONE!")

        'NOW, THERE'S NO SAVING DIALOG AVAILABLE. REPLACEMENT IMPLEMENTED.
    End Sub

    ''' <summary>
    ''' Moves a song between Z80 bank locations. Each location except &amp;H1380 is folded to its
    ''' place inside a &amp;H8000 window, and every header pointer and listed pointer, stored low
    ''' byte first, is shifted by the difference between the two results.
    ''' </summary>
    Sub S23Kfixing()

        'maybe these variables can be used...
        Dim TempByte1, TempByte2, TempByte3 As Byte
        Dim TempLongInt1 As Long
        Dim TempLongInt2 As Long
        Dim TempPointer As Long

        'step 1: get the original location of this music from user
        Dim TempString As String
        TempString = InputBox("Type the original location of this music. Type '1380' if this music is from S2F.", _
                              "Original location", "0")
        ' A result of 0, which is also the InputBox default, ends the method before anything is
        ' opened.
        TempLongInt1 = HexToDec(UCase(TempString))
        If TempLongInt1 = 0 Then
            Exit Sub
        End If

        'step 2: get the actual intended location from user
        TempString = InputBox("Type intended location for this music. Type '1380' if this music is for S2F.", _
                              "Intended location", "0")
        TempLongInt2 = HexToDec(UCase(TempString))
        ' This compares the values as typed; values that differ but fold to the same window are
        ' caught by the later check.
        If TempLongInt1 = TempLongInt2 Then
            MsgBox("You typed the same values two times actually. No fixing is needed.", vbInformation)
            Exit Sub
        End If

        'step 3: calculate the actual banking locations after conversion
        Dim TempBoolean As Boolean
        If TempLongInt1 <> &H1380& Then
            For I = 1 To 512 'MAX. THAT I CAN EVER TYPE ON MY CALCULATOR IS 512
                Dim TempLongInt3 As Long
                TempLongInt3 = TempLongInt1 - ((I) * &H8000&)
                If TempLongInt3 < 0 Then
                    TempLongInt1 = TempLongInt1 - ((I - 1) * &H8000&) + &H8000&
                    TempBoolean = True
                    Exit For
                Else
                    TempBoolean = False
                End If
            Next
            If TempBoolean = False Then
                MsgBox("The location you typed for original location is beyond Genesis memory mapping.", vbExclamation)
                Exit Sub
            End If
        End If
        ' Same folding for the intended location; a typed 0 is not rejected here and folds to
        ' &H8000.
        If TempLongInt2 <> &H1380& Then
            For I = 1 To 512
                Dim TempLongInt3 As Long
                TempLongInt3 = TempLongInt2 - ((I) * &H8000&)
                If TempLongInt3 < 0 Then
                    TempLongInt2 = TempLongInt2 - ((I - 1) * &H8000&) + &H8000&
                    TempBoolean = True
                    Exit For
                Else
                    TempBoolean = False
                End If
            Next
            If TempBoolean = False Then
                MsgBox("The location you typed for intended location is beyond Genesis memory mapping.", vbExclamation)
                Exit Sub
            End If
        End If
        ' Different typed values can fold to the same window; &H1A000 and &H2A000 both give
        ' &HA000, and then no pointer would move.
        If TempLongInt1 = TempLongInt2 Then
            MsgBox("Both locations are actually the same for Z80 banking. No fixing is needed.", vbInformation)
            Exit Sub
        End If

        'step 4: start fixing!
        txtValue.Text = UCase(txtValue.Text)
        ' The saved copy is rewritten, not the source. When the song comes from &H1380 and
        ' chkVoice is ticked, ConvertS2Voice runs before any pointer moves; the call for a &H1380
        ' target comes after the passes.
        FileOpen(1, WorkingFile, OpenMode.Binary)
        If chkVoice.Checked = True And TempLongInt1 = &H1380& Then ConvertS2Voice(1)
        Dim IsNotFixed, MusicHasVoicePointer, MusicHasVoicePointerButUnchanged As Boolean

        ' Only the first channel-setup byte picks the header table here. 6 and 7 call
        ' SetHeader0603 and SetHeader0703, after which HeaderPointer(0 to HeaderSize) is read; any
        ' other value skips the header pass.
        FileGet(1, TempByte3, 3)
        Select Case TempByte3
            Case 6
                SetHeader0603()
                For I = 0 To HeaderSize
                    Dim TempUint As UInteger
                    TempPointer = HeaderPointer(I)
                    FileGet(1, TempByte1, TempPointer)
                    FileGet(1, TempByte2, TempPointer + 1)
                    TempUint = (TempByte2 * 256) + TempByte1
                    ' A pointer at file position 1 holding &H17D8 is left alone when the song is
                    ' not from &H1380. The flags record whether the target is &H1380, in which
                    ' case voice data must be added by hand, or not, in which case it can stay.
                    ' IsNotFixed spares only this one pointer and is reset right after it.
                    If TempPointer = 1 And TempUint = &H17D8& Then
                        If TempLongInt1 <> &H1380& Then
                            IsNotFixed = True
                            If TempLongInt2 = &H1380& Then
                                MusicHasVoicePointer = True
                            Else
                                MusicHasVoicePointerButUnchanged = True
                            End If
                        End If
                    End If

                    ' The empty branch keeps a spared pointer's value. Otherwise the sign of the
                    ' difference decides between subtracting and adding, so the unsigned value
                    ' always changes by a non-negative amount. Example: moving from &HA000 to
                    ' &H1380 subtracts &H8C80, so &HA010 becomes &H1390.
                    If IsNotFixed = True Then
                    ElseIf TempLongInt1 > TempLongInt2 Then
                        TempUint = TempUint - (TempLongInt1 - TempLongInt2)
                    Else : TempUint = TempUint + (TempLongInt2 - TempLongInt1)
                    End If
                    IsNotFixed = False
                    TempByte2 = TempUint \ 256
                    ' Written back low byte first, the order it was read in.
                    TempByte1 = TempUint - (TempUint \ 256 * 256)
                    FilePut(1, TempByte1, TempPointer)
                    FilePut(1, TempByte2, TempPointer + 1)
                Next
            Case 7
                ' Same pass as the 06 03 case, using the 07 03 header table.
                SetHeader0703()
                For I = 0 To HeaderSize
                    Dim TempUint As UInteger
                    TempPointer = HeaderPointer(I)
                    FileGet(1, TempByte1, TempPointer)
                    FileGet(1, TempByte2, TempPointer + 1)
                    TempUint = (TempByte2 * 256) + TempByte1
                    If TempPointer = 1 And TempUint = &H17D8& Then
                        If TempLongInt1 <> &H1380& Then
                            IsNotFixed = True
                            If TempLongInt2 = &H1380& Then
                                MusicHasVoicePointer = True
                            Else : MusicHasVoicePointerButUnchanged = True
                            End If
                        End If
                    End If

                    If IsNotFixed = True Then
                    ElseIf TempLongInt1 > TempLongInt2 Then
                        TempUint = TempUint - (TempLongInt1 - TempLongInt2)
                    Else : TempUint = TempUint + (TempLongInt2 - TempLongInt1)
                    End If
                    IsNotFixed = False
                    TempByte2 = TempUint \ 256
                    TempByte1 = TempUint - (TempUint \ 256 * 256)
                    FilePut(1, TempByte1, TempPointer)
                    FilePut(1, TempByte2, TempPointer + 1)
                Next
        End Select

        ' With chkHeader ticked the list is empty and only header pointers move; the jump lands
        ' before the closing voice step, so that step still runs.
        If chkHeader.Checked = True Then GoTo SkipConversion
        IsNotFixed = False
        For I = 0 To List1.Items.Count - 1
            Dim TempUint As UInteger
            ' Listed pointers get the same test and shift; an entry of hex 0 maps to position 1,
            ' so it too can be treated as the &H17D8 pointer.
            TempPointer = HexToDec(List1.Items(I)) + 1
            FileGet(1, TempByte1, TempPointer)
            FileGet(1, TempByte2, TempPointer + 1)
            TempUint = (TempByte2 * 256) + TempByte1
            If TempPointer = 1 And TempUint = &H17D8& Then
                If TempLongInt1 <> &H1380& Then
                    IsNotFixed = True
                    If TempLongInt2 = &H1380& Then
                        MusicHasVoicePointer = True
                    Else : MusicHasVoicePointerButUnchanged = True
                    End If
                End If
            End If

            If IsNotFixed = True Then
            ElseIf TempLongInt1 > TempLongInt2 Then
                TempUint = TempUint - (TempLongInt1 - TempLongInt2)
            Else : TempUint = TempUint + (TempLongInt2 - TempLongInt1)
            End If
            IsNotFixed = False
            TempByte2 = TempUint \ 256
            TempByte1 = TempUint - (TempUint \ 256 * 256)
            FilePut(1, TempByte1, TempPointer)
            FilePut(1, TempByte2, TempPointer + 1)
        Next
SkipConversion:
        ' ConvertS2Voice for a &H1380 target is skipped when a &H17D8 pointer was kept for that
        ' target.
        If MusicHasVoicePointer = False Then
            If chkVoice.Checked = True And TempLongInt2 = &H1380& Then ConvertS2Voice(1)
        End If


        Dim TempSelect As Boolean
        TempSelect = True
        ' Select Case on True shows the message for whichever flag is set. At most one can be set,
        ' because which flag a kept pointer sets depends only on whether the intended location is
        ' &H1380.
        Select Case TempSelect
            Case MusicHasVoicePointer
                MsgBox("Original voice location for this music is 17D8 and wasn't changed. " & _
                       "There's no voice data inside the file. " & _
                       "You must add voice data and change this pointer manually when putting into S2.")
            Case MusicHasVoicePointerButUnchanged
                MsgBox("Original voice location for this music is 17D8 and wasn't changed. " & _
                       "It should work the way it is currently.")
        End Select

        Dim TempI(0) As Integer
        TempI(0) = 1
        FileClose(TempI)
        MsgBox("FIXING DONE!")

    End Sub

    ''' <summary>
    ''' Converts S1 pointers to the S2F layout. Header pointers are read high byte first, raised by
    ''' 4992 (&amp;H1380, the S2F location in S23Kfixing's prompts) and written low byte first.
    ''' Listed pointers are read as signed 16-bit displacements and turned into absolute values on
    ''' the same 4992 base.
    ''' </summary>
    Sub S1fixing()
        Dim TempUint As UInteger
        Dim TempLong As Long
        Dim TempByte1, TempByte2 As Byte
        FileOpen(1, WorkingFile, OpenMode.Binary)
        FileGet(1, TempByte1, 3)
        FileGet(1, TempByte2, 4)
        ' Each channel setup picks its header table before the loop; cmdOpen_Click accepted only
        ' these two pairs.
        If TempByte1 = 6 And TempByte2 = 3 Then SetHeader0603()
        If TempByte1 = 7 And TempByte2 = 3 Then SetHeader0703()
        For I = 0 To HeaderSize
            FileGet(1, TempByte1, HeaderPointer(I))
            FileGet(1, TempByte2, HeaderPointer(I) + 1)
            ' Example: bytes 01 20 read as &H0120; adding 4992 gives &H14A0, which is written as
            ' A0 14.
            TempUint = ((TempByte1 * 256) + TempByte2) + 4992
            TempByte2 = TempUint \ 256
            TempByte1 = TempUint - ((TempUint \ 256) * 256)
            FilePut(1, TempByte1, HeaderPointer(I))
            FilePut(1, TempByte2, HeaderPointer(I) + 1)
        Next
        If chkHeader.Checked = True Then GoTo SkipConversion
        For I = 0 To List1.Items.Count - 1
            TempLong = HexToDec(List1.Items(I)) + 1
            FileGet(1, TempByte1, TempLong)
            FileGet(1, TempByte2, TempLong + 1)
            TempUint = (TempByte1 * 256) + TempByte2
            ' Both branches compute offset + displacement + 1 + 4992, where offset is TempLong -
            ' 1. A value of 32768 or more counts as negative, and 65535 - TempUint equals
            ' -displacement - 1. Example: FF F0 at hex 20 (TempLong 33) gives 32 - 15 + 4992 =
            ' 5009, the same as 32 - 16 + 1 + 4992.
            Select Case TempUint
                Case Is >= 32768
                    TempUint = TempLong - 1 - (65535 - TempUint) + 4992
                Case Else
                    TempUint = TempUint + 1 + (TempLong - 1) + 4992
            End Select
            TempByte2 = TempUint \ 256
            TempByte1 = TempUint - ((TempUint \ 256) * 256)
            FilePut(1, TempByte1, TempLong)
            FilePut(1, TempByte2, TempLong + 1)
        Next
SkipConversion:
        ' Tempo and voice steps run after the pointer rewrite, on file 1 while it is still open.
        If chkTempo.Checked = True Then FixTempoForS2()
        If chkVoice.Checked = True Then ConvertS2Voice(1)
        FileClose(1)
        MsgBox("FIXING DONE!")
    End Sub

    ''' <summary>
    ''' Reverses S1fixing. Header pointers are read low byte first, lowered by 4992 and written high
    ''' byte first, and listed absolute pointers become signed displacements from their own
    ''' position. The voice conversion runs before any pointer is touched, and the tempo fix runs
    ''' last.
    ''' </summary>
    Sub S2fixing()

        FileOpen(1, WorkingFile, OpenMode.Binary)
        If chkVoice.Checked = True Then ConvertS2Voice(1)

        Dim TempUint As UInteger
        Dim TempLong As Long
        Dim TempByte1, TempByte2 As Byte

        FileGet(1, TempByte1, 3)
        FileGet(1, TempByte2, 4)
        If TempByte1 = 6 And TempByte2 = 3 Then SetHeader0603()
        If TempByte1 = 7 And TempByte2 = 3 Then SetHeader0703()
        For I = 0 To HeaderSize
            FileGet(1, TempByte1, HeaderPointer(I))
            FileGet(1, TempByte2, HeaderPointer(I) + 1)
            ' Example: A0 14 reads as &H14A0; minus 4992 gives &H0120, which is written as 01 20.
            TempUint = ((TempByte2 * 256) + TempByte1) - 4992
            TempByte1 = TempUint \ 256
            TempByte2 = TempUint - ((TempUint \ 256) * 256)
            FilePut(1, TempByte1, HeaderPointer(I))
            FilePut(1, TempByte2, HeaderPointer(I) + 1)
        Next
        If chkHeader.Checked = True Then GoTo SkipConversion
        For I = 0 To List1.Items.Count - 1
            TempLong = HexToDec(List1.Items(I)) + 1
            FileGet(1, TempByte1, TempLong)
            FileGet(1, TempByte2, TempLong + 1)
            TempUint = (TempByte2 * 256) + TempByte1
            ' Both branches give (value - 4992 - offset - 1) Mod 65536 with offset TempLong - 1;
            ' the second adds 65536 where the result would be negative. Example: 5009 at hex 20
            ' (TempLong 33) is below 5025, so 65535 - (32 - 17) = 65520, bytes FF F0, which
            ' reverses S1fixing's example.
            Select Case TempUint
                Case Is >= TempLong + 4992
                    TempUint = TempUint - TempLong - 4992
                Case Else
                    TempUint = 65535 - ((TempLong - 1) - (TempUint - 4992))
            End Select
            ' Unlike in S1fixing, the high byte is written first here, the order S1fixing reads.
            TempByte1 = TempUint \ 256
            TempByte2 = TempUint - ((TempUint \ 256) * 256)
            FilePut(1, TempByte1, TempLong)
            FilePut(1, TempByte2, TempLong + 1)
        Next
SkipConversion:
        If chkTempo.Checked = True Then FixTempoForS1()
        FileClose(1)
        MsgBox("FIXING DONE!")
    End Sub

    ''' <summary>
    ''' Like S1fixing, but the base added is a location the user types, folded into
    ''' &amp;H8000–&amp;HFFFF, instead of the fixed 4992. Afterwards it can run ConvertFlagsToS3K
    ''' with that folded base.
    ''' </summary>
    Sub S1toS3Kfixing()

        Dim TempUint As UInteger
        Dim TempLong, TempLong2 As Long
        Dim TempByte1, TempByte2 As Byte
        Dim TempString As String

        TempString = InputBox("Type the location intended for this music.", _
                   "S1 to S2B/S3K", "0")
        TempLong2 = HexToDec(UCase(TempString))
        If TempLong2 = 0 Then
            Exit Sub
        End If
        Dim TempBoolean As Boolean
        For I = 1 To 512
            Dim TempLongInt1 As Long
            TempLongInt1 = TempLong2 - ((I) * &H8000&)
            If TempLongInt1 < 0 Then
                TempLong2 = TempLong2 - ((I - 1) * &H8000&) + &H8000&
                TempBoolean = True
                Exit For
            Else
                TempBoolean = False
            End If
        Next
        If TempBoolean = False Then
            MsgBox("The location you typed is beyond Genesis memory mapping.", vbExclamation)
            Exit Sub
        End If

        FileOpen(1, WorkingFile, OpenMode.Binary)
        FileGet(1, TempByte1, 3)
        FileGet(1, TempByte2, 4)
        If TempByte1 = 6 And TempByte2 = 3 Then SetHeader0603()
        If TempByte1 = 7 And TempByte2 = 3 Then SetHeader0703()
        For I = 0 To HeaderSize
            FileGet(1, TempByte1, HeaderPointer(I))
            FileGet(1, TempByte2, HeaderPointer(I) + 1)
            ' Header pointers are read high byte first, raised by the folded base and written low
            ' byte first.
            TempUint = ((TempByte1 * 256) + TempByte2) + TempLong2
            TempByte2 = TempUint \ 256
            TempByte1 = TempUint - ((TempUint \ 256) * 256)
            FilePut(1, TempByte1, HeaderPointer(I))
            FilePut(1, TempByte2, HeaderPointer(I) + 1)
        Next
        If chkHeader.Checked = True Then GoTo SkipConversion
        For I = 0 To List1.Items.Count - 1
            TempLong = HexToDec(List1.Items(I)) + 1
            FileGet(1, TempByte1, TempLong)
            FileGet(1, TempByte2, TempLong + 1)
            TempUint = (TempByte1 * 256) + TempByte2
            ' Same displacement arithmetic as S1fixing with TempLong2 in place of 4992: offset +
            ' displacement + 1 + base.
            Select Case TempUint
                Case Is >= 32768
                    TempUint = TempLong - 1 - (65535 - TempUint) + TempLong2
                Case Else
                    TempUint = TempUint + 1 + (TempLong - 1) + TempLong2
            End Select
            TempByte2 = TempUint \ 256
            TempByte1 = TempUint - ((TempUint \ 256) * 256)
            FilePut(1, TempByte1, TempLong)
            FilePut(1, TempByte2, TempLong + 1)
        Next
SkipConversion:

        Dim IsS2Beta As Boolean
        Dim ApplyFlagConversion As Boolean

        ' Flag conversion is offered only when the answer is No. The question comes after the
        ' pointers are rewritten, so either answer leaves them converted.
        IsS2Beta = MsgBox("Is this music for S2 Beta?", vbYesNo) = vbYes
        ApplyFlagConversion = False
        If IsS2Beta = False Then
            ApplyFlagConversion = MsgBox("Would you like to apply S3K flag conversion?", vbYesNo) = vbYes
        End If
        ' ConvertFlagsToS3K works on file 1, still open, with the folded base.
        If ApplyFlagConversion = True Then ConvertFlagsToS3K(1, TempLong2)
        FileClose(1)
        MsgBox("FIXING DONE!")
    End Sub

    ''' <summary>
    ''' Reverses S1toS3Kfixing from a typed original location, folded the same way. For non-beta
    ''' songs a first header pointer of &amp;H17D8 keeps its value and is reported at the end. Flag
    ''' conversion, when chosen, runs before the pointer passes.
    ''' </summary>
    Sub S3KtoS1fixing()
        Dim TempUint As UInteger
        Dim TempLong, TempLong2 As Long
        Dim TempByte1, TempByte2 As Byte
        Dim TempString As String

        TempString = InputBox("Type the original location of this music.", _
                  "S2B/S3K to S1", "0")
        TempLong2 = HexToDec(UCase(TempString))
        If TempLong2 = 0 Then
            Exit Sub
        End If
        Dim TempBoolean As Boolean
        For I = 1 To 512
            Dim TempLongInt1 As Long
            TempLongInt1 = TempLong2 - ((I) * &H8000&)
            If TempLongInt1 < 0 Then
                TempLong2 = TempLong2 - ((I - 1) * &H8000&) + &H8000&
                TempBoolean = True
                Exit For
            Else
                TempBoolean = False
            End If
        Next
        If TempBoolean = False Then
            MsgBox("The location you typed is beyond Genesis memory mapping.", vbExclamation)
            Exit Sub
        End If
        Dim IsS2Beta As Boolean
        ' Asked before the file is opened; a Yes rules out both flag conversion and the &H17D8
        ' exception below.
        IsS2Beta = MsgBox("Is this music from S2 Beta?", vbYesNo) = vbYes
        FileOpen(1, WorkingFile, OpenMode.Binary)
        FileGet(1, TempByte1, 3)
        FileGet(1, TempByte2, 4)
        If TempByte1 = 6 And TempByte2 = 3 Then SetHeader0603()
        If TempByte1 = 7 And TempByte2 = 3 Then SetHeader0703()

        Dim MusicHasVoicePointer As Boolean
        MusicHasVoicePointer = False
        Dim ApplyFlagConversion As Boolean
        ApplyFlagConversion = False
        If IsS2Beta = False Then
            ApplyFlagConversion = MsgBox("Would you like to apply S3K flag conversion?", vbYesNo) = vbYes
        End If

        ' Bytes 1 and 2 hold the first pointer low byte first, so D8 17 means &H17D8; the test's
        ' result is passed as ConvertFlagsFromS3K's third argument.
        FileGet(1, TempByte1, 1)
        FileGet(1, TempByte2, 2)
        If ApplyFlagConversion = True Then
            If TempByte1 = &HD8 And TempByte2 = &H17 Then
                ConvertFlagsFromS3K(1, TempLong2, True)
            Else
                ConvertFlagsFromS3K(1, TempLong2, False)
            End If
        End If

        For I = 0 To HeaderSize
            FileGet(1, TempByte1, HeaderPointer(I))
            FileGet(1, TempByte2, HeaderPointer(I) + 1)
            ' Only header index 0 is exempt, and only for non-beta songs. Its value is kept, but
            ' like every other pointer it is written high byte first, so D8 17 becomes 17 D8.
            If I = 0 And TempByte1 = &HD8 And TempByte2 = &H17 And IsS2Beta = False Then
                TempUint = (TempByte2 * 256) + TempByte1
                MusicHasVoicePointer = True
            Else
                ' Example: with a folded base of &HC500, &HC620 becomes &H0120.
                TempUint = ((TempByte2 * 256) + TempByte1) - TempLong2
            End If
            TempByte1 = TempUint \ 256
            TempByte2 = TempUint - ((TempUint \ 256) * 256)
            FilePut(1, TempByte1, HeaderPointer(I))
            FilePut(1, TempByte2, HeaderPointer(I) + 1)
        Next
        If chkHeader.Checked = True Then GoTo SkipConversion
        For I = 0 To List1.Items.Count - 1
            TempLong = HexToDec(List1.Items(I)) + 1
            FileGet(1, TempByte1, TempLong)
            FileGet(1, TempByte2, TempLong + 1)
            TempUint = (TempByte2 * 256) + TempByte1
            Select Case TempUint
                ' Same form as S2fixing with TempLong2 in place of 4992: (value - base - offset -
                ' 1) Mod 65536, which gives back the signed displacement.
                Case Is >= TempLong + TempLong2
                    TempUint = TempUint - TempLong - TempLong2
                Case Else
                    TempUint = 65535 - ((TempLong - 1) - (TempUint - TempLong2))
            End Select
            TempByte1 = TempUint \ 256
            TempByte2 = TempUint - ((TempUint \ 256) * 256)
            FilePut(1, TempByte1, TempLong)
            FilePut(1, TempByte2, TempLong + 1)
        Next
SkipConversion:
        ' The file is closed before the messages, so the saved copy is complete while they are
        ' shown.
        FileClose(1)
        If MusicHasVoicePointer = True Then
            MsgBox("Original voice location for this music is 17D8 and wasn't changed. " & _
                          "You must add voice data and change this pointer manually.")
        End If
        MsgBox("FIXING DONE!")
    End Sub

    Private Sub cmdScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdScan.Click
        ' Form3 opens modally; the Scan button is enabled only while a file is open and the
        ' address list is in use.
        Form3.ShowDialog()
    End Sub

    ''' <summary>
    ''' Adds 1 to each listed pointer, read and written high byte first, directly in the source file
    ''' at txtFile.Text with no copy or save dialog. Because chkHeader empties the list, this needs
    ''' the box unticked.
    ''' </summary>
    Private Sub cmdS1R_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdS1R.Click
        If txtFile.Text = Nothing Then
            MsgBox("OPEN A FILE!")
            Exit Sub
        ElseIf List1.Items.Count = 0 Then
            MsgBox("FILL THE ADDRESS LIST!")
            Exit Sub
        End If
        FileOpen(1, txtFile.Text, OpenMode.Binary)
        Dim TempByte1, TempByte2 As Byte
        Dim TempUint As UInteger
        Dim TempLong As Long
        For I = 0 To List1.Items.Count - 1
            TempLong = HexToDec(List1.Items(I)) + 1
            FileGet(1, TempByte1, TempLong)
            FileGet(1, TempByte2, TempLong + 1)
            ' Example: 01 20 becomes 01 21.
            TempUint = (TempByte1 * 256) + TempByte2
            TempUint = TempUint + 1
            TempByte1 = TempUint \ 256
            TempByte2 = TempUint - (TempUint \ 256 * 256)
            FilePut(1, TempByte1, TempLong)
            FilePut(1, TempByte2, TempLong + 1)
        Next
        Dim TempI(0) As Integer
        TempI(0) = 1
        FileClose(TempI)
        MsgBox("OPERATION S1 TO RISTAR DONE!")
    End Sub

    ''' <summary>
    ''' Converts a 07 03 song to 06 03. Four bytes after the first ten are dropped, header pointers
    ''' are moved back to match, and command bytes up to VoicePointer are remapped or have their
    ''' pointer operands adjusted. The result goes to a file the user names, and the source is only
    ''' read.
    ''' </summary>
    Private Sub cmdRS1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRS1.Click
        Open1.FileName = Nothing
        Open1.Filter = "*.bin;*.dat|*.bin;*.dat"
        Open1.Title = "Open Ristar music for conversion"
        Open1.ShowDialog()

        If Open1.FileName = Nothing Then
            Exit Sub
        End If

        Save1.FileName = Nothing
        Save1.Filter = "*.bin;*.dat|*.bin;*.dat"
        Save1.Title = "Save as Sonic 1 music"
        Save1.ShowDialog()

        If Save1.FileName = Nothing Then
            Exit Sub
        End If

        Dim TempByte1, TempByte2 As Byte
        Dim TempUint As UInteger
        Dim TempByte3 As Byte
        Dim FileLength As Long
        ' The source length bounds the copy loop and sets the output's final size, four bytes
        ' shorter.
        FileLength = FileLen(Open1.FileName)
        Dim VoicePointer As UInteger

        FileOpen(1, Open1.FileName, OpenMode.Binary)
        FileGet(1, TempByte1, 3)
        FileGet(1, TempByte2, 4)
        ' Only 07 03 is accepted here, unlike cmdOpen_Click; file 1 is closed before leaving
        ' because the normal close comes later.
        If TempByte1 <> 7 Or TempByte2 <> 3 Then
            MsgBox("Channel setup 0703 was expected for Ristar music. Operation denied.", vbCritical)
            FileClose(1)
            Exit Sub
        End If

        FileOpen(2, Save1.FileName, OpenMode.Binary)
        ' Positions 1–10 are copied unchanged, then bytes 3 and 4 are overwritten with 06 03.
        For I = 1 To 10
            FileGet(1, TempByte1, I)
            FilePut(2, TempByte1, I)
        Next
        TempByte1 = 6
        TempByte2 = 3
        FilePut(2, TempByte1, 3)
        FilePut(2, TempByte2, 4)
        For I = 11 To FileLength - 4
            FileGet(1, TempByte1, I + 4)
            FilePut(2, TempByte1, I)
        Next

        ' From here on everything reads and writes the output through file 2.
        FileClose(1)
        SetHeader0603()

        For I = 0 To HeaderSize
            FileGet(2, TempByte1, HeaderPointer(I))
            FileGet(2, TempByte2, HeaderPointer(I) + 1)
            ' Header pointers here are high byte first and stay that way. Each drops by 4 to
            ' follow the removed bytes, except index 2, which drops by 1 (−4 + 3).
            TempUint = (TempByte1 * 256) + TempByte2
            TempUint = TempUint - 4
            If I = 2 Then
                TempUint = TempUint + 3
            End If
            TempByte1 = TempUint \ 256
            TempByte2 = TempUint - ((TempUint \ 256) * 256)
            FilePut(2, TempByte1, HeaderPointer(I))
            FilePut(2, TempByte2, HeaderPointer(I) + 1)
        Next

        I = 49
        FileGet(2, TempByte1, 1)
        FileGet(2, TempByte2, 2)
        VoicePointer = (TempByte1 * 256) + TempByte2

        ' Each pass reads one byte at I. A case with parameters adds their count to I, so the
        ' shared I = I + 1 at the end lands on the next command; unlisted bytes, like cases with
        ' empty bodies, move on by one. F9 becomes E3, FB becomes E9 and FD becomes EE, the last
        ' two skipping one parameter.
        Do Until I >= VoicePointer
            FileGet(2, TempByte3, I)
            Select Case TempByte3
                Case &HE0 'set PSG1 treble
                    I = I + 1
                Case &HE1 'set PSG2 treble
                    I = I + 1
                Case &HE2 'set PSG3 treble
                    I = I + 1
                Case &HF9 '-> &HE3 set ns treble
                    TempByte1 = &HE3
                    FilePut(2, TempByte1, I)
                Case &HE4 ' reset FM voice
                Case &HE5 ' reset pitch
                Case &HE6 'set FM treble
                    I = I + 1
                Case &HE7 'set ?? treble
                    I = I + 1
                Case &HE8 'set FM2 treble
                    I = I + 1
                Case &HFB '-> &HE9 +1 set FM3 treble
                    TempByte1 = &HE9
                    FilePut(2, TempByte1, I)
                    I = I + 1
                Case &HEA 'unused PSG treble
                    I = I + 1
                Case &HEB 'unused PSG treble
                    I = I + 1
                Case &HEC 'unused FM treble
                    I = I + 1
                Case &HEE 'set PSG treble
                Case &HEF 'ady PSG treble
                    I = I + 1
                Case &HF0 'set PCM mode
                    I = I + 4
                Case &HF1 'start PCM sd
                Case &HF2 'set PWM sd
                Case &HF3 'change PCM pitch
                    I = I + 1
                Case &HF4 'stop PCM
                Case &HF5 'change PCM sample
                    I = I + 1
                Case &HF6 'cycle ## account for 1 (0, 1, 2, skipped by normally adding 3)
                    FileGet(2, TempByte1, I + 1)
                    FileGet(2, TempByte2, I + 2)
                    TempUint = (TempByte1 * 256) + TempByte2
                    TempUint = TempUint + 1
                    TempByte1 = TempUint \ 256
                    TempByte2 = TempUint - ((TempUint \ 256) * 256)
                    FilePut(2, TempByte1, I + 1)
                    FilePut(2, TempByte2, I + 2)
                    I = I + 2
                Case &HF7 'query ##
                    FileGet(2, TempByte1, I + 3)
                    FileGet(2, TempByte2, I + 4)
                    TempUint = (TempByte1 * 256) + TempByte2
                    TempUint = TempUint + 1
                    TempByte1 = TempUint \ 256
                    TempByte2 = TempUint - ((TempUint \ 256) * 256)
                    FilePut(2, TempByte1, I + 3)
                    FilePut(2, TempByte2, I + 4)
                    I = I + 4
                Case &HF8 'query ##
                    FileGet(2, TempByte1, I + 1)
                    FileGet(2, TempByte2, I + 2)
                    TempUint = (TempByte1 * 256) + TempByte2
                    TempUint = TempUint + 1
                    TempByte1 = TempUint \ 256
                    TempByte2 = TempUint - ((TempUint \ 256) * 256)
                    FilePut(2, TempByte1, I + 1)
                    FilePut(2, TempByte2, I + 2)
                    I = I + 2
                Case &HFA 'repeat
                Case &HFC 'hold note
                Case &HFD '-> &HEE ??
                    TempByte1 = &HEE
                    FilePut(2, TempByte1, I)
                    I = I + 1
                Case &HFE 'repeat
                Case &HFF 'end ???
            End Select
            I = I + 1
        Loop
        FileClose(2)
        ' Binary mode doesn't shorten an existing longer file, so the saved song is cut to its length.
        Using SavedFile As New IO.FileStream(Save1.FileName, IO.FileMode.Open)
            SavedFile.SetLength(FileLength - 4)
        End Using
        MsgBox("OPERATION RISTAR TO S1 DONE!")
    End Sub

    ''' <summary>
    ''' Every toggle empties the list, whichever way it goes. While the box is ticked the fixers
    ''' jump past their list loop and cmdFix_Click no longer asks for addresses. cmdScan is only
    ''' changed once a file path is present.
    ''' </summary>
    Private Sub chkHeader_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHeader.CheckedChanged
        List1.Items.Clear()
        List1.Enabled = Not chkHeader.Checked
        cmdAdd.Enabled = Not chkHeader.Checked
        cmdRemove.Enabled = Not chkHeader.Checked
        cmdSave.Enabled = Not chkHeader.Checked
        cmdLoad.Enabled = Not chkHeader.Checked
        txtAdd.Enabled = Not chkHeader.Checked
        cmdClear.Enabled = Not chkHeader.Checked
        If txtFile.Text <> "" Then cmdScan.Enabled = Not chkHeader.Checked
    End Sub

    ''' <summary>
    ''' Rewrites the byte at position 6 of file 1, which must already be open, for S2. Values 0–6
    ''' become &amp;H60 + b*&amp;H15, so 2 gives &amp;H8A, and 7 or more gives &amp;HF7.
    ''' </summary>
    Sub FixTempoForS2()
        'http://cms.sega.com/gameinfo.php?gameid=408
        'http://cms.sega.com/gameinfo.php?gameid=419
        Dim b As Byte
        FileGet(1, b, 6)
        Dim c As Byte
        If b < 7 Then
            c = &H60 + (b * &H15)
        Else : c = &HF7
        End If
        FilePut(1, c, 6)
    End Sub

    ''' <summary>
    ''' Inverse of FixTempoForS2 on the same byte: (b - &amp;H60) / &amp;H15 rounded down, so
    ''' &amp;H8A gives 2 and &amp;HF7 gives 7; a result of 0 becomes 1.
    ''' </summary>
    Sub FixTempoForS1()
        Dim b As Byte
        FileGet(1, b, 6)
        Dim c As Byte
        c = Int((b - &H60) / &H15)
        If c = 0 Then
            c = 1
        End If
        FilePut(1, c, 6)
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Text = "Music Pointer Fixer " & Application.ProductVersion
        MessageAlternativeDAC = "Do you want to use alternative DAC fixing for this music?" & vbCrLf & _
                                "(say YES if this is a music from Sonic Crackers)"
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ' Clears without asking; the button is disabled along with the list while chkHeader is
        ' ticked.
        List1.Items.Clear()
    End Sub

    ''' <summary>
    ''' Opens Form4 the same way cmdFix_Click's optS23K branch does, but without the file checks,
    ''' the save dialog or the copy, so WorkingFile keeps whatever it last held.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Form4.cmdContinue.Enabled = False
        Form4.ComboBox1.SelectedIndex = -1
        Form4.ShowDialog()
    End Sub
End Class
