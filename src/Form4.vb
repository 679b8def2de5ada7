''' <summary>
''' Rewrites the two-byte, low-byte-first pointers of the music file WorkingFile so that data built
''' for one Z80 location plays from another, and can convert voices, flags and DAC data along the
''' way. ComboBox1 picks a conversion route and enables only the inputs that route uses. cmdContinue
''' checks the two hex locations, then sends routes 0 and 1 to DoS2BS2Ffixing and routes 2 to 6 to
''' DoS23Kfixing. Both fixers fold each location other than 1380 into the 8000–FFFF window, open
''' file number 1, and shift the header pointers and the offsets listed in Form1.List1 by the
''' difference. They then close the file and the form, and cmdContinue closes file number 1 once
''' more whether or not the fixer finished.
''' </summary>
Public Class Form4
    ''' <summary>
    ''' Loop counter shared by every For loop in both fixers; as a field, it keeps whatever value
    ''' the last loop left.
    ''' </summary>
    Dim I As Integer
    ''' <summary>
    ''' Each selection first clears and disables every input, then re-enables only what the chosen
    ''' route uses, so no checkbox state carries over from an earlier route. A side fixed at 1380 is
    ''' prefilled and left disabled, which also satisfies the empty-field checks in cmdContinue.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        txtOriginal.Text = ""
        txtIntended.Text = ""
        txtOriginal.Enabled = False
        txtIntended.Enabled = False
        chkFlag.Checked = False
        chkFlag.Enabled = False
        chkVoice.Checked = False
        chkVoice.Enabled = False
        chkDAC.Checked = False
        chkDAC.Enabled = False
        cmdContinue.Enabled = True
        Select Case ComboBox1.SelectedIndex
            ' No selection: Continue stays disabled, so the dispatch below never sees -1.
            Case -1
                cmdContinue.Enabled = False
            ' Route 0: only the original location is typed; the intended one is pinned to 1380,
            ' which the fixers never fold into the bank window.
            Case 0
                chkVoice.Enabled = True
                txtOriginal.Enabled = True
                txtIntended.Text = "1380"
            ' Route 1 mirrors route 0: the original is pinned to 1380 and the intended location is
            ' typed.
            Case 1
                chkVoice.Enabled = True
                txtIntended.Enabled = True
                txtOriginal.Text = "1380"
            ' Route 2 is route 1 plus flag conversion, which DoS23Kfixing carries out with
            ' ConvertFlagsToS3K.
            Case 2
                chkVoice.Enabled = True
                chkFlag.Enabled = True
                txtIntended.Enabled = True
                txtOriginal.Text = "1380"
            ' Route 3 targets 1380 and is the one route that enables voice, flag and DAC
            ' conversion together; flags and DAC go through the FromS3K helpers.
            Case 3
                chkVoice.Enabled = True
                chkFlag.Enabled = True
                chkDAC.Enabled = True
                txtOriginal.Enabled = True
                txtIntended.Text = "1380"
            ' Routes 4 to 6 have no 1380 side, so both locations are typed and voice conversion
            ' stays off; route 5 adds DAC, and route 6 offers no conversions at all.
            Case 4
                chkFlag.Enabled = True
                txtOriginal.Enabled = True
                txtIntended.Enabled = True
            Case 5
                chkFlag.Enabled = True
                chkDAC.Enabled = True
                txtOriginal.Enabled = True
                txtIntended.Enabled = True
            Case 6
                txtOriginal.Enabled = True
                txtIntended.Enabled = True
        End Select
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Validation runs in the order empty original, empty intended, then hex syntax, and stops at
    ''' the first failure before any file is touched.
    ''' </summary>
    Private Sub cmdContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdContinue.Click
        If txtOriginal.Text = "" Then
            MsgBox("INSERT ORIGINAL LOCATION!")
            txtOriginal.Focus()
            Exit Sub
        End If
        If txtIntended.Text = "" Then
            MsgBox("INSERT INTENDED LOCATION!")
            txtIntended.Focus()
            Exit Sub
        End If
        ' Or evaluates both checks, and either failure gives the same message without moving
        ' focus.
        If HasValidHexChars(txtOriginal.Text) = False Or HasValidHexChars(txtIntended.Text) = False Then
            MsgBox("Values were input incorrectly! Invalid hex number detected.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' Indices 0 and 1 (S2B and S2F) go to DoS2BS2Ffixing, and every route involving S3K goes
        ' to DoS23Kfixing.
        ' A fixing that fails midway leaves file 1 open, so it is closed here whatever happens.
        Try
            Select Case ComboBox1.SelectedIndex
                Case 0
                    DoS2BS2Ffixing()
                Case 1
                    DoS2BS2Ffixing()
                Case 2
                    DoS23Kfixing()
                Case 3
                    DoS23Kfixing()
                Case 4
                    DoS23Kfixing()
                Case 5
                    DoS23Kfixing()
                Case 6
                    DoS23Kfixing()
            End Select
        Finally
            FileClose(1)
        End Try

    End Sub

    ''' <summary>
    ''' Moves every pointer by intended minus original, as DoS2BS2Ffixing does, but leaves a 17D8
    ''' voice pointer at position 1 untouched when the original is not 1380. Afterwards it runs the
    ''' flag and DAC conversions for the selected route and reports any kept voice pointer.
    ''' </summary>
    Public Sub DoS23Kfixing()
        Dim varLowByte As Byte
        Dim varHighByte As Byte
        Dim varFMChannels As Byte

        Dim varBankedLocation As Long
        Dim varPointerPosition As Long

        Dim boolKeepVoicePointer As Boolean = False
        Dim boolVoicePointerKeptForS2F As Boolean
        Dim boolVoicePointerWasKept As Boolean
        Dim boolLocationInRange As Boolean

        Dim tempI As Long
        Dim varIntOffset As UInt32

        ' Both locations are parsed once here and compared raw first, so typing the same value
        ' twice exits before any banking.
        Dim varOriginal As Long = HexToDec(UCase(txtOriginal.Text))
        Dim varIntended As Long = HexToDec(UCase(txtIntended.Text))

        'DO ALL CHECKS HERE FOR VALIDITY
        'if equal then exit the sub
        If varOriginal = varIntended Then
            MsgBox("Original and intended location have the same value. No fixing is needed.", MsgBoxStyle.Information)
            Me.Close()
            Exit Sub
        End If

        '=================================================================================================
        'SPASM 4000 to $8000 CONVERSION
        '=================================================================================================
        'if original location is MUSIC group offset then convert it to format that spasm uses
        If varOriginal <> &H1380& Then
            ' Folds the original into the window: the loop finds the first multiple of 8000 above
            ' the value, keeps the remainder and adds 8000. For 1A2345, the 53rd pass goes
            ' negative, and 1A2345 minus 52 times 8000 leaves 2345, giving A345. Values of 1000000
            ' or more never go negative within 512 passes and are rejected.
            For I = 1 To 512
                tempI = varOriginal - (I * &H8000)
                If tempI < 0 Then
                    varBankedLocation = varOriginal - ((I - 1) * &H8000) + &H8000
                    boolLocationInRange = True
                    Exit For
                Else
                    boolLocationInRange = False
                End If
            Next

            ' Reached only when all 512 passes stayed non-negative; the form closes before the
            ' file is opened, so nothing is written.
            If boolLocationInRange = False Then
                MsgBox("The location you typed for original location is beyond Genesis memory mapping.", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If
            varOriginal = varBankedLocation
        End If

        'if intended location is MUSIC group offset then convert it to format that spasm uses
        If varIntended <> &H1380& Then
            ' Same folding for the intended location, so both sides are compared and shifted
            ' within 8000–FFFF.
            For I = 1 To 512
                tempI = varIntended - (I * &H8000)
                If tempI < 0 Then
                    varBankedLocation = varIntended - ((I - 1) * &H8000) + &H8000
                    boolLocationInRange = True
                    Exit For
                Else
                    boolLocationInRange = False
                End If
            Next

            If boolLocationInRange = False Then
                MsgBox("The location you typed for intended location is beyond Genesis memory mapping.", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If
            varIntended = varBankedLocation
        End If

        'if both of them represents actually one location then exit the program
        If varOriginal = varIntended Then
            ' Different typed values can fold to the same address; 8345 and 10345 both become
            ' 8345, so no shift is needed.
            MsgBox("Both locations are actually the same for Z80 banking. No fixing is needed.", MsgBoxStyle.Information)
            Me.Close()
            Exit Sub
        End If

        '=================================================================================================
        'ARE HEADER AND S2F VOICE CONVERSION
        '=================================================================================================
        FileOpen(1, WorkingFile, OpenMode.Binary)

        'do voice conversion if it's checked
        If chkVoice.Checked = True And varOriginal = &H1380& Then
            ' Converts voices before any pointer moves when the source is 1380 (route 2); a target
            ' of 1380 converts after the moves instead.
            ConvertS2Voice(1)
        End If

        'check original music header values
        boolVoicePointerKeptForS2F = False
        ' The two kept-pointer flags are cleared once and only ever set afterwards, so they
        ' collect results across header and list pointers, while boolKeepVoicePointer is cleared
        ' after every pointer.
        boolVoicePointerWasKept = False
        boolKeepVoicePointer = False
        ' The byte at file position 3 chooses the header layout; for any value other than 6 or 7,
        ' no header pointer moves and only the listed pointers are fixed.
        FileGet(1, varFMChannels, 3)
        Select Case varFMChannels
            Case &H6 : SetHeader0603()
                For I = 0 To HeaderSize
                    ' HeaderSize is an inclusive upper bound, so HeaderPointer must hold entries 0
                    ' through HeaderSize.
                    varPointerPosition = HeaderPointer(I)
                    FileGet(1, varLowByte, varPointerPosition)
                    FileGet(1, varHighByte, varPointerPosition + 1)

                    ' Pointers are stored low byte first, so the bytes D8 17 read as 17D8.
                    varIntOffset = varHighByte * &H100 + varLowByte

                    'old voice pointer detection
                    If varPointerPosition = &H1 And varIntOffset = &H17D8 And varOriginal <> &H1380& Then
                        boolKeepVoicePointer = True
                        If varIntended = &H1380& Then
                            boolVoicePointerKeptForS2F = True
                        Else
                            boolVoicePointerWasKept = True
                        End If
                    End If

                    ' Shift example: original 1380 to intended A345 adds 8FC5, so 17D8 becomes
                    ' A79D.
                    If boolKeepVoicePointer = False Then ' if it's set to not change old voice pointer then see
                        If varOriginal > varIntended Then
                            varIntOffset = varIntOffset - (varOriginal - varIntended)
                        Else
                            varIntOffset = varIntOffset + (varIntended - varOriginal)
                        End If
                    End If
                    boolKeepVoicePointer = False

                    ' Splits the result back into high and low bytes, so A79D gives A7 and 9D. A
                    ' result below 0 or above FFFF does not fit the UInt32 or the Byte, the
                    ' conversion fails, and pointers already written stay rewritten.
                    varHighByte = Int(varIntOffset / &H100)
                    varLowByte = varIntOffset - (Int(varIntOffset / &H100) * &H100)

                    ' Writes back in place at the same two positions, keeping the low-byte-first
                    ' order.
                    FilePut(1, varLowByte, varPointerPosition)
                    FilePut(1, varHighByte, varPointerPosition + 1)
                Next
            ' Layout 7 is handled the same way; only the pointer table that SetHeader0703 supplies
            ' differs.
            Case &H7 : SetHeader0703()
                For I = 0 To HeaderSize
                    varPointerPosition = HeaderPointer(I)
                    FileGet(1, varLowByte, varPointerPosition)
                    FileGet(1, varHighByte, varPointerPosition + 1)

                    varIntOffset = varHighByte * &H100 + varLowByte

                    'old voice pointer detection
                    If varPointerPosition = &H1 And varIntOffset = &H17D8 And varOriginal <> &H1380& Then
                        boolKeepVoicePointer = True
                        If varIntended = &H1380& Then
                            boolVoicePointerKeptForS2F = True
                        Else
                            boolVoicePointerWasKept = True
                        End If
                    End If

                    If boolKeepVoicePointer = False Then ' if it's set to not change old voice pointer then see
                        If varOriginal > varIntended Then
                            varIntOffset = varIntOffset - (varOriginal - varIntended)
                        Else
                            varIntOffset = varIntOffset + (varIntended - varOriginal)
                        End If
                    End If
                    boolKeepVoicePointer = False

                    varHighByte = Int(varIntOffset / &H100)
                    varLowByte = varIntOffset - (Int(varIntOffset / &H100) * &H100)

                    FilePut(1, varLowByte, varPointerPosition)
                    FilePut(1, varHighByte, varPointerPosition + 1)
                Next
        End Select

        'read and fix other pointers
        If Form1.chkHeader.Checked Then
            'skip other pointers
        Else
            ' List1 holds extra pointer offsets as hex text; all of them are skipped when
            ' Form1.chkHeader is checked.
            boolKeepVoicePointer = False
            For I = 0 To Form1.List1.Items.Count - 1
                ' Adding 1 turns the listed zero-based offset into the one-based position that
                ' FileGet and FilePut use, so a listed offset of 0 is the only one the 17D8 check
                ' below can match.
                varPointerPosition = HexToDec(Form1.List1.Items(I)) + 1
                FileGet(1, varLowByte, varPointerPosition)
                FileGet(1, varHighByte, varPointerPosition + 1)

                varIntOffset = varHighByte * &H100 + varLowByte

                'old voice pointer detection
                If varPointerPosition = &H1 And varIntOffset = &H17D8 And varOriginal <> &H1380& Then
                    boolKeepVoicePointer = True
                    If varIntended = &H1380& Then
                        boolVoicePointerKeptForS2F = True
                    Else
                        boolVoicePointerWasKept = True
                    End If
                End If

                If boolKeepVoicePointer = False Then ' if it's set to not change old voice pointer then see
                    If varOriginal > varIntended Then
                        varIntOffset = varIntOffset - (varOriginal - varIntended)
                    Else
                        varIntOffset = varIntOffset + (varIntended - varOriginal)
                    End If
                End If
                boolKeepVoicePointer = False

                varHighByte = Int(varIntOffset / &H100)
                varLowByte = varIntOffset - (Int(varIntOffset / &H100) * &H100)

                FilePut(1, varLowByte, varPointerPosition)
                FilePut(1, varHighByte, varPointerPosition + 1)
            Next
        End If

        'S2F voice convert without necessary pointer change
        If boolVoicePointerKeptForS2F = False And chkVoice.Checked = True And varIntended = &H1380& Then
            ' Skipped when the 17D8 pointer was kept for a 1380 target, because that case is
            ' reported to the user instead.
            ConvertS2Voice(1)
        End If

        ' Select Case True runs the first flag that is set; the intended location decides which
        ' flag a kept pointer raises, so the two are never both set.
        Select Case True
            Case boolVoicePointerKeptForS2F
                MsgBox("Original voice location for this music is 17D8 and wasn't changed. There's no voice data inside the file. You must add voice data and change this pointer manually when putting into S2.")

            Case boolVoicePointerWasKept
                ' Route 6 keeps the 17D8 pointer usable as it is; routes 4 and 5 get the warning
                ' to add voice data.
                If ComboBox1.SelectedIndex = 6 Then 'this is s3k to s3k so keep old voice pointer
                    MsgBox("Original voice location for this music is 17D8 and wasn't changed. It should work the way it is currently.")
                Else
                    MsgBox("Original voice location for this music is 17D8 and wasn't changed. There's no voice data inside the file. You must add voice data and change this pointer manually when putting into S2B.")
                End If

        End Select


        ' The flag helpers receive the folded intended location, and the FromS3K ones also receive
        ' whether the voice pointer was kept.
        If chkFlag.Checked = True Then
            Select Case ComboBox1.SelectedIndex
                Case 2 : ConvertFlagsToS3K(1, varIntended)
                ' Route 3's intended location is fixed at 1380, so KeptForS2F is the flag it can
                ' set. Route 5 passes WasKept instead.
                Case 3 : ConvertFlagsFromS3K(1, varIntended, boolVoicePointerKeptForS2F)
                Case 4 : ConvertFlagsToS3K(1, varIntended)
                Case 5 : ConvertFlagsFromS3K(1, varIntended, boolVoicePointerWasKept)
            End Select
        End If

        'DAC conversion
        If chkDAC.Checked = True Then
            Select Case ComboBox1.SelectedIndex
                ' Only routes 3 and 5 enable chkDAC, matching these two cases.
                Case 3 : ConvertDACFromS3K(1, varIntended, boolVoicePointerKeptForS2F)
                Case 5 : ConvertDACFromS3K(1, varIntended, boolVoicePointerWasKept)
            End Select
        End If

        'SET ALL DONE!!!
        FileClose(1)
        ' The form closes right after this message, and cmdContinue's Finally then calls
        ' FileClose(1) again.
        MsgBox("FIXING DONE!")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does the same pointer move as DoS23Kfixing for the S2B and S2F routes, but without the 17D8
    ''' voice check or any flag or DAC conversion.
    ''' </summary>
    Public Sub DoS2BS2Ffixing()
        Dim varLowByte As Byte
        Dim varHighByte As Byte
        Dim varFMChannels As Byte
        Dim varBankedLocation As Long
        Dim varPointerPosition As Long

        Dim tempI As Long
        Dim varIntOffset As UInt32

        ' Parsing, equality exit and window folding match DoS23Kfixing step for step.
        Dim varOriginal As Long = HexToDec(UCase(txtOriginal.Text))
        Dim varIntended As Long = HexToDec(UCase(txtIntended.Text))
        Dim boolLocationInRange As Boolean

        'DO ALL CHECKS HERE FOR VALIDITY
        'if equal then exit the sub
        If varOriginal = varIntended Then
            MsgBox("Original and intended location have the same value. No fixing is needed.", MsgBoxStyle.Information)
            Me.Close()
            Exit Sub
        End If

        '=================================================================================================
        'SPASM 4000 to $8000 CONVERSION
        '=================================================================================================
        'if original location is MUSIC group offset then convert it to format that spasm uses
        If varOriginal <> &H1380& Then
            ' The same fold into 8000–FFFF, with values of 1000000 or more rejected before the
            ' file opens.
            For I = 1 To 512
                tempI = varOriginal - (I * &H8000)
                If tempI < 0 Then
                    varBankedLocation = varOriginal - ((I - 1) * &H8000) + &H8000
                    boolLocationInRange = True
                    Exit For
                Else
                    boolLocationInRange = False
                End If
            Next

            If boolLocationInRange = False Then
                MsgBox("The location you typed for original location is beyond Genesis memory mapping.", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If
            varOriginal = varBankedLocation
        End If

        'if intended location is MUSIC group offset then convert it to format that spasm uses
        If varIntended <> &H1380& Then
            For I = 1 To 512
                tempI = varIntended - (I * &H8000)
                If tempI < 0 Then
                    varBankedLocation = varIntended - ((I - 1) * &H8000) + &H8000
                    boolLocationInRange = True
                    Exit For
                Else
                    boolLocationInRange = False
                End If
            Next

            If boolLocationInRange = False Then
                MsgBox("The location you typed for intended location is beyond Genesis memory mapping.", MsgBoxStyle.Exclamation)
                Me.Close()
                Exit Sub
            End If
            varIntended = varBankedLocation
        End If

        'if both of them represents actually one location then exit the program
        If varOriginal = varIntended Then
            MsgBox("Both locations are actually the same for Z80 banking. No fixing is needed.", MsgBoxStyle.Information)
            Me.Close()
            Exit Sub
        End If

        FileOpen(1, WorkingFile, OpenMode.Binary)

        'do voice conversion if it's checked
        If chkVoice.Checked = True And varOriginal = &H1380& Then
            ' Runs for route 1, whose original is 1380; route 0 converts after the shift instead.
            ' The early equality exit means these two calls never both run.
            ConvertS2Voice(1)
        End If


        'DO ALL HEADER STUFF HERE

        'check original music header values
        FileGet(1, varFMChannels, 3)
        ' Header handling matches DoS23Kfixing without the 17D8 exception, so every header pointer
        ' moves.
        Select Case varFMChannels
            Case &H6 : SetHeader0603()
                For I = 0 To HeaderSize
                    varPointerPosition = HeaderPointer(I)
                    FileGet(1, varLowByte, varPointerPosition)
                    FileGet(1, varHighByte, varPointerPosition + 1)

                    varIntOffset = varHighByte * &H100 + varLowByte

                    ' Example: original 9000 (already in the window) to intended 1380 subtracts
                    ' 7C80, so a pointer of 9010 becomes 1390.
                    If varOriginal > varIntended Then
                        varIntOffset = varIntOffset - (varOriginal - varIntended)
                    Else
                        varIntOffset = varIntOffset + (varIntended - varOriginal)
                    End If

                    varHighByte = Int(varIntOffset / &H100)
                    varLowByte = varIntOffset - (Int(varIntOffset / &H100) * &H100)

                    FilePut(1, varLowByte, varPointerPosition)
                    FilePut(1, varHighByte, varPointerPosition + 1)
                Next
            Case &H7 : SetHeader0703()
                For I = 0 To HeaderSize
                    varPointerPosition = HeaderPointer(I)
                    FileGet(1, varLowByte, varPointerPosition)
                    FileGet(1, varHighByte, varPointerPosition + 1)

                    varIntOffset = varHighByte * &H100 + varLowByte

                    If varOriginal > varIntended Then
                        varIntOffset = varIntOffset - (varOriginal - varIntended)
                    Else
                        varIntOffset = varIntOffset + (varIntended - varOriginal)
                    End If

                    varHighByte = Int(varIntOffset / &H100)
                    varLowByte = varIntOffset - (Int(varIntOffset / &H100) * &H100)

                    FilePut(1, varLowByte, varPointerPosition)
                    FilePut(1, varHighByte, varPointerPosition + 1)
                Next
        End Select


        'read and fix other pointers
        If Form1.chkHeader.Checked Then
            'skip other pointers
        Else
            For I = 0 To Form1.List1.Items.Count - 1
                ' Same one-based conversion of the listed offsets as in DoS23Kfixing.
                varPointerPosition = HexToDec(Form1.List1.Items(I)) + 1
                FileGet(1, varLowByte, varPointerPosition)
                FileGet(1, varHighByte, varPointerPosition + 1)

                varIntOffset = varHighByte * &H100 + varLowByte

                If varOriginal > varIntended Then
                    varIntOffset = varIntOffset - (varOriginal - varIntended)
                Else
                    varIntOffset = varIntOffset + (varIntended - varOriginal)
                End If

                varHighByte = Int(varIntOffset / &H100)
                varLowByte = varIntOffset - (Int(varIntOffset / &H100) * &H100)

                FilePut(1, varLowByte, varPointerPosition)
                FilePut(1, varHighByte, varPointerPosition + 1)
            Next
        End If

        'S2F voice convert without necessary pointer change
        If chkVoice.Checked = True And varIntended = &H1380& Then
            ' Runs for route 0, the route whose intended side is 1380.
            ConvertS2Voice(1)
        End If

        'SET ALL DONE!!!
        FileClose(1)
        ' The form closes after this message, and cmdContinue's Finally calls FileClose(1) again.
        MsgBox("FIXING DONE!")
        Me.Close()
    End Sub
End Class
