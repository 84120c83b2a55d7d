''' <summary>
''' The settings and the licence text, opened from the main window's Other menu.
''' </summary>
Public Class DialogTests

    Private Shared Function OpenOther(Main As AppMainForm, Item As String) As Form
        CType(Main.MainMenuStrip.Items.Item("miOther"), ToolStripMenuItem).DropDownItems.Item(Item).PerformClick()
        Return Main.MdiChildren.Last()
    End Function

    ''' <summary>
    ''' Sets the reference system in the settings, the next one when no index is given, and
    ''' confirms it. Returns the index it replaced.
    ''' </summary>
    Private Shared Function SetReferenceSystem(Main As AppMainForm, Optional Index As Integer = -1) As Integer
        Dim Settings = OpenOther(Main, "miSettings")
        Dim RefSys = TerrestrialTests.Find(Of ComboBox)(Settings, "cbxSystem")
        Dim Stored = RefSys.SelectedIndex
        RefSys.SelectedIndex = If(Index < 0, (Stored + 1) Mod RefSys.Items.Count, Index)
        ' A language must be chosen; the stored one is empty when the program never started here.
        Dim Languages = TerrestrialTests.Find(Of ComboBox)(Settings, "cbxLanguages")
        If Languages.SelectedIndex < 0 Then Languages.SelectedIndex = 0
        TerrestrialTests.Find(Of Button)(Settings, "btnOK").PerformClick()
        Return Stored
    End Function

    <Fact>
    Public Sub ChangedReferenceSystemClearsTheOpenFix()
        Using Main As New AppMainForm()
            Dim Fix = TerrestrialTests.Find(Of ccLabel)(TerrestrialTests.OpenResectionWithFix(Main), "lblFix")
            Assert.NotEmpty(Fix.Text)
            Dim Stored = SetReferenceSystem(Main)
            Try
                Assert.Empty(Fix.Text)
            Finally
                ' Back to the stored system, which the other tests and later runs start from.
                SetReferenceSystem(Main, Stored)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SettingsKeepASavedLanguageThatNoItemMatches()
        Dim Settings = NavTools.My.GlobalVariables.Settings
        Dim Stored = Settings.DefaultLanguageName
        Settings.DefaultLanguageName = "xx-XX"
        Try
            Using Main As New AppMainForm()
                Main.Show()
                Dim Form = OpenOther(Main, "miSettings")
                TerrestrialTests.Find(Of Button)(Form, "btnOK").PerformClick()
                Assert.True(Form.IsDisposed)
                Assert.Equal("xx-XX", Settings.DefaultLanguageName)
            End Using
        Finally
            Settings.DefaultLanguageName = Stored
            Settings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub LicenceShowsTheTextThatLicenseFileNameNames()
        Using Main As New AppMainForm()
            Main.Show()
            Dim Resources = Global.NavTools.My.Resources.Resources.ResourceManager
            Dim Licence = Resources.GetString(Global.NavTools.My.Resources.Resources.LicenseFileName)
            Assert.NotEmpty(Licence)
            Assert.Equal(Licence, TerrestrialTests.Find(Of TextBox)(OpenOther(Main, "miLizenz"), "txtDocument").Text)
        End Using
    End Sub

End Class
