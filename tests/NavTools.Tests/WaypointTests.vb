Imports System.IO

''' <summary>
''' Waypoint files in the four formats, the list window renumbering and sorting them, and the list
''' printing.
''' </summary>
Public Class WaypointTests

    ''' <summary>
    ''' Multiplying by this turns degrees into the radians that Position holds; dividing turns
    ''' radians back into degrees, as the KML test does before it compares latitudes.
    ''' </summary>
    Private Const Deg As Double = Math.PI / 180

    Private Shared Function List(ParamArray Names() As String) As WaypointList
        Dim Result As New WaypointList
        For i = 0 To Names.Length - 1
            ' Each entry gets the next type value, starting at 1, and its own position: latitude
            ' 54 + i/7 degrees and longitude -7.5 + i degrees, so i = 1 gives about 54.142857° N,
            ' 6.5° W and "Remark 1".
            Result.Add(New Waypoint(Names(i), CType(i + 1, Waypoint.TypeOfWaypoint), New Position((54 + i / 7) * Deg, (-7.5 + i) * Deg), "Remark " & i))
        Next
        Return Result
    End Function

    ''' <summary>
    ''' A random name in the temp folder keeps the tests apart, and the extension alone decides
    ''' which format XmlSerialize writes and XmlDeserialize reads.
    ''' </summary>
    Private Shared Function TempFile(Extension As String) As String
        Return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & Extension)
    End Function

    <Fact>
    Public Sub FilesKeepNamesAndPositionsInAllFourFormats()
        Dim Saved = List("Helgoland", "Cuxhaven")
        ' The same two waypoints go through each format in turn, and each file is deleted as soon
        ' as it has been read back.
        For Each Extension In {".ntwpt", ".gpx", ".kml", ".kmz"}
            Dim FileName = TempFile(Extension)
            Assert.True(Saved.XmlSerialize(FileName))
            Dim Loaded = WaypointList.XmlDeserialize(FileName)
            File.Delete(FileName)
            Assert.Equal(Saved.Count, Loaded.Count)
            For i = 0 To Saved.Count - 1
                Assert.Equal(Saved(i).Name, Loaded(i).Name)
                ' Positions are compared in radians to nine decimal places, which allows for
                ' rounding when a format writes the coordinates as text.
                Assert.Equal(Saved(i).Position.Lat, Loaded(i).Position.Lat, 9)
                Assert.Equal(Saved(i).Position.Lon, Loaded(i).Position.Lon, 9)
                ' GPX and KML carry no waypoint type: those come back as other waypoints.
                Assert.Equal(If(Extension = ".ntwpt", Saved(i).Type, Waypoint.TypeOfWaypoint.OtherWaypoint), Loaded(i).Type)
            Next
        Next
    End Sub

    <Fact>
    Public Sub ListWindowRenumbersAndSorts()
        Dim WP = NavTools.My.Resources.WP
        Dim FileName = TempFile(".ntwpt")
        ' Only the first and third names are expected to get numbers; Helgoland has no prefix, and
        ' the last name is expected to stay as it is.
        List(WP & " 7", "Helgoland", WP & "#3", WP & " 12345678").XmlSerialize(FileName)
        Using Main = CurrentTests.ProgramMainWindow()
            Main.Show()
            ' As the main window opens a dropped file.
            Dim f As New WaypointListForm(FileName) With {.MdiParent = Main}
            f.Show()
            ' The controls are looked up by name, so a renamed control in the form's designer
            ' breaks these lookups.
            Dim Lvw = CType(f.Controls("lvwWaypoints"), ListView)
            ' Only "WP" names shorter than ten characters are numbered, in list order.
            CType(f.Controls("btnRenum"), Button).PerformClick()
            ' Renumbering asks first in an MDI child; Single also checks that exactly one question
            ' form is open, and the recursive Find reaches the OK button inside nested containers.
            CType(Main.MdiChildren.OfType(Of QuestionForm)().Single().Controls.Find("btnOK", True)(0), Button).PerformClick()
            Assert.Equal({WP & " 001", "Helgoland", WP & " 002", WP & " 12345678"}, Lvw.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text))
            ' A click on the Name column sorts ascending, a second click turns the order round.
            Dim ColumnClick = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            ' The protected OnColumnClick is invoked by reflection so that the ColumnClick event
            ' fires as it would on a user click, and SortBy.Name doubles as the index of the Name
            ' column.
            ColumnClick.Invoke(Lvw, {New ColumnClickEventArgs(WaypointList.SortBy.Name)})
            Assert.Equal({"Helgoland", WP & " 001", WP & " 002", WP & " 12345678"}, Lvw.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text))
            ColumnClick.Invoke(Lvw, {New ColumnClickEventArgs(WaypointList.SortBy.Name)})
            ' In descending order the name that came last in ascending order now heads the list.
            Assert.Equal(WP & " 12345678", Lvw.Items(0).Text)
        End Using
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub RouteViewFollowsDraggedRowsAndTheMapDeletingEveryPoint()
        Dim FileName = TempFile(".ntwpt")
        List("Alpha", "Bravo", "Charlie").XmlSerialize(FileName)
        Using Main = CurrentTests.ProgramMainWindow()
            Main.Show()
            Dim f As New WaypointListForm(FileName) With {.MdiParent = Main}
            f.Show()
            Dim Lvw = CType(f.Controls("lvwWaypoints"), ListView)
            ' With the route box checked, column 3 shows each row's leg, and a row with no leg
            ' shows "-".
            CType(f.Controls("chkRoute"), CheckBox).Checked = True
            ' Charlie dropped on Alpha, with the map closed: Bravo is now last and has no leg.
            Lvw.Items(2).Selected = True
            ' The drop point lies 5 by 3 pixels inside the first row and is turned into screen
            ' coordinates, as DragEventArgs expects.
            Dim Drop = Lvw.PointToScreen(Lvw.Items(0).Bounds.Location + New Size(5, 3))
            GetType(ListView).GetMethod("OnDragDrop", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(Lvw, {New DragEventArgs(Nothing, 0, Drop.X, Drop.Y, DragDropEffects.Move, DragDropEffects.Move)})
            Assert.Equal({"Charlie", "Alpha", "Bravo"}, Lvw.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text))
            ' After the move the first row has a leg to the next row, but the last row has none.
            Assert.NotEqual("-", Lvw.Items(0).SubItems(3).Text.Trim())
            Assert.Equal("-", Lvw.Items(2).SubItems(3).Text.Trim())
            ' The map may delete every point, the last one too.
            For i = 2 To 0 Step -1
                ' Each "DEL" from the map removes the row at that index; going from the highest
                ' index down keeps the lower indices valid until the list is empty.
                f.ModifyWaypointList = Tuple.Create("DEL", i, New Position(0, 0))
            Next
            Assert.Equal(0, Lvw.Items.Count)
        End Using
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub EditChangesTheRowThatWasSelectedWhenEditingBegan()
        Dim FileName = TempFile(".ntwpt")
        List("Alpha", "Bravo").XmlSerialize(FileName)
        Using Main = CurrentTests.ProgramMainWindow()
            Main.Show()
            Dim f As New WaypointListForm(FileName) With {.MdiParent = Main}
            f.Show()
            Dim Lvw = CType(f.Controls("lvwWaypoints"), ListView)
            ' The first row is selected before editing begins, and the selection is cleared before
            ' OK, so the result shows that the edit goes to the row chosen at the start.
            Lvw.Items(0).Selected = True
            CType(f.Controls("btnEdit"), Button).PerformClick()
            Dim Edit = Main.MdiChildren.OfType(Of WaypointEditForm)().Single()
            Edit.Controls.Find("txtName", True)(0).Text = "Zulu"
            ' The list stays usable while editing: a click beside the rows clears the selection.
            Lvw.SelectedIndices.Clear()
            CType(Edit.Controls.Find("btnOK", True)(0), Button).PerformClick()
            Assert.Equal({"Zulu", "Bravo"}, Lvw.Items.Cast(Of ListViewItem).Select(Function(Item) Item.Text))
        End Using
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub TwoCharacterNamesAreNumberedToo()
        ' The two equal names get running two-digit numbers, while a name that already ends in a
        ' #-number is left alone.
        Dim Waypoints = List("A1", "A1", "Buoy#07")
        Waypoints.RenameDuplicates()
        Assert.Equal({"A1#01", "A1#02", "Buoy#07"}, Waypoints.Select(Function(w) w.Name))
    End Sub

    <Fact>
    Public Sub KmlLineGivesOneWaypointForEachTupleWhateverWhiteSpaceSeparatesThem()
        Dim FileName = TempFile(".kml")
        ' In KML each tuple is longitude, latitude, altitude; the file has two lines of two tuples
        ' each, one split by a space and one by newlines and indents, then a single point.
        File.WriteAllText(FileName, "<kml xmlns=""http://www.opengis.net/kml/2.2""><Document>" &
            "<Placemark><name>A</name><LineString><coordinates>8.0,54.0,0 8.5,54.5,0</coordinates></LineString></Placemark>" &
            "<Placemark><name>B</name><LineString><coordinates>" & vbLf & "    9.0,55.0,0" & vbLf & "    9.5,55.5,0" & vbLf & "  </coordinates></LineString></Placemark>" &
            "<Placemark><name>C</name><Point><coordinates>" & vbLf & "    10.0,56.0,0" & vbLf & "  </coordinates></Point></Placemark>" &
            "</Document></kml>")
        Dim Loaded = WaypointList.XmlDeserialize(FileName)
        File.Delete(FileName)
        ' Five waypoints are expected in document order, and rounding to six places hides small
        ' errors from the radian round trip.
        Assert.Equal({54.0, 54.5, 55.0, 55.5, 56.0}, Loaded.Select(Function(Wpt) Math.Round(Wpt.Position.Lat / Deg, 6)))
        ' The indented point keeps its longitude.
        Assert.Equal(10.0, Math.Round(Loaded.Last.Position.Lon / Deg, 6))
    End Sub

    <Fact>
    Public Sub ListPrintingLeavesThePageGraphicsToThePrintController()
        ' 827 by 1169 pixels is an A4 page measured in hundredths of an inch, the unit that the
        ' printing classes use.
        Using Lvw As New NavToolsLib.ccListViewPrint("Waypoints"), Page As New Bitmap(827, 1169), PageGraphics = Graphics.FromImage(Page)
            Lvw.Columns.Add("Name", 100)
            Lvw.Items.Add("Helgoland")
            Dim Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
            Lvw.GetType().GetMethod("OnBeginPrint", Flags).Invoke(Lvw, {Nothing, New Printing.PrintEventArgs()})
            ' The margin bounds sit one inch inside each edge of the page: 100 plus 627 leaves 100
            ' on the right, and 100 plus 969 leaves 100 at the bottom.
            Lvw.GetType().GetMethod("OnPrintPage", Flags).Invoke(Lvw, {Nothing, New Printing.PrintPageEventArgs(PageGraphics, New Rectangle(100, 100, 627, 969), New Rectangle(0, 0, 827, 1169), New Printing.PageSettings())})
            ' The controller ends the page with this Graphics: a disposed one throws here.
            PageGraphics.Clear(Color.White)
        End Using
    End Sub

End Class
