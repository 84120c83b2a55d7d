''' <summary>
''' Clicking Meteo in the main window's Other menu must open a MeteoForm as its one MDI child.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensAMenuEntryAsChildWindow()
        Using Main As New AppMainForm()
            Dim Other = CType(Main.MainMenuStrip.Items.Item("miOther"), ToolStripMenuItem)
            Other.DropDownItems.Item("miMeteo").PerformClick()
            ' Single fails on zero or several children, so any other window opening also fails the
            ' test.
            Assert.IsType(Of MeteoForm)(Main.MdiChildren.Single())
        End Using
    End Sub

End Class
