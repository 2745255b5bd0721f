' Computes a 16-bit CRC over a byte array, and holds two timer callbacks that set flags in the
' shared Data state: one moves intSeriesStatue from 1 to 2 and leaves any other value alone, the
' other sets intGetEngravingSchedule to 1.
Imports System
Imports System.IO.Ports
Imports System.Reflection

Partial Module FunctionCollection

    ''' <summary>
    ''' Reads Crc16_num from index 0 through nLength - 1 into a register that starts at &amp;HFFFF,
    ''' then shifts it right eight times per byte.
    ''' </summary>
    Public Function Get_CRC16(ByVal Crc16_num() As Byte, ByVal nLength As Integer) As UInt16
        Const POLY As UInt16 = &HA001
        Dim CRC16_CRC As UInt16 = &HFFFF
        '计算CRC值时，步骤三要一直做下去，做满8遍（因为要处理8个bit），这种通过“计数器”的方法实现
        Dim iData As System.UInt16
        Dim k As System.UInt16
        '循环步骤二到四，直到所有字节都处理完了为止。
        For iData = 0 To nLength - 1
            '步骤二 将数据的第一个8位字节与16位的CRC寄存器异或，将结果存入CRC寄存器。
            CRC16_CRC = CRC16_CRC Xor Crc16_num(iData)
            For k = 0 To 7
                '步骤三 判断CRC寄存器最右边的位是0还是1。
                If (CRC16_CRC And &H1) > 0 Then
                    '步骤四  如果是1则将寄存器右移一位，再将最高位改为0，然后将寄存器和预定义的多项式码异或，异或的结果放入到寄存器中；如果是0
                    '则将寄存器右移一位，最高位改为0，不进行异或运算
                    CRC16_CRC = CRC16_CRC >> 1
                    ' The XOR comes after the shift, so &HA001 is the bit-reversed form of
                    ' polynomial &H8005.
                    CRC16_CRC = CRC16_CRC Xor POLY
                Else
                    CRC16_CRC = CRC16_CRC >> 1
                End If
            Next
        Next
        Return CRC16_CRC
    End Function

    Public Sub TimerMethod(ByVal state As Object)
        If Data.intSeriesStatue = 1 Then
            Data.intSeriesStatue = 2
        End If
    End Sub

    Public Sub TimerMethodGetEngravingSchedule(ByVal state As Object)
        Data.intGetEngravingSchedule = 1
    End Sub

End Module
