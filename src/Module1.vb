Imports System.Math
Module Module1
    Public MessageResult As MsgBoxResult
    ' The saved copy that every fixer opens as file 1. cmdFix_Click sets it.
    Public WorkingFile As String
    ' The question that ConvertDACFromS3K asks. Form1_Load composes it.
    Public MessageAlternativeDAC As String
    ' FileGet positions of the header pointers, entry 0 the voice pointer, for I = 0 To HeaderSize.
    ' The fixers fill them with SetHeader0603 or SetHeader0703, as positions 3 and 4 of the file say.
    Public HeaderPointer() As Long
    Public HeaderSize As Integer
    ' Parameter bytes after each coordination flag, one digit a flag from &HE0 to &HFF. Flag &HFF
    ' of S3K takes a sub-command byte, then as many bytes as S3KFFParams gives for sub-commands 0-7.
    Const S1FlagParams As String = "11100110111110014001012420000000"
    Const S3KFlagParams As String = "11101210101312214201112420012141"
    Const S3KFFParams As String = "11131420"
    Function HexToDec(ByVal sHexNumber As String) As Long
        ' Any run-time error returns 0, which DoS3KChecking treats as no address.
        On Error GoTo Err_
        Dim lngLength As Long
        Dim j As Long
        Dim lngDecOut As Long
        Dim dbDecimalVal As Double
        Dim i As Long

        lngLength = Len(sHexNumber) - 1
        For i = 0 To lngLength
            lngDecOut = Val("&H" & Mid$(sHexNumber, lngLength - i + 1, 1))
            j = 1

            Do Until j > i
                lngDecOut = lngDecOut * 16
                j = j + 1
            Loop
            dbDecimalVal = dbDecimalVal + lngDecOut
        Next
        HexToDec = dbDecimalVal
        Exit Function

