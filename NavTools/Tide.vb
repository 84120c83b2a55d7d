' Holds one tidal extreme (its time, its height in metres and its kind) and formats it either as a
' fixed one-line text or as a tab-separated row with a localized kind label.
Imports System.Resources
Imports NavToolsLib

Public Class Tide

  Public DateAndTime As Date
  Public Height As Double
  Public TypeOfTide As TypeOfExtreme
  Private ReadOnly m_ResManager As ResourceManager = My.Resources.ResourceManager

  Enum TypeOfExtreme
    HW
    LW
    FS
    ES
  End Enum

  Public Overrides Function ToString() As String
    Return DateAndTime.ToString("dd.MM.yyyy HH:mm ") & MathUtils.RoundApprox(Height, 3, MidpointRounding.AwayFromZero).ToString("+0.000;-0.000;±0.000") & " m " & TypeOfTide.ToString()
  End Function

  ''' <summary>
  ''' Returns a string suitable for embedding in a richtextbox with tabs
  ''' </summary>
  Public Function ToTabbedString() As String

    ' The enum name, for example "HW", is used as the resource key, and the height is left-padded
    ' to eight characters so the rows line up in columns.
    Return vbTab & m_ResManager.GetString(TypeOfTide.ToString()) & vbTab &
           DateAndTime.ToString("HH:mm") & vbTab &
           MathUtils.RoundApprox(Height, 1, MidpointRounding.AwayFromZero).ToString("0.0 m;-0.0 m;0.0 m").PadLeft(8)
  End Function
End Class
