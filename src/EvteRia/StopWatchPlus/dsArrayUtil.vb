Option Strict On

Namespace StopWatchPlus.EvteRia.StopWatchPlus
''' <summary>
''' Provides generally useful utility functions for
''' dealing with arrays.
''' </summary>
Public Class dsArrayUtil

End Class
End Namespace
