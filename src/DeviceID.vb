' Reads the device's hardware identifier through KernelIoControl and returns it as hex text.
' GetDeviceID offers a 20-byte buffer and enlarges it while the call reports a too-small buffer.
' It then reads four integers after the leading size field to find two byte spans. It prints each
' byte as two uppercase hex digits, with a hyphen between the spans.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Module DeviceID

    Private Const ERROR_NOT_SUPPORTED As Integer = 50

    Private Const ERROR_INSUFFICIENT_BUFFER As Integer = 122


    Public Declare Function KernelIoControl Lib "CoreDll.dll" (ByVal dwIoControlCode As Integer, _
                            ByVal lpInBuf As IntPtr, ByVal nInBufSize As Integer, _
                            ByVal lpOutBuf() As Byte, ByVal nOutBufSize As Integer, _
                            ByRef lpBytesReturned As Integer) As Boolean


    Public METHOD_BUFFERED As Integer = 0
    Public FILE_ANY_ACCESS As Integer = 0
    Public FILE_DEVICE_HAL As Integer = &H101
    ''' <summary>
    ''' Packs the fields into one control code: 0x101 times 65536 is 0x01010000, 21 times 4 is 0x54,
    ''' and the two zero fields add nothing, giving 0x01010054.
    ''' </summary>
    Public IOCTL_HAL_GET_DEVICEID As Integer = _
             (((FILE_DEVICE_HAL) * (65536)) Or ((FILE_ANY_ACCESS) * (16384)) _
              Or (21 * 4) Or (METHOD_BUFFERED))

    Public Function GetDeviceID() As String
        Dim pbOutBuffer() As Byte
        Dim nBytesReturned As Integer
        Dim nBufSize As Integer
        Dim i As Integer

        Dim bOK As Boolean


        Dim nLastError As Integer
        Dim dwIndex, dwOffset, dwSize, dwPlatformSize As Integer, sb As System.Text.StringBuilder

        pbOutBuffer = New Byte(19) {}
        bOK = False

        ' get size of DEVICE_ID structure
        nBufSize = pbOutBuffer.Length
        ' The first four bytes carry the buffer length, the same field the retry branch reads back
        ' as the required size.
        Call BitConverter.GetBytes(nBufSize).CopyTo(pbOutBuffer, 0)
        nBytesReturned = 0

        ' make the call; may require several attempts
        While bOK = False
            If KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, _
                pbOutBuffer, nBufSize, nBytesReturned) Then

                bOK = True
            Else
                ' The loop ends only on success or by throwing; any error other than a too-small
                ' buffer ends the method.
                nLastError = Marshal.GetLastWin32Error()
                Select Case nLastError
                    Case ERROR_NOT_SUPPORTED
                        Throw New NotSupportedException("IOCTL_HAL_GET_DEVICEID is not supported on this device", _
                            New Win32Exception(nLastError))


                    Case ERROR_INSUFFICIENT_BUFFER
                        ' read DEVICE_ID.dwSize to get actual size of DEVICE_ID
                        nBufSize = BitConverter.ToInt32(pbOutBuffer, 0)
                        pbOutBuffer = New Byte(nBufSize) {}
                        Call BitConverter.GetBytes(nBufSize).CopyTo(pbOutBuffer, 0)

                    Case Else
                        Throw New Win32Exception(nLastError, "Unexpected error")
                End Select
            End If
        End While
        ' convert offsets from DEVICE_ID to indices in PBOutBuffer

        dwIndex = BitConverter.ToInt32(pbOutBuffer, 1 * 4)
        ' With the read above, the integers at bytes 4, 8, 12 and 16 give the start and length of
        ' each span, counted from the buffer's start, so they serve directly as indices.
        dwSize = BitConverter.ToInt32(pbOutBuffer, 2 * 4)
        dwOffset = BitConverter.ToInt32(pbOutBuffer, 3 * 4)
        dwPlatformSize = BitConverter.ToInt32(pbOutBuffer, 4 * 4)

        ' build return value from PbOutBuffer
        sb = New System.Text.StringBuilder
        For i = dwIndex To dwIndex + dwSize - 1
            Call sb.Append(String.Format("{0:X2}", pbOutBuffer(i)))
        Next

        ' Example: spans 0A FF and 1B give 0AFF-1B; an empty span leaves its side of the hyphen
        ' blank.
        Call sb.Append("-")

        For i = dwOffset To dwOffset + dwPlatformSize - 1
            Call sb.Append(String.Format("{0:X2}", pbOutBuffer(i)))
        Next

        Return sb.ToString()
    End Function
End Module
