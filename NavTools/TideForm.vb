' Designer-maintained part of the tide form, which disposes the designer's component container and
' declares the form's tide labels, rich text boxes, moon symbol and private state such as the
' port, station, lunar phases, tide heights and curve control and region.
Imports System.ComponentModel
Imports System.Resources

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TideForm
    Inherits Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As IContainer

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose call, and only if the designer
            ' created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is still disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents lbl3_10 As ccLabelTide
    Friend WithEvents lbl3_7 As ccLabelTide
    Friend WithEvents rtxt3_4 As RichTextBox
    Friend WithEvents lbl3_4 As ccLabelTide
    Friend WithEvents lbl3_1 As ccLabelTide
    Friend WithEvents rtxt3_1 As RichTextBox
    Friend WithEvents lblMoonSymbol_3 As ccMoonSymbol

    Private m_SecondaryPort As SecondaryPort
    Private m_EnumerationOfTBTimeDiffRow_2 As IEnumerable(Of Control)
    Private m_EnumerationOfTBHeightDiffRow_1 As IEnumerable(Of Control)
    Private m_EnumerationOfTBHeightDiffRow_2 As IEnumerable(Of Control)
    Private m_EnumerationOfControls_ATT As IEnumerable(Of Control)
    Private m_TideStation As TideStation
    Private m_EnumerationOfLbl_3 As IEnumerable(Of ccLabelTide)
    Private m_EnumerationOfRtxt_3 As IEnumerable(Of RichTextBox)
    Private m_LunarPhases As LunarPhases
    Private m_HeightsOfTide As Double()
    Private m_CurveControl As Control
    Private m_CurveRegion As Region

End Class
