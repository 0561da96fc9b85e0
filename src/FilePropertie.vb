''' <summary>
''' The properties of a saved file (the 属性 menu), shown by the shell.
''' </summary>
Public Module FilePropertie
    ''' <summary>
    ''' True while the main camera is open.
    ''' </summary>
    Public isOpen As Boolean

    Private Declare Auto Function SHObjectProperties Lib "shell32.dll" (ByVal hwnd As IntPtr, ByVal type As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPTStr)> ByVal name As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPTStr)> ByVal page As String) As Boolean

    Public Function ShowPropertie(ByVal hwnd As IntPtr, ByVal path As String) As Boolean
        Const SHOP_FILEPATH As Integer = 2
        Return SHObjectProperties(hwnd, SHOP_FILEPATH, path, Nothing)
    End Function
End Module
