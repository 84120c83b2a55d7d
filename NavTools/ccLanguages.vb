' Fills a right-aligned combo box of fixed size with every named, non-neutral culture and selects
' the first entry. Each entry shows the culture's English name, while its Tag keeps the culture
' name.
Imports System.ComponentModel
Imports System.Globalization

<DesignerCategory("")>
Public Class ccLanguages
	Inherits ccComboBox

	Public Sub New()
		MyBase.New(System.Drawing.StringAlignment.Far)

		MaxDropDownItems = 10
		MaximumSize = New Size(AppConstants.DefaultComboBoxSize.Width + 10, AppConstants.DefaultComboBoxSize.Height)
		MinimumSize = MaximumSize

		BeginUpdate()
		Items.Clear()
		Sorted = False
		For Each culture As CultureInfo In CultureInfo.GetCultures(CultureTypes.AllCultures)
			If (Not String.IsNullOrEmpty(culture.Name)) AndAlso (Not culture.IsNeutralCulture) Then
				Dim ComboBoxItem As New ComboBoxItem() With {
						.Item = culture.EnglishName,
						.Tag = culture.Name
						}
				Items.Add(ComboBoxItem)
			End If
		Next
		EndUpdate()

		SelectedIndex = 0
	End Sub

	Public Class ComboBoxItem
		Public Overrides Function ToString() As String
			' The list displays ToString, so each entry shows the English name.
			Return Item
		End Function
		Public Item As String
		Public Tag As String
	End Class

End Class