Err_:
        HexToDec = 0
    End Function

    Function HEX2DEC(ByVal x As String) As Long
        ' Val stops at the first character that is not a hex digit. It gives up to four digits as a
        ' signed 16-bit number, which the Long type character "&" keeps positive.
        HEX2DEC = Val("&H" & x)
        If HEX2DEC < 0 Then HEX2DEC = Val("&H" & x & "&")
    End Function

    Function IsTrue(ByVal TrueOrFalse As Boolean) As Boolean
        IsTrue = TrueOrFalse
    End Function

    Sub SetHeader0603()
        ' Voice pointer, DAC and five FM entries of 4 bytes, then three PSG entries of 6 bytes.
        ' The header ends at offset &H30.
        HeaderPointer = New Long() {1, 7, 11, 15, 19, 23, 27, 31, 37, 43}
        HeaderSize = UBound(HeaderPointer)
    End Sub

    Sub SetHeader0703()
        ' As SetHeader0603 with a sixth FM entry. The header ends at offset &H34.
        HeaderPointer = New Long() {1, 7, 11, 15, 19, 23, 27, 31, 35, 41, 47}
        HeaderSize = UBound(HeaderPointer)
    End Sub

    Function HasValidHexChars(ByVal Text As String) As Boolean
        HasValidHexChars = Not Text Like "*[!0-9A-Fa-f]*"
    End Function

    Private Function GetPointer(ByVal FileNumber As Integer, ByVal Position As Long) As Long
        ' A little-endian word, as the Sonic 2 and S3K pointers are stored.
        Dim Low, High As Byte
        FileGet(FileNumber, Low, Position)
        FileGet(FileNumber, High, Position + 1)
        GetPointer = High * 256& + Low
    End Function

    Sub ConvertS2Voice(ByVal FileNumber As Integer)
        ' Sonic 1 and S3K store each voice's six operator groups as operators 1, 3, 2, 4 and Sonic 2
        ' as 1, 2, 3, 4, so swapping the 2nd and 3rd byte of every group converts either way. Each
        ' whole 25-byte voice from the voice pointer (song at &H1380) to the end of the file is
        ' converted; a partial voice at the end stays as it is.
        Dim Byte2, Byte3 As Byte
        Dim Voice, Group As Long
        Voice = GetPointer(FileNumber, 1) - &H1380& + 1
        Do Until Voice + 24 > LOF(FileNumber)
            For Group = Voice + 2 To Voice + 22 Step 4
                FileGet(FileNumber, Byte2, Group)
                FileGet(FileNumber, Byte3, Group + 1)
                FilePut(FileNumber, Byte3, Group)
                FilePut(FileNumber, Byte2, Group + 1)
            Next
            Voice = Voice + 25
        Loop
    End Sub

    Sub ConvertFlagsToS3K(ByVal FileNumber As Integer, ByVal Location As Long)
        ConvertFlags(FileNumber, Location, False, False)
    End Sub

    Sub ConvertFlagsFromS3K(ByVal FileNumber As Integer, ByVal Location As Long, ByVal VoicePointerIs17D8 As Boolean)
        ConvertFlags(FileNumber, Location, VoicePointerIs17D8, True)
    End Sub

    Private Sub ConvertFlags(ByVal FileNumber As Integer, ByVal Location As Long, ByVal VoicePointerIs17D8 As Boolean, ByVal FromS3K As Boolean)
        ' Renames return E3 <-> F9 and transpose E9 <-> FB in the track data, skipping each flag's
        ' parameters by the table of the game whose flags the data holds. Nothing changes length.
        Dim Flag, NewFlag As Byte
        Dim Position, LastPosition As Long
        Position = HeaderPointer(HeaderSize) + 6
        LastPosition = TrackDataEnd(FileNumber, Location, VoicePointerIs17D8)
        Do While Position < LastPosition
            FileGet(FileNumber, Flag, Position)
            NewFlag = Flag
            If FromS3K = True Then
                If Flag = &HF9 Then NewFlag = &HE3
                If Flag = &HFB Then NewFlag = &HE9
            Else
                If Flag = &HE3 Then NewFlag = &HF9
                If Flag = &HE9 Then NewFlag = &HFB
            End If
            If NewFlag <> Flag Then FilePut(FileNumber, NewFlag, Position)
            If Flag >= &HE0 Then Position = Position + FlagParams(FileNumber, Position, Flag, FromS3K)
            Position = Position + 1
        Loop
    End Sub

    Private Function TrackDataEnd(ByVal FileNumber As Integer, ByVal Location As Long, ByVal VoicePointerIs17D8 As Boolean) As Long
        ' The track data runs from the end of the header to the voices, or to the end of the file
        ' when the song uses the common voice bank at &H17D8 or its voice pointer lies before the
        ' track data.
        TrackDataEnd = GetPointer(FileNumber, 1) - Location + 1
        If VoicePointerIs17D8 = True Or TrackDataEnd < HeaderPointer(HeaderSize) + 6 Then
            TrackDataEnd = LOF(FileNumber) + 1
        End If
    End Function

    Private Function FlagParams(ByVal FileNumber As Integer, ByVal Position As Long, ByVal Flag As Byte, ByVal IsS3K As Boolean) As Long
        Dim NextByte As Byte
        If IsS3K = False Then
            FlagParams = Val(Mid$(S1FlagParams, Flag - &HDF, 1))
            Exit Function
        End If
        FlagParams = Val(Mid$(S3KFlagParams, Flag - &HDF, 1))
        If Flag = &HEF Or Flag = &HFF Then FileGet(FileNumber, NextByte, Position + 1)
        If Flag = &HEF And NextByte >= &H80 Then FlagParams = 2
        If Flag = &HFF And NextByte <= 7 Then FlagParams = 1 + Val(Mid$(S3KFFParams, NextByte + 1, 1))
    End Function

    Sub ConvertDACFromS3K(ByVal FileNumber As Integer, ByVal Location As Long, ByVal VoicePointerIs17D8 As Boolean)
        ' Sonic 2 ids for the S3K DAC ids from &H81 up; 0 keeps the id. Sonic Crackers is taken to
        ' number kick and snare as Sonic 2 does and its toms as S3K does.
        Dim Sonic2Ids() As Byte
        If MsgBox(MessageAlternativeDAC, vbYesNo) = vbYes Then
            Sonic2Ids = New Byte() {&H81, &H82, &H8C, &H8D, &H8E}
        Else
            Sonic2Ids = New Byte() {&H82, &H86, &H8C, &H8D, &H8E, &H81, &H81, 0, 0, 0, 0, 0, 0, 0, &H83}
        End If
        Dim Note As Byte
        Dim Position, LastPosition As Long
        ' The DAC track runs from the DAC channel's pointer to the FM1 channel's.
        Position = GetPointer(FileNumber, HeaderPointer(1)) - Location + 1
        LastPosition = GetPointer(FileNumber, HeaderPointer(2)) - Location + 1
        If LastPosition <= Position Then LastPosition = TrackDataEnd(FileNumber, Location, VoicePointerIs17D8)
        Do While Position < LastPosition
            FileGet(FileNumber, Note, Position)
            If Note >= &HE0 Then
                Position = Position + FlagParams(FileNumber, Position, Note, True)
            ElseIf Note >= &H81 And Note - &H81 <= UBound(Sonic2Ids) Then
                If Sonic2Ids(Note - &H81) <> 0 Then FilePut(FileNumber, Sonic2Ids(Note - &H81), Position)
            End If
            Position = Position + 1
        Loop
    End Sub
End Module
