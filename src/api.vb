''' <summary>
''' Calls into the phone's system library.
''' </summary>
Module api
    ''' <summary>
    ''' Each Declare binds a function of CoreDll.dll, the phone's core system library, by its name
    ''' when it is first called.
    ''' </summary>
    Public Declare Sub keybd_event Lib "CoreDll.dll" (ByVal bVk As Byte, ByVal bScan As Byte, _
                            ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    Public Declare Function ShowWindow Lib "CoreDll.dll" (ByVal hWnd As IntPtr, ByVal nCmdShow As Integer) As Boolean

    Public Declare Function SHCreateShortcut Lib "CoreDll.dll" (ByVal szShortcut As String, ByVal szTarget As String) As Boolean
End Module
