Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' The user32 calls with which a borderless window starts a drag from its background.
''' </summary>
Friend Class NativeMethods
    Friend Declare Ansi Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal uMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Friend Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
End Class
End Namespace
