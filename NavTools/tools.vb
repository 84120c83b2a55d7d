#Region "Imports"

Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Xml.Serialization

#End Region 'Imports

#Region "Other Classes"

''' <summary>
''' Holds one candidate avoiding action against a radar target: its type, when and where it starts,
''' the resulting CPA, the new and changed course and speed, and its ComplianceWithColreg rating.
''' </summary>
Public Class Manoeuver

    Public TypeOfAction As RadarTarget.ActionType
    Public TimeOfAction As TimeSpan
    Public PointOfAction As PointF
    Public TargetCPA As Double
    Public NewOwnCourse As Double
    Public ChangeOfCourse As Double
    Public NewOwnSpeed As Double
    Public ChangeOfSpeed As Double
    Public ComplianceWithColreg As RadarTarget.ComplianceWithColreg

    <DebuggerStepThrough()> _
    Public Overrides Function ToString() As String
        ' Course change is multiplied by Rho before display. The three-section formats give a sign
        ' for positive and negative values and ± for zero, so a speed change of -2.0 shows as
        ' -02.0 followed by the knots resource text.
        Return $"{ComplianceWithColreg} - {MathUtils.RoundApprox(ChangeOfCourse * Rho, 1, MidpointRounding.AwayFromZero).ToString("+000.0°;-000.0°;±000.0°")} - {MathUtils.RoundApprox(ChangeOfSpeed, 1, MidpointRounding.AwayFromZero).ToString("+00.0 ;-00.0 ;±00.0 ")}{My.Resources.kn}"
    End Function

    ''' <summary>
    ''' Sort order for manoeuvres: Nothing sorts first, and one whose ComplianceWithColreg is OK
    ''' sorts before one that is not. Within equal compliance, the smaller change sorts first.
    ''' </summary>
    Public Class Comparer
        Implements IComparer(Of Manoeuver)

        <DebuggerStepThrough()> _
        Public Function Compare(ByVal M1 As Manoeuver,
                                ByVal M2 As Manoeuver) _
                              As Integer Implements IComparer(Of Manoeuver).Compare

            If M1 Is Nothing Then
                If M2 Is Nothing Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                If M2 Is Nothing Then
                    Return 1
                Else
                    Dim Result As Integer
                    If M1.ComplianceWithColreg = M2.ComplianceWithColreg Then
                        ' When neither manoeuvre changes speed, they are ranked by absolute course
                        ' change. If either changes speed, only absolute speed change is compared,
                        ' so a pure course change with 0 kn sorts before any speed change.
                        If M1.ChangeOfSpeed = 0D AndAlso M2.ChangeOfSpeed = 0D Then
                            Dim Absm1coc As Double = Math.Abs(M1.ChangeOfCourse)
                            Dim Absm2coc As Double = Math.Abs(M2.ChangeOfCourse)
                            If Absm1coc > Absm2coc Then
                                Result = 1
                            ElseIf Absm1coc < Absm2coc Then
                                Result = -1
                            Else
                                Result = 0
                            End If
                        Else
                            Dim Absm1cos As Double = Math.Abs(M1.ChangeOfSpeed)
                            Dim Absm2cos As Double = Math.Abs(M2.ChangeOfSpeed)
                            If Absm1cos > Absm2cos Then
                                Result = 1
                            ElseIf Absm1cos < Absm2cos Then
                                Result = -1
                            Else
                                Result = 0
                            End If
                        End If
                    Else
                        ' The compliance values differ here, and M1 sorts first only when it is
                        ' the OK one.
                        Result = If(M1.ComplianceWithColreg = RadarTarget.ComplianceWithColreg.OK, -1, 1)
                    End If
                    Return Result
                End If
            End If

        End Function 'IComparer(Of Manoeuver).Compare

    End Class 'Comparer(Of Manoeuver)

End Class 'Manoeuver

''' <summary>
''' Record of own ship's course, speed, radar mode and plot time.
''' </summary>
Public Class OwnShipData

    Public Course As Double
    Public Speed As Double
    Public RadarMode As RadarTarget.Mode
    Public PlotTime As TimeSpan

End Class 'OwnShipData

''' <summary>
''' Pair of Point2D positions, the original one and the arrived one.
''' </summary>
Public Class VectorOA

    Public OriginalPosition As Point2D
    Public ArrivedPosition As Point2D

End Class 'VectorOA


#End Region 'Other Classes
