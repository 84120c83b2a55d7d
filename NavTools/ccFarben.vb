' Lists the localized descriptions of the MdiBaseForm.ColorScheme values in a fixed-size
' ccComboBox and selects the first one.
Imports System.ComponentModel

<DesignerCategory("")>
Public Class ccFarben
   Inherits ccComboBox

   Public Sub New()
      MyBase.New(StringAlignment.Far)
      MaxDropDownItems = 10
      MaximumSize = AppConstants.DefaultControlSize
      MinimumSize = AppConstants.DefaultControlSize

      BeginUpdate()
      Items.Clear()
      Sorted = False
      For Each ColorScheme As NavToolsLib.MdiBaseForm.ColorScheme In [Enum].GetValues(GetType(NavToolsLib.MdiBaseForm.ColorScheme))
         ' Each description is inserted at the index equal to the enum value, which works only
         ' while the values run 0, 1, 2 and so on, since Insert rejects an index beyond the
         ' current count.
         Items.Insert(ColorScheme, ColorScheme.GetLocalizedDescription)
      Next
      EndUpdate()

      SelectedIndex = 0
   End Sub

End Class
