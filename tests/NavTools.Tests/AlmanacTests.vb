Imports System.Drawing.Printing
Imports System.Reflection

''' <summary>
''' The nautical almanac, drawn by the window's own page routine onto A4 bitmaps: Mono's
''' PrintDocument.Print wants an installed printer even for a preview, the page routine does not.
''' </summary>
Public Class AlmanacTests

    Private Shared Function Find(Of T As Control)(Form As Form, Name As String) As T
        Return CType(Form.Controls.Find(Name, True)(0), T)
    End Function

    <Fact>
    Public Sub TwoDaysWithStarListAndCorrectionTables()
        Using Form As New AlmanacForm()
            Form.Show()
            Find(Of ccDateBox)(Form, "mtxtDatumAnfang").Date = New Date(2024, 6, 21)
            Find(Of ccDateBox)(Form, "mtxtDatumEnde").Date = New Date(2024, 6, 22)
            ' What PrintRoutine sets before printing: the first day, and no increment pages.
            GetType(AlmanacForm).GetField("m_PrintDate", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, New Date(2024, 6, 21))
            GetType(AlmanacForm).GetField("m_MinuteIndex", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Form, 60)
            Dim PrintPage = GetType(AlmanacForm).GetMethod("OnPrintPage", BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim Pages As Integer
            Dim MorePages As Boolean = True
            While MorePages
                Using Page As New Bitmap(827, 1169), PageGraphics = Graphics.FromImage(Page)
                    Dim e As New PrintPageEventArgs(PageGraphics, New Rectangle(50, 50, 727, 1099), New Rectangle(0, 0, 827, 1169), New PageSettings())
                    PrintPage.Invoke(Form, {Form, e})
                    Pages += 1
                    MorePages = e.HasMorePages
                End Using
            End While
            ' Title, two days, the star list, two sun and star and two moon correction pages, and
            ' the sight reduction form.
            Assert.Equal(9, Pages)
        End Using
        ' The first row of the sun's column on 21 June, 00 h UT: GHA 179° 32.8´ (apparent place
        ' against apparent sidereal time, the almanac's rule), as DrawSun computes and prints it.
        Dim ADaT As New AstroDateAndTime(New Date(2024, 6, 21))
        Assert.Equal("179 32.8", New EquCoord(AppConstants.Sun, ADaT.ET, ADaT.EpsAtET, ADaT.GAST).GrtStr)
    End Sub

End Class
