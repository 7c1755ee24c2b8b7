' Hands out the time sheet UI, caching the shared dsTSUIdotNet instance behind the IdsTimeSheetUI
' interface.
Namespace StopWatchPlus.EvteRia.StopWatchPlus
Public Class dsTimeSheetUICF
   Private Shared _tsui As IdsTimeSheetUI

   Public Shared Function TimeSheetUI() As IdsTimeSheetUI
      If _tsui Is Nothing Then
         _tsui = dsTSUIdotNet.sharedTSUI()
      End If
      Return _tsui
   End Function

End Class
End Namespace
