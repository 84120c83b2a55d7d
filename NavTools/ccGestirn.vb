' Fills a fixed-size ccComboBox with the navigational stars in alphabetical order, preceded by
' fixed entries for the sun and moon limbs and four planets, and selects the first entry.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccGestirn
   Inherits ccComboBox

   Public Sub New()
      MyBase.New(StringAlignment.Far)
      MaximumSize = AppConstants.DefaultComboBoxSize
      MinimumSize = AppConstants.DefaultComboBoxSize

      BeginUpdate()
      Items.Clear()

      Items.AddRange(Star.NavStars.ToArray)

      'Alphabetisch sortieren
      Sorted = True
      Sorted = False

      'Fügt neue Einträge an den Position i in die Combobox ein
      With Items
         .Insert(0, AppConstants.SunLowerLimb)
         .Insert(1, AppConstants.SunUpperLimb)
         .Insert(2, AppConstants.MoonLower)
         .Insert(3, AppConstants.MoonUpper)
         .Insert(4, AppConstants.Venus)
         .Insert(5, AppConstants.Mars)
         .Insert(6, AppConstants.Jupiter)
         .Insert(7, AppConstants.Saturn)
      End With
      EndUpdate()

      SelectedIndex = 0
   End Sub
End Class
