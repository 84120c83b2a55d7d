' Partial Windows Forms form class holding per-instance state: boolean flags, a passage side, a
' position, five Track references, three Track lists and four result flags.
Imports System.Net.Http
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports NavTools.ccTogglePropBtn
Imports NavToolsLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DeadReckonForm
    Inherits System.Windows.Forms.Form

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer


    Friend WithEvents btnOsm_3 As Button
    Friend WithEvents btnOsm_4 As Button

    ''' <summary>
    ''' Like the other Boolean fields, this starts as False until code sets it.
    ''' </summary>
    Private m_FlagDist_1 As Boolean
    Private m_FlagSpeed_1 As Boolean
    Private m_FlagSpeed_2 As Boolean

    Private m_FlagSpeed_Transit As Boolean


    Private m_PassageSide As PassageSide
    Private m_PosTransit As Position
    Private m_Track_1 As Track
    Private m_Track_2 As Track
    Private m_TrackToTransit As Track
    Private m_TrackToRendezvous As Track

    ''' <summary>
    ''' ReadOnly fixes only the list reference, so the lists can still be filled and cleared.
    ''' </summary>
    Private ReadOnly m_ListOfTracks_1 As New List(Of Track)
    Private ReadOnly m_ListOfTracks_2 As New List(Of Track)
    Private ReadOnly m_ListOfTracks_Transit As New List(Of Track)

    Private m_HasResult_1 As Boolean
    Private m_HasResult_2 As Boolean
    Private m_HasResult_3 As Boolean
    Private m_HasResult_4 As Boolean


End Class
