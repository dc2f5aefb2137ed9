Imports SJVars.clsShared
Module modConvertFromV2

    ''' <summary>
    ''' Reads the array as big-endian: the last element is least significant, the first is most
    ''' significant. Example: {1, 0} gives 256; {255, 255} gives -1 signed and 65535 unsigned.
    ''' </summary>
    Public Function BytesToNum(ByRef ByteArray() As Byte, ByVal Unsigned As Boolean) As Double
        On Error GoTo Failed_Proc

        '   Purpose:    Convert a byte array into a number
        '   Arguments:  byte array
        '                   byte: LSB is lowest
        '               boolean - unsigned?
        '   Returns:    Number; for negative values, simply subtract 65536
        '   Notes:      Works up to 6 bytes

        Dim C As Short
        Dim Last As Short
        Dim Offset As Double
        Dim Total As Double

        Last = UBound(ByteArray)
        Offset = 1
        Total = 0

        Total = Total + ByteArray(Last)
        For C = Last - 1 To 0 Step -1
            Offset = Offset * 256.0#
            If C > 0 Then
                Total = Total + (ByteArray(C) * Offset)
            Else
                'msb byte
                If (ByteArray(C) > 127) And Not Unsigned Then
                    ' Taking 256 from the top byte gives the whole value a two's complement sign.
                    Total = Total + ((ByteArray(C) - 256) * Offset)
                Else
                    Total = Total + (ByteArray(C) * Offset)
                End If
            End If
        Next C

        BytesToNum = Total
        Exit Function

Failed_Proc:
        cLog.AddAction(Err, System.Reflection.MethodBase.GetCurrentMethod)
        Resume Next

    End Function

End Module
