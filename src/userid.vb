' Turns the device ID into a user ID by MD5-hashing its ASCII bytes. If the device ID can't be
' read, it logs the failure and returns Nothing.
Option Strict On
Imports System.Security.Cryptography

Module userid
    Public Function ReadDeviceIDtoUserID() As String
        Dim deviceid As String
        Dim md5 As New MD5CryptoServiceProvider()
        Try
            deviceid = GetDeviceID()
        Catch ex As Exception
            WriteLogFile(FILENAME_ERRORLOG, "Cannot read Windows Mobile Device ID. Reporting function disabled.")
            Return Nothing
        End Try
        'Use .Net 3.5's MD5 crypto to calculate the user ID
        Dim ascen As New System.Text.ASCIIEncoding
        Dim bytes() As Byte = ascen.GetBytes(deviceid)
        Dim hash() As Byte = md5.ComputeHash(bytes)

        ' BitConverter gives dash-separated uppercase hex pairs, and lowering and removing the
        ' dashes leaves 32 lowercase hex characters.
        Dim hexstring As String = BitConverter.ToString(hash, 0)
        Return Replace(hexstring.ToLower, "-", "")
    End Function
End Module
