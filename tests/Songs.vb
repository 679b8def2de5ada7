''' <summary>
''' One 06 03 song in the forms the program moves it between: a DAC track with an F6 jump, an FM
''' track (every FM and PSG channel) with a transpose, a pan whose parameter is E3, an F7 loop, an
''' F8 call and a return, then two voices and a partial one. Its pointers stand at offsets 33, 3E, 41.
''' </summary>
Friend Module Songs
    Public ReadOnly Pointers() As String = {"33", "3E", "41"}
    Public Const Voices As String = "3A E3 E9 F9 FB 05 06 07 08 09 0A 0B 0C 0D 0E 0F 10 11 12 13 14 15 16 17 18 " &
                                    "3B 21 22 23 24 25 26 27 28 29 2A 2B 2C 2D 2E 2F 30 31 32 33 34 35 36 37 38 3C 41 42"
    Public Const SwappedVoices As String = "3A E3 F9 E9 FB 05 07 06 08 09 0B 0A 0C 0D 0F 0E 10 11 13 12 14 15 17 16 18 " &
                                           "3B 21 23 22 24 25 27 26 28 29 2B 2A 2C 2D 2F 2E 30 31 33 32 34 35 37 36 38 3C 41 42"
    ' Sonic 1: big-endian offsets, relative track pointers.
    Public ReadOnly S1 As String = Song("00 44", "00 30", "00 35", "81 0C F6 FF FC E9 01 E0 E3 A0 0C F7 00 02 FF FA F8 00 01 E3")
    ' Sonic 2 final: little-endian, loaded at $1380.
    Public ReadOnly S2F As String = Song("C4 13", "B0 13", "B5 13", "81 0C F6 B0 13 E9 01 E0 E3 A0 0C F7 00 02 B9 13 F8 C3 13 E3")
    ' S2 beta or S3K at E1234, seen at $9234, with Sonic 1/2 flags.
    Public ReadOnly S3K As String = Song("78 92", "64 92", "69 92", "81 0C F6 64 92 E9 01 E0 E3 A0 0C F7 00 02 6D 92 F8 77 92 E3")
    ' The same with return and transpose renamed for S3K.
    Public ReadOnly S3KFlags As String = Song("78 92", "64 92", "69 92", "81 0C F6 64 92 FB 01 E0 E3 A0 0C F7 00 02 6D 92 F8 77 92 F9")

    Private Function Song(ByVal Voice As String, ByVal DAC As String, ByVal FM As String, ByVal Tracks As String) As String
        Dim Header = Voice & " 06 03 01 02 " & DAC & " 00 00"
        For Entry = 1 To 5
            Header &= " " & FM & " 00 00"
        Next
        For Entry = 1 To 3
            Header &= " " & FM & " 00 00 00 00"
        Next
        Return Header & " " & Tracks & " " & Voices
    End Function
End Module
