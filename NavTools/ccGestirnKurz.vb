' Reuses the ccGestirn list but replaces the four sun and moon limb entries with single entries
' for the sun and the moon, giving Sun, Moon, the four planets, then the stars.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccGestirnKurz
   Inherits ccGestirn

   Public Sub New()
      MyBase.New()

      BeginUpdate()
      With Items
         ' Removing from index 3 down to 0 keeps the remaining indexes stable while deleting.
         For i = 3 To 0 Step -1
            .RemoveAt(i)
         Next
         .Insert(0, AppConstants.Sun)
         .Insert(1, AppConstants.Moon)
      End With
      EndUpdate()

      SelectedIndex = 0
   End Sub

End Class
