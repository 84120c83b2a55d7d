Imports System.Media


Public Class DistForm

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Tritt beim Laden des Formulars ein. (Overrides Event)
	''' </summary>
	''' <param name="e">Enthält die Daten des Ereignisses.</param>
	''' ----------------------------------------------------------------------------------------------------
	Protected Overrides Sub OnLoad(e As EventArgs)

		MyBase.OnLoad(e)


		'''	Init MTBs
		mtxtAh_1.Number = My.GlobalVariables.Settings.HE
		' Both eye-height boxes start from the same stored setting.
		mtxtAh_2.Number = mtxtAh_1.Number.Value
		mtxtSext_2.IsWarningInterrupted = True
		mtxtSext_2.MaxValue = 90.0
		mtxtSext_3.IsWarningInterrupted = True
		mtxtDist_3.UnitText = My.Resources.NM


		lblInfo_2.Visible = False		' Info Icon
		lblInfo_3.Visible = False		' Info Icon


		'''	Set Location of DistForm ---------------------------------------
		Me.Location =
				New Drawing.Point(Me.Location.X + 12, Me.Location.Y + 12)


		' The next line overrides this choice, so the form always opens on the light-height box.
		SelectFirstEmptyMTB(tabKimm)	' Select First Empty MaskedTextBox in active TabPage
		mtxtHoehe_1.Select()

	End Sub


	Private Sub tabControl_SelectedIndexChanged(sender As Object, e As EventArgs) _
			Handles TabControl.SelectedIndexChanged

		' Hides a balloon left open from the other tab's info icon.
		If ToolTip.Active Then
			ToolTip.Hide(lblInfo_2)
			ToolTip.Hide(lblInfo_3)
		End If


		SelectFirstEmptyMTB(TabControl.SelectedTab)	' Select First Empty MTB in active TabPage

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Rising of Light returns Distance of Eye from Horizon --------------------------------------------------
	''' </summary>
	''' <returns>Returns Double</returns>
	''' <remarks>All units in Metres</remarks>
	''' ----------------------------------------------------------------------------------------------------
	Friend Function CalcDistRisingLight(ByVal HeightOfObject As Double,
			ByVal HeightOfEye As Double) As Double

		' Example: a 25 m light seen from a 4 m eye gives 2.075 × (5 + 2) = 14.525, which rounds
		' to 14.5. The caller appends the NM unit text.
		Return MathUtils.RoundApprox(2.075 * (Math.Sqrt(HeightOfObject) + Math.Sqrt(HeightOfEye)), 1, MidpointRounding.AwayFromZero)

	End Function


	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Calculates Distance by vertical Angle -----------------------------------------
	''' </summary>
	''' <param name="HeightOfObject">Double Metre</param>
	''' <param name="HeightOfEye">Double Metre</param>
	''' <param name="Angle">Double in Radians > 0.0</param>
	''' <returns>Returns Double Metre if > 0, else Returns 0</returns>
	''' <remarks>
	''' Formula with 1.779 * Sqrt (Height of Eye) for Height of Light-Ray
	''' </remarks>
	''' ----------------------------------------------------------------------------------------------------
	Friend Function CalcDistVerticalAngle(
			ByVal HeightOfObject As Double,
			ByVal HeightOfEye As Double,
			ByVal Angle As Double) As Double

		' Converts the angle from radians to arc minutes (×57.2958 degrees per radian ×60) and
		' subtracts the eye-height term. Example: 1° with a 4 m eye height gives 60 − 1.779 × 2 =
		' 56.442'.
		Angle = Angle * Rho * 60.0 - 1.779 * Math.Sqrt(HeightOfEye)
		' A negative or zero discriminant has no real root. Continuing the example with a 50 m
		' object: 3.18 × 46 + 56.442² = 3331.98.
		Dim rad = 3.18 * (HeightOfObject - HeightOfEye) + Math.Pow(Angle, 2)

		If rad > 0.0 Then
			' Example: 1.17 × (√3331.98 − 56.442) = 1.17 × 1.281 ≈ 1.5.
			rad = 1.17 * (Math.Sqrt(rad) - Angle)
			If rad > 0.0 Then Return MathUtils.RoundApprox(rad, 1, MidpointRounding.AwayFromZero)
		End If
		' Zero is the only "no solution" signal, and btnCalc_2_Click tests for it. Any change here
		' must keep the result 0 or below when there is no solution.
		Return 0

	End Function


	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Berechnet die Distanz anhand des Horizontalwinkels.
	''' </summary>
	''' <param name="Distance">Double Meilen</param>
	''' <param name="Angle">Double in Radians > 0.0</param>
	''' <returns>Berechnet die Distanz</returns>
	''' ----------------------------------------------------------------------------------------------------
	Friend Function CalcDistHorizontalAngle(ByVal Distance As Double, ByVal Angle As Double) As Double
		' The chord Distance is seen under the same angle from every point of the circle, so R = d
		' / (2 sin α). Example: 2 NM at 30° gives 2 / 2 / 0.5 = 2.0. Near 0 or 180° the sine tends
		' to zero and R grows without bound.
		Return MathUtils.RoundApprox(Distance / 2.0 / Math.Sin(Angle), 1, MidpointRounding.AwayFromZero)
	End Function


	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Löscht das	ergebnis im GroupBox-Tab
	''' </summary>
	''' <param name="TPage">TabPage</param>
	''' ----------------------------------------------------------------------------------------------------
	Private Sub ClearResults(TPage As TabPage)

		' Pages are matched by Name, so a page not listed here leaves its result untouched.
		Select Case TPage.Name
			Case tabKimm.Name : lblDist_1.Text = String.Empty
			Case tabVertikal.Name : lblDist_2.Text = String.Empty
			Case tabHorizontal.Name : lblRadians_3.Text = String.Empty
		End Select

	End Sub


	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Selektiert die erste leere MTB im mitgegebenen TabPage 
	''' </summary>
	''' <param name="TPage">TabPage</param>
	''' ----------------------------------------------------------------------------------------------------
	Private Shared Sub SelectFirstEmptyMTB(TPage As TabPage)

		' CallByName is late-bound, so every TextBoxBase on the page must expose IsInputError or
		' this throws at run time. Ordering by TabIndex picks the first faulty box in tab order.
		Dim controls = From mtb As TextBoxBase In TPage.Controls.OfType(Of TextBoxBase)()
		Where CallByName(mtb, "IsInputError", CallType.Get)
		Order By mtb.TabIndex
		If controls.Any Then
			controls.First().Select()
			Exit Sub
		End If


		' If no box has an error, focus falls to the first enabled button.
		Dim buttons = From btn As Button In TPage.Controls.OfType(Of Button)()
		Where btn.Enabled
		Order By btn.TabIndex
		If buttons.Any Then
			buttons.First().Select()
		End If

	End Sub

	''' ----------------------------------------------------------------------------------------------------
	''' <summary>
	''' Überprüft die maskierten Textboxen auf Eingabefehler und Plausibilität
	'''	Selekts the field with Error in dependency of actual TabPage and Display an Alert
	''' </summary>
	''' <param name="TPage">TabPage</param>
	''' ----------------------------------------------------------------------------------------------------
	Private Shared Function IsInputErrorMTB(TPage As TabPage) As Boolean
		' Selekt Field with Error first

		Dim controls = From mtb As TextBoxBase In TPage.Controls.OfType(Of TextBoxBase)()
		Where CallByName(mtb, "IsInputError", CallType.Get)
		Order By mtb.TabIndex
		' Focus goes to the faulty box and a sound plays, so the caller only needs to abort.
		If controls.Any Then
			controls.First().Select()
			My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
			Return True
		Else
			Return False
		End If

	End Function


	''' <summary>
	''' Alle Feuerkimme
	''' Löscht das Ergebnis wenn irgendetwas verändert wurde
	''' </summary>
	Private Sub All_1_KeyUp(sender As Object, e As KeyEventArgs) Handles _
		mtxtHoehe_1.KeyUp,
		mtxtAh_1.KeyUp

		' Any key or wheel change clears the result, so a result never stays next to inputs it was
		' not computed from.
		ClearResults(tabKimm)

	End Sub

	''' <summary>
	''' Alle Feuerkimme
	''' Löscht das Ergebnis wenn irgendetwas verändert wurde
	''' </summary>
	Private Sub All_1_MouseWheel(sender As Object, e As MouseEventArgs) Handles _
		mtxtHoehe_1.MouseWheel,
		mtxtAh_1.MouseWheel

		ClearResults(tabKimm)

	End Sub


	Private Sub btnCalc_1_Click(sender As Object, e As EventArgs) Handles btnCalc_1.Click

		'''	Error detection
		If IsInputErrorMTB(tabKimm) Then Exit Sub

		'''	Begin Calculation
		'''	Übertragung des Ergebnisses
		If mtxtHoehe_1.Number.Value = 0.0 Then
			' Nothing is computed only when both heights are zero; either height alone still gives
			' a distance.
			If mtxtAh_1.Number.Value = 0.0 Then
				mtxtHoehe_1.Select()
				Exit Sub
			End If
		End If
		' Result
		lblDist_1.Text = CalcDistRisingLight(mtxtHoehe_1.Number.Value, mtxtAh_1.Number.Value) _
			.ToString("#,##0.0 " & My.Resources.NM)

	End Sub


	''' <summary>
	''' Alle Vertikalwinkel
	''' Löscht das Ergebnis wenn irgendetwas verändert wurde
	''' </summary>
	Private Sub All_2_KeyUp(sender As Object, e As KeyEventArgs) Handles _
		mtxtHoehe_2.KeyUp,
		mtxtAh_2.KeyUp,
		mtxtSext_2.KeyUp

		ClearResults(tabVertikal)
		' The info icon is tied to a shown result and is hidden with it.
		lblInfo_2.Visible = False

	End Sub

	''' <summary>
	''' Alle Vertikalwinkel
	''' Löscht das Ergebnis wenn irgendetwas verändert wurde
	''' </summary>
	Private Sub All_2_MouseWheel(sender As Object, e As MouseEventArgs) Handles _
		mtxtHoehe_2.MouseWheel,
		mtxtAh_2.MouseWheel,
		mtxtSext_2.MouseWheel

		ClearResults(tabVertikal)
		lblInfo_2.Visible = False

	End Sub


	''' <summary>
	''' Vertikalwinkel
	''' </summary>
	Private Sub btnCalc_2_Click(sender As Object, e As EventArgs) Handles btnCalc_2.Click

		'''	Error detection
		If IsInputErrorMTB(tabVertikal) Then Exit Sub

		'''	Begin Calculation
		If mtxtSext_2.Angle.Value = 0.0 Then
			' CalcDistVerticalAngle expects an angle above zero, so zero is treated as missing
			' input.
			mtxtSext_2.Select()
			Exit Sub
		End If

		'''	Übertragung des Ergebnisses
		Dim result = CalcDistVerticalAngle(mtxtHoehe_2.Number.Value, mtxtAh_2.Number.Value, mtxtSext_2.Angle.Value)
		' A result of 0 means the sight line is too low for a solution.
		If result > 0.0 Then
			lblDist_2.Text = result.ToString("#,##0.0 " & My.Resources.NM)
			lblInfo_2.Visible = True
		Else
			' No solution, Sight is too low over horizont)
			Dim position = New Drawing.Point(Me.Location.X + (Me.Width \ 2),
											 Me.Location.Y +
											 System.Windows.Forms.SystemInformation.Border3DSize.Height +
											 System.Windows.Forms.SystemInformation.CaptionHeight +
											 TabControl.ItemSize.Height \ 2 + TabControl.Height \ 2)

			' The info window is centred on the form horizontally and sits at mid-height of the
			' tab area below the title bar.
			Dim frmInfo As New InfoForm(AppMainForm, position, My.Resources.VertAngle,
				My.Resources.NoSolution, True, InfoForm.IconType.InfoIcon)
			frmInfo.Show()

			mtxtHoehe_2.Select()
		End If

	End Sub


	Private Sub lblInfo_2_Click(sender As Object, e As EventArgs) Handles lblInfo_2.Click

		ToolTip.ToolTipTitle = My.Resources.ToolTipRemark
		Dim text = My.Resources.ToolTipRefrError
		' The balloon is offset 20 px from the icon and closes after 5 s.
		ToolTip.Show(text, lblInfo_2, 20, 20, 5000)
		My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)

	End Sub


	''' <summary>
	''' Alle Horizontalwinkel
	''' Löscht das Ergebnis wenn irgendetwas verändert wurde
	''' </summary>
	Private Sub All_3_KeyUp(sender As Object, e As KeyEventArgs) Handles _
		mtxtDist_3.KeyUp,
		mtxtSext_3.KeyUp

		ClearResults(tabHorizontal)
		lblInfo_3.Visible = False

	End Sub

	''' <summary>
	''' Alle Horizontalwinkel
	''' Löscht das Ergebnis wenn irgendetwas verändert wurde
	''' </summary>
	Private Sub All_3_MouseWheel(sender As Object, e As MouseEventArgs) Handles _
		mtxtDist_3.MouseWheel,
		mtxtSext_3.MouseWheel

		ClearResults(tabHorizontal)
		lblInfo_3.Visible = False

	End Sub


	''' <summary>
	''' Horizontalwinkel
	''' </summary>
	Private Sub btnCalc_3_Click(sender As Object, e As EventArgs) Handles btnCalc_3.Click

		'''	Error detection
		If IsInputErrorMTB(tabHorizontal) Then Exit Sub

		'''	Begin Calculation
		' 1. Check Missing Input Field
		If mtxtDist_3.Number.Value = 0.0 Then
			' A zero distance or zero angle is never passed on, because sin(0) would divide by
			' zero.
			mtxtDist_3.Select()
			Exit Sub
		End If
		If mtxtSext_3.Angle.Value = 0.0 Then
			mtxtSext_3.Select()
			Exit Sub
		End If

		'''	Übertragung des Ergebnisses
		Dim result = CalcDistHorizontalAngle(mtxtDist_3.Number.Value, mtxtSext_3.Angle.Value)
		' This also catches the very large results from angles near 0 or 180°.
		If result > 999 Then
			Dim position = New Drawing.Point(Me.Location.X + (Me.Width \ 2),
											 Me.Location.Y +
											 System.Windows.Forms.SystemInformation.Border3DSize.Height +
											 System.Windows.Forms.SystemInformation.CaptionHeight +
											 TabControl.ItemSize.Height \ 2 + TabControl.Height \ 2)
			Dim frmInfo As New InfoForm(AppMainForm, position, My.Resources.HorAngle,
				My.Resources.Overflow, True, InfoForm.IconType.InfoIcon)
			frmInfo.Show()
			mtxtDist_3.Select()
		Else
			lblRadians_3.Text = result.ToString("#,##0.0 " & My.Resources.NM)
			lblInfo_3.Visible = True
		End If

	End Sub


	Private Sub lblInfo_3_Click(sender As Object, e As EventArgs) Handles lblInfo_3.Click

		ToolTip.ToolTipTitle = My.Resources.ToolTipConstPosLine
		Dim text = My.Resources.ToolTipConstPosLine_1 + vbCrLf
		' PiHalf is π/2, so any angle over 90° gets the second hint text.
		If mtxtSext_3.Angle.Value > PiHalf Then
			text += My.Resources.ToolTipConstPosLine_2
		Else
			text += My.Resources.ToolTipConstPosLine_3
		End If
		' This text is longer, so it stays up for 10 s.
		ToolTip.Show(text, lblInfo_3, 20, 20, 10000)
		My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)

	End Sub


	''' <summary>
	''' Interceptor for WndProc
	''' </summary>
	''' <param name="m"></param>
	<System.Diagnostics.DebuggerStepThrough()>
	Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)

		' Default processing runs first, and only then is the window raised.
		MyBase.DefWndProc(m)

		' Bring Window to Front if it's already open and User clicks the Application-Icon
		WindowsUtils.BringMeToFront(m, Me)

	End Sub

End Class
