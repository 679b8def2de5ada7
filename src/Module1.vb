Imports System.Math
Module Module1
    Public MessageResult As MsgBoxResult
    Function HexToDec(ByVal sHexNumber As String) As Long
        ' Any run-time error returns 0, which DoS3KChecking treats as no address.
        On Error GoTo Err_
        Dim lngLength As Long
        Dim j As Long
        Dim bytDecOut As Byte
        Dim dbDecimalVal As Double
        Dim i As Long

        lngLength = Len(sHexNumber) - 1
        For i = 0 To lngLength
            bytDecOut = Val("&H" & Mid$(sHexNumber, lngLength - i + 1, 1))
            j = 1

            Do
                bytDecOut = bytDecOut * 16
                j = j + 1
            Loop Until j > i
            dbDecimalVal = dbDecimalVal + bytDecOut
        Next
        HexToDec = dbDecimalVal
        Exit Function

Err_:
        HexToDec = 0
    End Function

    Function HEX2DEC(ByVal x As String) As Long
        ' Val stops at the first character that is not a hex digit.
        HEX2DEC = Val("&H" & x)
    End Function

    Function IsTrue(ByVal TrueOrFalse As Boolean) As Boolean
        IsTrue = TrueOrFalse
    End Function
End Module
