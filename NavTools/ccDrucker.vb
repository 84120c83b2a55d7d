' Fills the ccComboBox base with the names of the installed printers, skipping plotters, and
' preselects the system default printer, remembering whether it can print duplex. With no printer
' in the list a single notice is shown and the control is disabled.
Imports System.ComponentModel
Imports System.Drawing.Printing

<DesignerCategory("")>
Public Class ccDrucker
   Inherits ccComboBox

   Private ReadOnly m_DefaultPrinterCanDuplex As Boolean
   Private ReadOnly m_DefaultPrinterIndex As Integer

   Public Sub New()
      MyBase.New(StringAlignment.Far)

      BeginUpdate()
      Items.Clear()
      Sorted = False

      For Each strPrinterName As String In PrinterSettings.InstalledPrinters
         Dim prnTemp As New PrintDocument
         prnTemp.PrinterSettings.PrinterName = strPrinterName

         If Not prnTemp.PrinterSettings.IsPlotter Then
            Items.Add(strPrinterName)
         End If

         If prnTemp.PrinterSettings.IsDefaultPrinter AndAlso Not prnTemp.PrinterSettings.IsPlotter Then
            ' Items.Count - 1 is the entry just added, since the same non-plotter condition
            ' decided the add; when no default non-plotter exists the index stays 0 and the first
            ' printer is selected.
            m_DefaultPrinterIndex = Items.Count - 1
            m_DefaultPrinterCanDuplex = prnTemp.PrinterSettings.CanDuplex
         End If
      Next

      If Items.Count = 0 Then
         Items.Add("Es ist kein Drucker installiert!")
         Enabled = False
      Else
         SelectedIndex = m_DefaultPrinterIndex
      End If

      MaxDropDownItems = 10
      EndUpdate()
   End Sub

   <Browsable(False)>
   Public ReadOnly Property DefaultPrinterCanDuplex As Boolean
      Get
         Return m_DefaultPrinterCanDuplex
      End Get
   End Property

End Class
