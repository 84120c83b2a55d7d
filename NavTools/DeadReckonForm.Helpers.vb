' Resets the computed results, map features and button states of the form's tabs, and helps move
' focus to the next input that needs attention. ClearResults chooses its branch from the tab's
' name and clears only that tab's labels, flags and, for edits to position boxes, its track list.
' ClearAllResults runs it on every tab and then recreates each stored track from its input fields.
' SelectFirstEmptyMTB and IsInputErrorMTB use the same scan of text boxes in tab order. EtaToStr
' formats a time span for the ETA labels.
Imports System.ComponentModel

Partial Public Class DeadReckonForm
    Inherits System.Windows.Forms.Form

    Public Enum PassageSide
        Starboard
        Port
    End Enum

    ''' <summary>
    ''' Only a ccLatBox or ccLonBox sender clears a track list, and only one whose name contains
    ''' "Start" on tabs 2 and 3. A Nothing sender therefore keeps titles and tracks. IsPaste keeps
    ''' the group title text while the track list is still cleared.
    ''' </summary>
    Private Sub ClearResults(TPage As TabPage, sender As Object, Optional IsPaste As Boolean = False)

        Dim mtb As TextBoxBase

        Select Case TPage.Name

            Case tabBesteck_1.Name

                If TypeOf sender Is ccLatBox OrElse TypeOf sender Is ccLonBox Then
                    If Not IsPaste Then grpStart_1.Text = String.Empty
                    m_ListOfTracks_1.Clear()
                End If

                If Not mtxtDist_1.Enabled Then mtxtDist_1.Number = Nothing
                lblBreiteZiel_1.Text = String.Empty
                lblLaengeZiel_1.Text = String.Empty
                lblBreiteZiel_1.EnableCMS = False
                lblLaengeZiel_1.EnableCMS = False
                lblETA_1.Text = String.Empty

                btnGoOn_1.Enabled = False
                btnOsm_1.Enabled = False

                ' The null-conditional gives Nothing when no web view form exists, and If treats
                ' that as False. With no tracks left the whole map is cleared. Otherwise the last
                ' two features are removed only if a result had been drawn.
                If m_WebViewForm?.Visible Then
                    If sender IsNot btnGoOn_1 Then
                        If m_ListOfTracks_1.Count = 0 Then
                            m_WebViewForm.ClearAllFeatures(True)
                        ElseIf m_HasResult_1 Then
                            m_WebViewForm.RemoveLastFeature(2)
                        End If
                    End If
                End If
                ' This is reset after the map step because that step reads the flag to decide
                ' whether anything was drawn.
                m_HasResult_1 = False

            Case tabBesteck_2.Name

                If TypeOf sender Is ccLatBox OrElse TypeOf sender Is ccLonBox Then
                    mtb = CType(sender, TextBoxBase)
                    ' The name test separates start boxes from destination boxes. Editing a
                    ' destination blanks only its group title and keeps the list of legs.
                    If mtb.Name.Contains("Start") Then
                        If Not IsPaste Then grpStart_2.Text = String.Empty
                        m_ListOfTracks_2.Clear()
                    Else
                        If Not IsPaste Then grpZiel_2.Text = String.Empty
                    End If
                End If

                lblKueG_2.Text = String.Empty
                lblDueG_2.Text = String.Empty
                lblETA_2.Text = String.Empty

                btnGoOn_2.Enabled = False
                btnOsm_2.Enabled = False

                If m_WebViewForm?.Visible Then
                    If sender IsNot btnGoOn_2 Then
                        If m_ListOfTracks_2.Count = 0 Then
                            m_WebViewForm.ClearAllFeatures(True)
                        ElseIf m_HasResult_2 Then
                            m_WebViewForm.RemoveLastFeature(2)
                        End If
                    End If
                End If
                m_HasResult_2 = False

            Case tabPassage.Name

                If TypeOf sender Is ccLatBox OrElse TypeOf sender Is ccLonBox Then
                    mtb = CType(sender, TextBoxBase)
                    If mtb.Name.Contains("Start") Then
                        If Not IsPaste Then grpStart_3.Text = String.Empty
                        m_ListOfTracks_Transit.Clear()
                    Else
                        If Not IsPaste Then grpZiel_3.Text = String.Empty
                    End If

                ElseIf TypeOf sender Is Button Then
                    grpStart_3.Text = String.Empty
                    grpZiel_3.Text = String.Empty
                End If

                m_PosTransit = New Position(0.0#, 0.0#)
                lblKueG_3.Text = String.Empty
                lblDueG_3.Text = String.Empty
                lblETA_3.Text = String.Empty

                btnGoOn_3.Enabled = False
                btnOsm_3.Enabled = False

                If m_WebViewForm?.Visible Then
                    If sender IsNot btnGoOn_3 Then
                        If m_ListOfTracks_Transit.Count = 0 Then
                            m_WebViewForm.ClearAllFeatures(True)
                        ElseIf m_HasResult_3 Then
                            m_WebViewForm.RemoveLastFeature(2)
                        End If
                    End If
                End If
                m_HasResult_3 = False

            Case tabTreff.Name

                lblKueG_4.Text = String.Empty
                lblDueG_4.Text = String.Empty
                lblETA_4.Text = String.Empty

                btnOsm_4.Enabled = False

                m_HasResult_4 = False

                If m_WebViewForm.Visible Then m_WebViewForm.ClearAllFeatures(True)

        End Select

    End Sub

    Public Sub ClearAllResults()

        ' Passing Nothing as sender skips every sender-dependent branch, so titles and track lists
        ' survive and only results and flags are reset.
        For Each TPage As TabPage In TabControl.TabPages
            ClearResults(TPage, Nothing)
        Next

        ' Each entry is replaced by a Track built from only its start, COG, DOG, SOG and start
        ' name. The new objects come from that constructor alone.
        For i As Integer = 0 To m_ListOfTracks_1.Count - 1
            With m_ListOfTracks_1(i)
                m_ListOfTracks_1(i) = New Track(.PosStart, .COG, .DOG, .SOG, .NamePosStart)
            End With
        Next
        If m_ListOfTracks_1.Count > 0 Then
            ' The start boxes get the PosDest of the last rebuilt track, so the next leg continues
            ' from where the list ends.
            mtxtBreiteStart_1.Lat = m_ListOfTracks_1.Last.PosDest.Lat
            mtxtLaengeStart_1.Lon = m_ListOfTracks_1.Last.PosDest.Lon
            btnCalc_1.Select()
        End If

        ' Tracks on the second and transit tabs are rebuilt from start, destination, SOG and both
        ' names.
        For i As Integer = 0 To m_ListOfTracks_2.Count - 1
            With m_ListOfTracks_2(i)
                m_ListOfTracks_2(i) = New Track(.PosStart, .PosDest, .SOG, .NamePosStart, .NamePosDest)
            End With
        Next
        If m_ListOfTracks_2.Count > 0 Then btnCalc_2.Select()

        For i As Integer = 0 To m_ListOfTracks_Transit.Count - 1
            With m_ListOfTracks_Transit(i)
                m_ListOfTracks_Transit(i) = New Track(.PosStart, .PosDest, .SOG, .NamePosStart, .NamePosDest)
            End With
        Next
        If m_ListOfTracks_Transit.Count > 0 Then btnCalc_3.Select()

    End Sub

    Private Sub ShowWebViewForm()
        m_WebViewForm.Show()
        btnOsm_1.Enabled = False
        btnOsm_2.Enabled = False
        btnOsm_3.Enabled = False
        btnOsm_4.Enabled = False
    End Sub

    Private Shared Sub SelectFirstEmptyMTB(TPage As TabPage)

        ' Group boxes are taken in TabIndex order, and inside each one the boxes whose
        ' IsInputError is true, again by TabIndex. For example, error boxes with TabIndex 3 and 1
        ' in group 0 come before any in group 1, and the one at 1 is picked. CallByName reads the
        ' property by late binding, so every TextBoxBase in a group must expose IsInputError.
        Dim LinqSortedGroupBoxes = TPage.Controls.OfType(Of GroupBox).OrderBy(Function(grp) grp.TabIndex)
        Dim LinqSortedMaskedTextBoxes = Enumerable.Empty(Of TextBoxBase)()
        For Each grp In LinqSortedGroupBoxes
            LinqSortedMaskedTextBoxes = LinqSortedMaskedTextBoxes.Concat(
                grp.Controls.OfType(Of TextBoxBase).
                Where(Function(mtb) CallByName(mtb, "IsInputError", CallType.Get)).OrderBy(Function(mtb) mtb.TabIndex))
        Next

        If LinqSortedMaskedTextBoxes.Any Then
            LinqSortedMaskedTextBoxes.First().Select()
        Else
            ' When no box reports an error, focus goes to the enabled button with the lowest
            ' TabIndex placed directly on the page, if there is one.
            Dim LinqSortedButtonsEnabled = TPage.Controls.OfType(Of Button).Where(Function(btn) btn.Enabled).OrderBy(Function(btn) btn.TabIndex)
            If LinqSortedButtonsEnabled.Any Then
                LinqSortedButtonsEnabled.First().Select()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the same scan as SelectFirstEmptyMTB. On a hit it focuses the box, plays the sound
    ''' without blocking and returns True, so a caller can stop before calculating.
    ''' </summary>
    Private Shared Function IsInputErrorMTB(TPage As TabPage) As Boolean

        Dim LinqSortedGroupBoxes = TPage.Controls.OfType(Of GroupBox).OrderBy(Function(grp) grp.TabIndex)
        Dim LinqSortedMaskedTextBoxes = Enumerable.Empty(Of TextBoxBase)()
        For Each grp In LinqSortedGroupBoxes
            LinqSortedMaskedTextBoxes = LinqSortedMaskedTextBoxes.Concat(
                grp.Controls.OfType(Of TextBoxBase).
                Where(Function(mtb) CallByName(mtb, "IsInputError", CallType.Get)).OrderBy(Function(mtb) mtb.TabIndex))
        Next

        If LinqSortedMaskedTextBoxes.Any Then
            LinqSortedMaskedTextBoxes.First.Select()
            My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' After rounding to the minute, a span of 1 day 3 h 5 min becomes "1 d 03:05", and one under a
    ''' day becomes "03:05". Every colon is then replaced with CultureManager.TimeSeparator.
    ''' </summary>
    Private Shared Function EtaToStr(ETA As TimeSpan) As String
        Dim ts As TimeSpan = ETA.RoundTimeSpan(RoundToOption.Minute)
        Dim tsString As String
        If ts.Days > 0 Then
            tsString = ts.ToString("d' d 'hh\:mm")
        Else
            tsString = ts.ToString("hh\:mm")
        End If
        Return tsString.Replace(":", CultureManager.TimeSeparator)
    End Function

End Class
