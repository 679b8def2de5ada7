Public Class Form2

    Private Sub cmdCANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCANCEL.Click
        Me.Close()
    End Sub

    Dim I As Long
    Dim ItemCount As Long
    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ListBox1.Items.Clear()
        ItemCount = 0
        ' Any other MessageResult runs no scan, and the label shows 0 items.
        Select Case MessageResult
            Case MsgBoxResult.Abort
                DoS1Checking()
            Case MsgBoxResult.Retry
                DoS2Checking()
            Case MsgBoxResult.Ignore
                DoS3KChecking()
        End Select
        Me.Label2.Text = ItemCount & " item(s):"
    End Sub

    Sub DoS1Checking()
        Dim StartPoint, MusByte, Low, High As Byte
        Dim JumpLocDW As UInt32
        Dim JumpLoc, FileLength As Long
        FileLength = FileLen(Form1.txtFile.Text)
        FileOpen(1, Form1.txtFile.Text, OpenMode.Binary)
        ' FileGet positions count from 1, so this reads the file's third byte: 6 starts the scan
        ' at position 33, and any other value starts it at 35.
        FileGet(1, StartPoint, 3)
        If StartPoint = 6 Then
            StartPoint = 33
        Else
            StartPoint = 35
        End If

        For I = StartPoint To FileLength
            FileGet(1, MusByte, I)
            Select Case MusByte
                Case 246
                    FileGet(1, High, I + 1)
                    FileGet(1, Low, I + 2)
                    JumpLocDW = High * 256 + Low
                    ' A word of 32768 or more counts as a backward jump, so &HFFF0 (65520) gives I
                    ' - 15, while &H0010 gives I + 16.
                    If JumpLocDW >= 32768 Then
                        JumpLoc = I - (65535 - JumpLocDW)
                    Else
                        JumpLoc = I + JumpLocDW
                    End If
                    If JumpLoc > 0 And JumpLoc < FileLength Then
                        Me.ListBox1.Items.Add(Hex(I))
                        ItemCount = ItemCount + 1
                        I = I + 2
                    End If
                ' For &HF7 the word sits at I+3 and I+4 and the listed position is I+2, but the
                ' offset is still added to I. Four bytes are skipped.
                Case 247
                    FileGet(1, High, I + 3)
                    FileGet(1, Low, I + 4)
                    JumpLocDW = High * 256 + Low
                    If JumpLocDW >= 32768 Then
                        JumpLoc = I - (65535 - JumpLocDW)
                    Else
                        JumpLoc = I + JumpLocDW
                    End If
                    If JumpLoc > 0 And JumpLoc < FileLength Then
                        Me.ListBox1.Items.Add(Hex(I + 2))
                        ItemCount = ItemCount + 1
                        I = I + 4
                    End If
                ' &HF8 is handled exactly as &HF6.
                Case 248
                    FileGet(1, High, I + 1)
                    FileGet(1, Low, I + 2)
                    JumpLocDW = High * 256 + Low
                    If JumpLocDW >= 32768 Then
                        JumpLoc = I - (65535 - JumpLocDW)
                    Else
                        JumpLoc = I + JumpLocDW
                    End If
                    If JumpLoc > 0 And JumpLoc < FileLength Then
                        Me.ListBox1.Items.Add(Hex(I))
                        ItemCount = ItemCount + 1
                        I = I + 2
                    End If
            End Select
        Next
        FileClose(1)
    End Sub

    Sub DoS2Checking()
        Dim StartPoint, MusByte, Low, High As Byte
        Dim JumpLocDW As UInt32
        Dim FileLength As Long

        FileLength = FileLen(Form1.txtFile.Text)
        FileOpen(1, Form1.txtFile.Text, OpenMode.Binary)
        FileGet(1, StartPoint, 3)
        If StartPoint = 6 Then
            StartPoint = 33
        Else
            StartPoint = 35
        End If

        For I = StartPoint To FileLength
            FileGet(1, MusByte, I)
            Select Case MusByte
                Case 246
                    FileGet(1, Low, I + 1)
                    FileGet(1, High, I + 2)
                    JumpLocDW = High * 256 + Low
                    ' The word is little-endian and absolute, and it must land inside the file if
                    ' the song is at &H1380. For a file of &H3E8 bytes, &H1390 passes, while
                    ' &H1380 itself and &H1768 fail.
                    If JumpLocDW > &H1380 And JumpLocDW < (FileLength + &H1380) Then
                        Me.ListBox1.Items.Add(Hex(I))
                        ItemCount = ItemCount + 1
                    End If
                Case 247
                    FileGet(1, Low, I + 3)
                    FileGet(1, High, I + 4)
                    JumpLocDW = High * 256 + Low
                    If JumpLocDW > &H1380 And JumpLocDW < (FileLength + &H1380) Then
                        ' As in DoS1Checking, the &HF7 word is read at I+3 and I+4 and listed as
                        ' I+2.
                        Me.ListBox1.Items.Add(Hex(I + 2))
                        ItemCount = ItemCount + 1
                    End If
                Case 248
                    FileGet(1, Low, I + 1)
                    FileGet(1, High, I + 2)
                    JumpLocDW = High * 256 + Low
                    If JumpLocDW > &H1380 And JumpLocDW < (FileLength + &H1380) Then
                        Me.ListBox1.Items.Add(Hex(I))
                        ItemCount = ItemCount + 1
                    End If
            End Select
        Next
        FileClose(1)
    End Sub

    Sub DoS3KChecking()
        Dim StartPoint, MusByte, Low, High As Byte
        Dim JumpLocDW As UInt32
        Dim JumpOrg, FileLength, JumpT, BankedLocation As Long
        Dim result As String
        result = InputBox("Type the original location of this music.", "S2B3K scanning", "0")
        ' A reply that HexToDec turns into 0, such as the empty string Cancel returns, closes the
        ' form without scanning.
        JumpOrg = HexToDec(UCase(result))
        If JumpOrg = 0 Then
            Me.Close()
            Exit Sub
        End If
        I = 1
        Dim IsInRange As Boolean
        ' This finds the first multiple of &H8000 above JumpOrg. BankedLocation becomes JumpOrg's
        ' offset within its 32 KB bank plus &H8000, so &HF8123 gives &H8123.
        Do
            JumpT = JumpOrg - (I * &H8000) '32768
            If JumpT < 0 Then
                BankedLocation = JumpOrg - ((I - 1) * &H8000) + &H8000
                IsInRange = True
                Exit Do
            Else
                IsInRange = False
            End If
            I = I + 1
        Loop Until I > &H200 '512
        If IsInRange = False Then
            MsgBox("The location you typed is beyond Genesis memory mapping.", MsgBoxStyle.Exclamation)
            Me.Close()
            Exit Sub
        End If
        ' The file is opened only after a valid origin is found, so the early exits above have no
        ' file 1 to close.
        FileLength = FileLen(Form1.txtFile.Text)
        FileOpen(1, Form1.txtFile.Text, OpenMode.Binary)
        FileGet(1, StartPoint, 3)
        If StartPoint = 6 Then
            StartPoint = 33
        Else
            StartPoint = 35
        End If
        For I = StartPoint To FileLength
            FileGet(1, MusByte, I)
            Select Case MusByte
                Case 246
                    FileGet(1, Low, I + 1)
                    FileGet(1, High, I + 2)
                    JumpLocDW = High * 256 + Low
                    ' This is the same little-endian check as Sonic 2F, but against BankedLocation
                    ' instead of &H1380.
                    If JumpLocDW > BankedLocation And JumpLocDW < (FileLength + BankedLocation) Then
                        Me.ListBox1.Items.Add(Hex(I))
                        ItemCount = ItemCount + 1
                    End If
                Case 247
                    FileGet(1, Low, I + 3)
                    FileGet(1, High, I + 4)
                    JumpLocDW = High * 256 + Low
                    If JumpLocDW > BankedLocation And JumpLocDW < (FileLength + BankedLocation) Then
                        Me.ListBox1.Items.Add(Hex(I + 2))
                        ItemCount = ItemCount + 1
                    End If
                Case 248
                    FileGet(1, Low, I + 1)
                    FileGet(1, High, I + 2)
                    JumpLocDW = High * 256 + Low
                    If JumpLocDW > BankedLocation And JumpLocDW < (FileLength + BankedLocation) Then
                        Me.ListBox1.Items.Add(Hex(I))
                        ItemCount = ItemCount + 1
                    End If
            End Select
        Next
        FileClose(1)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Form1.List1 is cleared, so its old items are replaced rather than merged, and cmdCANCEL
        ' leaves it untouched.
        Form1.List1.Items.Clear()
        For I = 0 To ListBox1.Items.Count - 1
            Form1.List1.Items.Add(ListBox1.Items.Item(I))
        Next
        Me.Close()
    End Sub
End Class
