' Holds an ordered list of waypoints and provides toggling sorts, duplicate removal and renaming,
' duplicate lookup, per-leg course and distance calculation, and file import and export. Sorting
' keeps one sort state per key in private fields, so a repeated call on the same key flips the
' order by reversing the list. XmlSerialize either writes the list itself in the UTF-16 .ntwpt
' format or converts it into GPX or KML object trees first. XmlDeserialize reads those formats,
' treating .xml as GPX, and turns GPX points, KML points and line or ring vertices into waypoints.
' When a .ntwpt file fails to load, it may rewrite the file through UpgradeWaypointFile and then
' retry once; errors and empty imports are shown in InfoForm windows rather than thrown.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml.Serialization

''' <summary>
''' Because the class derives from List(Of Waypoint), XmlSerializer treats it as a collection and
''' writes only the items, so the sort-state fields are never stored in .ntwpt files.
''' </summary>
<Serializable()>
Public Class WaypointList
  Inherits List(Of Waypoint)

  Public Sub New()
    'needed for serialization
  End Sub

  ''' <summary>
  ''' The base List constructor copies the elements of the given list into this one, and every sort
  ''' state starts at None.
  ''' </summary>
  Public Sub New(WaypointList As List(Of Waypoint))
    MyBase.New(WaypointList)
  End Sub

#Region " Sort list"
  ''' <summary>
  ''' Returns the order now in effect for the chosen key. The first call on a key sorts ascending,
  ''' and each further call on the same key reverses the list and flips the state. Choosing a
  ''' different key resets the other three keys, so going back to an earlier key sorts afresh. An
  ''' unknown key changes nothing and returns None.
  ''' </summary>
  Public Function ListSort(ListSortBy As SortBy) As SortOrder
    Select Case ListSortBy
      Case SortBy.Name
        Select Case m_SortOrderName
          Case SortOrder.None
            ' String.Compare uses the current culture. List.Sort is not stable, so waypoints with
            ' equal names may change their relative order.
            Sort(Function(Item1, Item2) String.Compare(Item1.ToStringName(), Item2.ToStringName()))
            m_SortOrderName = SortOrder.Ascending
          Case SortOrder.Ascending
            ' Reversing gives descending order only if the list has not changed since the last
            ' sort; callers should use ResetAllSortOrders after editing the list so that the next
            ' call sorts again.
            Reverse()
            m_SortOrderName = SortOrder.Descending
          Case SortOrder.Descending
            Reverse()
            m_SortOrderName = SortOrder.Ascending
        End Select
        m_SortOrderType = SortOrder.None
        m_SortOrderLat = SortOrder.None
        m_SortOrderLon = SortOrder.None
        Return m_SortOrderName
      Case SortBy.Type
        Select Case m_SortOrderType
          Case SortOrder.None
            Sort(Function(Item1, Item2) String.Compare(Item1.ToStringType(), Item2.ToStringType()))
            m_SortOrderType = SortOrder.Ascending
          Case SortOrder.Ascending
            Reverse()
            m_SortOrderType = SortOrder.Descending
          Case SortOrder.Descending
            Reverse()
            m_SortOrderType = SortOrder.Ascending
        End Select
        m_SortOrderName = SortOrder.None
        m_SortOrderLat = SortOrder.None
        m_SortOrderLon = SortOrder.None
        Return m_SortOrderType
      Case SortBy.Lat
        Select Case m_SortOrderLat
          Case SortOrder.None
            ' Nothing entries compare lowest, so they end up first in ascending order and last
            ' after a reverse.
            Sort(Function(Item1, Item2)
                   If Item1 Is Nothing AndAlso Item2 Is Nothing Then Return 0
                   If Item1 Is Nothing Then Return -1
                   If Item2 Is Nothing Then Return 1
                   Return Item1.Position.Lat.CompareTo(Item2.Position.Lat)
                 End Function)
            m_SortOrderLat = SortOrder.Ascending
          Case SortOrder.Ascending
            Reverse()
            m_SortOrderLat = SortOrder.Descending
          Case SortOrder.Descending
            Reverse()
            m_SortOrderLat = SortOrder.Ascending
        End Select
        m_SortOrderName = SortOrder.None
        m_SortOrderType = SortOrder.None
        m_SortOrderLon = SortOrder.None
        Return m_SortOrderLat
      Case SortBy.Lon
        Select Case m_SortOrderLon
          Case SortOrder.None
            Sort(Function(Item1, Item2)
                   If Item1 Is Nothing AndAlso Item2 Is Nothing Then Return 0
                   If Item1 Is Nothing Then Return -1
                   If Item2 Is Nothing Then Return 1
                   Return Item1.Position.Lon.CompareTo(Item2.Position.Lon)
                 End Function)
            m_SortOrderLon = SortOrder.Ascending
          Case SortOrder.Ascending
            Reverse()
            m_SortOrderLon = SortOrder.Descending
          Case SortOrder.Descending
            Reverse()
            m_SortOrderLon = SortOrder.Ascending
        End Select
        m_SortOrderName = SortOrder.None
        m_SortOrderType = SortOrder.None
        m_SortOrderLat = SortOrder.None
        Return m_SortOrderLon
      Case Else
        Return SortOrder.None
    End Select
  End Function

  ''' <summary>
  ''' Forces the next ListSort call on any key to do a real ascending sort instead of a reverse.
  ''' </summary>
  Public Sub ResetAllSortOrders()
    m_SortOrderName = SortOrder.None
    m_SortOrderType = SortOrder.None
    m_SortOrderLat = SortOrder.None
    m_SortOrderLon = SortOrder.None
  End Sub
#End Region

#Region " Delete/rename duplicates"
  ''' <summary>
  ''' Distinct keeps the first occurrence of each group of equal waypoints under the comparer and
  ''' preserves list order. ToList copies the result before Clear runs; without that copy the lazy
  ''' query would read the already emptied list.
  ''' </summary>
  Public Sub DeleteDuplicates()
    Dim NewList As New WaypointList(Me.Distinct(New WaypointEqualityComparerNameTypePos()).ToList())
    Clear()
    NewList.ForEach(Sub(item) Add(item))
  End Sub

  Public Sub RenameDuplicates()
    ' Groups items by a base name, with their original indexes kept. A trailing "#" plus two
    ' characters is stripped, so "Buoy#01" (length 7, last "#" at index 4 = 7 - 3) and "Buoy" (no
    ' "#", LastIndexOf gives -1) both group under "Buoy".
    Dim NewList = Me.Select(Function(x, i) New With {.Value = x.Name.Substring(0, If(x.Name.Length > 2 AndAlso x.Name.LastIndexOf("#"c) = x.Name.Length - 3, x.Name.LastIndexOf("#"c), x.Name.Length)), .Index = i}).GroupBy(Function(y) y.Value)

    Dim Counter As Integer
    For Each gp In NewList
      ' Only base names that occur more than once are renamed. Counting starts again at 1 for each
      ' group and follows list order, so the two items above become "Buoy#01" and "Buoy#02". A
      ' name that occurs once keeps any suffix it already has.
      If gp.Count > 1 Then
        Counter = 0
        For Each GrpItem In gp
          Dim NewWaypoint As Waypoint = Me(GrpItem.Index)
          Counter += 1
          NewWaypoint.Name = GrpItem.Value & "#" & Counter.ToString("00")
          ' Writes the changed waypoint back at its original index, so list order is unchanged.
          Me(GrpItem.Index) = NewWaypoint
        Next GrpItem
      End If
    Next gp

  End Sub
#End Region

#Region " Look for an item in the list"
  Public Function ItemExitsByNameTypePos(WptItem As Waypoint) As Boolean
    ' Returns True when any element equals WptItem under this comparer; an empty list gives False.
    Return Me.Contains(WptItem, New WaypointEqualityComparerNameTypePos())
  End Function

  Public Function ItemExitsByAllProps(WptItem As Waypoint) As Boolean
    Return Me.Contains(WptItem, New WaypointEqualityComparerAllProps())
  End Function
#End Region

  ''' <summary>
  ''' For each adjacent pair, stores on the first item the course and distance from a Track built
  ''' between the two positions. With three waypoints, items 0 and 1 are updated and the last keeps
  ''' its previous values; lists with fewer than two items are left untouched.
  ''' </summary>
  Public Sub ReCalc()
    For i As Integer = 0 To Me.Count - 2 Step 1
      Dim CalcTrack As New Track(Me(i).Position, Me(i + 1).Position)
      Me(i).COG2NextWaypoint = CalcTrack.COG
      Me(i).DOG2NextWaypoint = CalcTrack.DOG
    Next i
  End Sub

#Region " Serialization"
  ''' <summary>
  ''' Serielaize the waypoint list into a xml file
  ''' </summary>
  ''' <param name="XmlFileName">Full Path to the file</param>
  Public Function XmlSerialize(XmlFileName As String) As Boolean
    Dim ser As XmlSerializer
    Dim GpxFile As GpxType = Nothing
    Dim KmlFile As KmlType = Nothing

    ' The format is chosen by the file name's ending, and the check is case-sensitive. The
    ' serializer and the object tree are prepared here, before any file is opened.
    If XmlFileName.EndsWith(".ntwpt") Then
      ser = New XmlSerializer(GetType(WaypointList))
    ElseIf XmlFileName.EndsWith(".kml") OrElse XmlFileName.EndsWith(".kmz") Then
      ser = New XmlSerializer(GetType(KmlType))

      ' KML export carries only name, remarks and position, one Placemark per waypoint; the
      ' waypoint type is not written.
      KmlFile = New KmlType()
      Dim doc As New Document() With {
        .Placemarks = New List(Of Placemark)
      }

      For Each Waypoint As Waypoint In Me
        Dim Pm As New Placemark()
        Pm.Name = Waypoint.Name
        Pm.Description = Waypoint.Remarks
        Dim KmlPos As New KmlPosition With {
          .Latitude = Waypoint.Position.Lat,
          .Longitude = Waypoint.Position.Lon
        }
        Pm.Point = KmlPos
        doc.Placemarks.Add(Pm)
      Next
      KmlFile.Document = doc

    ElseIf XmlFileName.EndsWith(".gpx") Then
      ser = New XmlSerializer(GetType(GpxType))
      ' Each waypoint becomes a GPX wpt with the fixed symbol "Waypoint". The array grows by one
      ' per item through ReDim Preserve, and it stays Nothing for an empty list.
      GpxFile = New GpxType() With {
        .creator = "NavTools"
      }
      Dim wptnr As Integer
      For Each Waypoint As Waypoint In Me
        Dim GpxWpt As New wptType With {
          .Latitude = Waypoint.Position.Lat,
          .Longitude = Waypoint.Position.Lon,
          .name = Waypoint.Name,
          .desc = Waypoint.Remarks,
          .sym = "Waypoint"
        }
        ReDim Preserve GpxFile.wpt(wptnr)
        GpxFile.wpt(wptnr) = GpxWpt
        wptnr += 1
      Next
    Else
      ' An unsupported ending returns False without touching the disk and without a message.
      Return False
    End If

    Try
      ' Save the list
      If XmlFileName.EndsWith(".ntwpt") Then
        ' The native format is written as UTF-16, and Deserialize reads .ntwpt back with the same
        ' encoding.
        Using writer As New StreamWriter(XmlFileName, False, Encoding.Unicode)
          ser.Serialize(writer, Me)
        End Using
      ElseIf XmlFileName.EndsWith(".gpx") Then
        Using writer As New StreamWriter(XmlFileName, False, Encoding.UTF8)
          ser.Serialize(writer, GpxFile)
        End Using
      ElseIf XmlFileName.EndsWith(".kml") Then
        Using writer As New StreamWriter(XmlFileName, False, Encoding.UTF8)
          ser.Serialize(writer, KmlFile)
        End Using
      Else
        Try
          ' The archive is opened or created in place. Any existing doc.kml entry is deleted
          ' before a new deflated doc.kml is added, so repeated saves replace the entry instead of
          ' adding copies.
          Using ZipArchivToWrite As ZipArchive = ZipArchive.OpenOnFile(XmlFileName, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None, False)
            ZipArchivToWrite.DeleteFile("doc.kml")
            Using KmlWriter As Stream = ZipArchivToWrite.AddFile("doc.kml", ZipArchive.CompressionMethod.Deflated, ZipArchive.DeflateOption.Normal).GetStream(FileMode.OpenOrCreate, FileAccess.ReadWrite)
              ser.Serialize(KmlWriter, KmlFile)
            End Using
          End Using
        Catch ex As Exception
          Dim MessageStr As String = XmlFileName & vbNewLine & My.Resources.ZipCorruptedFile
          Dim InfoWin As New InfoForm(AppMainForm, Nothing, "NavTools", MessageStr, True, InfoForm.IconType.ErrorIcon)
          InfoWin.Show()
          Return False
        End Try
      End If
    Catch ex As Exception
      Dim MessageStr As String = My.Resources.WaypointWriteError & vbNewLine & ex.Message & vbNewLine & vbNewLine & XmlFileName
      Dim InfoWin As New InfoForm(AppMainForm, Nothing, "NavTools", MessageStr, True, InfoForm.IconType.ErrorIcon)
      InfoWin.Show()
      Return False
    End Try
    Return True
  End Function

  ''' <summary>
  ''' Deserielaize the waypoint list from a xml file
  ''' </summary>
  ''' <param name="XmlFileName">Full Path to the file with .xml extension</param>
  Public Shared Function XmlDeserialize(XmlFileName As String, Optional IsRecursiveCall As Boolean = False) As WaypointList
    ' Names with other endings return an empty list silently, without the empty-file notice.
    If Not (XmlFileName.EndsWith(".ntwpt") OrElse XmlFileName.EndsWith(".gpx") OrElse XmlFileName.EndsWith(".xml") OrElse XmlFileName.EndsWith(".kml") OrElse XmlFileName.EndsWith(".kmz")) Then
      Return New WaypointList
    End If

    Dim DeserializedWaypointList As New WaypointList
    ' A single counter is shared by all sections, so generated names continue across them. Two
    ' unnamed wpt entries and then one unnamed trkpt become WP 1, WP 2 and WP 3, with the resource
    ' prefix in place of "WP".
    Dim UnnamedWaypointCounter As Integer

    Try
      If XmlFileName.EndsWith(".ntwpt") Then
        DeserializedWaypointList = Deserialize(Of WaypointList)(XmlFileName)
      ElseIf XmlFileName.EndsWith(".gpx") OrElse XmlFileName.EndsWith(".xml") Then
        Dim GpxFile As New GpxType
        GpxFile = Deserialize(Of GpxType)(XmlFileName)
        If Not GpxFile.wpt Is Nothing Then
          For Each GpxWaypoint As wptType In GpxFile.wpt
            ' A name longer than 40 characters is cut to its first 39, and a description longer
            ' than 500 is cut to 499. A 45-character name therefore keeps 39 characters, while a
            ' 40-character name stays whole.
            If String.IsNullOrEmpty(GpxWaypoint.name) Then
              UnnamedWaypointCounter += 1
              GpxWaypoint.name = My.Resources.WP & " " & UnnamedWaypointCounter.ToString
            ElseIf GpxWaypoint.name.Length > 40 Then
              GpxWaypoint.name = GpxWaypoint.name.Substring(0, 39)
            End If
            If GpxWaypoint.desc.Length > 500 Then
              GpxWaypoint.desc = GpxWaypoint.desc.Substring(0, 499)
            End If
            ' Every imported point gets the type OtherWaypoint, because GPX type information is
            ' not mapped.
            DeserializedWaypointList.Add(New Waypoint(GpxWaypoint.name, Waypoint.TypeOfWaypoint.OtherWaypoint, New Position(GpxWaypoint.Latitude, GpxWaypoint.Longitude), GpxWaypoint.desc))
            GpxWaypoint = Nothing
          Next
        End If
        ' Route points and then track points are appended after the plain waypoints, with the same
        ' naming and truncation rules.
        If Not GpxFile.rte Is Nothing Then
          For Each Rout As rteType In GpxFile.rte
            If Not Rout.rtept Is Nothing Then
              For Each GpxWaypoint As wptType In Rout.rtept
                If String.IsNullOrEmpty(GpxWaypoint.name) Then
                  UnnamedWaypointCounter += 1
                  GpxWaypoint.name = My.Resources.WP & " " & UnnamedWaypointCounter.ToString
                ElseIf GpxWaypoint.name.Length > 40 Then
                  GpxWaypoint.name = GpxWaypoint.name.Substring(0, 39)
                End If
                If GpxWaypoint.desc.Length > 500 Then
                  GpxWaypoint.desc = GpxWaypoint.desc.Substring(0, 499)
                End If
                DeserializedWaypointList.Add(New Waypoint(GpxWaypoint.name, Waypoint.TypeOfWaypoint.OtherWaypoint, New Position(GpxWaypoint.Latitude, GpxWaypoint.Longitude), GpxWaypoint.desc))
                GpxWaypoint = Nothing
              Next
            End If
          Next
        End If
        If Not GpxFile.trk Is Nothing Then
          For Each Track As trkType In GpxFile.trk
            If Not Track.trkseg Is Nothing Then
              For Each TrackSeg As trksegType In Track.trkseg
                If Not TrackSeg.trkpt Is Nothing Then
                  For Each GpxWaypoint As wptType In TrackSeg.trkpt
                    If String.IsNullOrEmpty(GpxWaypoint.name) Then
                      UnnamedWaypointCounter += 1
                      GpxWaypoint.name = My.Resources.WP & " " & UnnamedWaypointCounter.ToString
                    ElseIf GpxWaypoint.name.Length > 40 Then
                      GpxWaypoint.name = GpxWaypoint.name.Substring(0, 39)
                    End If
                    If GpxWaypoint.desc.Length > 500 Then
                      GpxWaypoint.desc = GpxWaypoint.desc.Substring(0, 499)
                    End If
                    DeserializedWaypointList.Add(New Waypoint(GpxWaypoint.name, Waypoint.TypeOfWaypoint.OtherWaypoint, New Position(GpxWaypoint.Latitude, GpxWaypoint.Longitude), GpxWaypoint.desc))
                    GpxWaypoint = Nothing
                  Next
                End If
              Next
            End If
          Next
        End If
      ElseIf XmlFileName.EndsWith(".kml") OrElse XmlFileName.EndsWith(".kmz") Then
        Dim KmlFile As New KmlType
        If XmlFileName.EndsWith(".kmz") Then
          ' ExtractKml returns Nothing for an unreadable archive or one without a .kml entry. The
          ' user is told, and the empty list is returned without the empty-file notice.
          KmlFile = ExtractKml(XmlFileName)
          If KmlFile Is Nothing Then
            Dim MsgStr As String = XmlFileName & vbNewLine & My.Resources.ZipCorruptedFile
            Dim InfoWin As New InfoForm(AppMainForm, Nothing, "NavTools", MsgStr, True, InfoForm.IconType.ErrorIcon)
            InfoWin.Show()
            Return DeserializedWaypointList
          End If
        Else
          KmlFile = Deserialize(Of KmlType)(XmlFileName)
        End If

        For Each Placemark As Placemark In KmlFile.ListOfAllPlacemarks
          Dim PlacemarkMod As Placemark = Placemark
          If Not Placemark.Point Is Nothing Then
            If String.IsNullOrEmpty(PlacemarkMod.Name) Then
              UnnamedWaypointCounter += 1
              PlacemarkMod.Name = My.Resources.WP & " " & UnnamedWaypointCounter.ToString
            ElseIf PlacemarkMod.Name.Length > 40 Then
              PlacemarkMod.Name = PlacemarkMod.Name.Substring(0, 39)
            End If
            If PlacemarkMod.Description.Length > 500 Then
              PlacemarkMod.Description = PlacemarkMod.Description.Substring(0, 499)
            End If
            DeserializedWaypointList.Add(New Waypoint(PlacemarkMod.Name, Waypoint.TypeOfWaypoint.OtherWaypoint, New Position(PlacemarkMod.Point.Latitude, PlacemarkMod.Point.Longitude), PlacemarkMod.Description))
          ElseIf Not Placemark.LineString Is Nothing Then
            Dim PmRemarks As String = PlacemarkMod.Name & vbNewLine & PlacemarkMod.Description
            If PmRemarks.Length > 500 Then
              PmRemarks = PmRemarks.Substring(0, 499)
            End If
            For Each KmlPos In PlacemarkMod.LineString.Points
              UnnamedWaypointCounter += 1
              PlacemarkMod.Name = My.Resources.WP & " " & UnnamedWaypointCounter.ToString
              DeserializedWaypointList.Add(New Waypoint(PlacemarkMod.Name, Waypoint.TypeOfWaypoint.OtherWaypoint, New Position(KmlPos.Latitude, KmlPos.Longitude), PmRemarks))
            Next
          ElseIf Not Placemark.LinearRing Is Nothing Then
            Dim PmRemarks As String = PlacemarkMod.Name & vbNewLine & PlacemarkMod.Description
            If PmRemarks.Length > 500 Then
              PmRemarks = PmRemarks.Substring(0, 499)
            End If
            For Each KmlPos In PlacemarkMod.LinearRing.Points
              UnnamedWaypointCounter += 1
              PlacemarkMod.Name = My.Resources.WP & " " & UnnamedWaypointCounter.ToString
              DeserializedWaypointList.Add(New Waypoint(PlacemarkMod.Name, Waypoint.TypeOfWaypoint.OtherWaypoint, New Position(KmlPos.Latitude, KmlPos.Longitude), PmRemarks))
            Next
          End If
          PlacemarkMod = Nothing
        Next
      End If
      ' An import that finds no points still returns the empty list, but only after showing an
      ' information window.
      If DeserializedWaypointList.Count = 0 Then
        Dim MessageStr As String = XmlFileName & vbNewLine & My.Resources.WaypointEmptyFile
        Dim InfoWin As New InfoForm(AppMainForm, Nothing, "NavTools", MessageStr, True, InfoForm.IconType.InfoIcon)
        InfoWin.Show()
      End If

      Return DeserializedWaypointList
    Catch ex As Exception
      ' The upgrade is tried only for .ntwpt files, on a first call, and when the application
      ' version is at least 1.2. For example, 1.1 and 0.9 fail the check, while 1.2 and 2.0 pass.
      ' If the rewrite succeeds, the call repeats with IsRecursiveCall True, so a second failure
      ' shows the error instead of upgrading again.
      If Not IsRecursiveCall AndAlso XmlFileName.EndsWith(".ntwpt") AndAlso My.Application.Info.Version.Major > 0 AndAlso (My.Application.Info.Version.Major > 1 OrElse My.Application.Info.Version.Minor > 1) AndAlso UpgradeWaypointFile(XmlFileName) Then
        DeserializedWaypointList = XmlDeserialize(XmlFileName, True)
        Return DeserializedWaypointList
      Else
        Dim MessageStr As String = My.Resources.WaypointReadError & vbNewLine & ex.Message & vbNewLine & vbNewLine & XmlFileName
        Dim InfoWin As New InfoForm(AppMainForm, Nothing, "NavTools", MessageStr, True, InfoForm.IconType.ErrorIcon)
        InfoWin.Show()
        Return New WaypointList
      End If
    End Try
  End Function

  Private Shared Function Deserialize(Of T)(XmlPath As String) As T
    Dim ser As XmlSerializer
    ' GPX files whose root has no namespace would not match the serializer's root mapping, so the
    ' root is overridden to a plain "gpx" element. This reads the file once to inspect it and
    ' again to deserialize it.
    If XmlPath.EndsWith(".gpx") OrElse XmlPath.EndsWith(".xml") Then
      Dim doc = System.Xml.Linq.XDocument.Load(XmlPath)
      If doc.Root.GetDefaultNamespace() = System.Xml.Linq.XNamespace.None Then
        Dim [overrides] = New XmlAttributeOverrides()
        [overrides].Add(GetType(T), New XmlAttributes() With {
          .XmlRoot = New XmlRootAttribute("gpx")
        })
        ser = New XmlSerializer(GetType(T), [overrides])
      Else
        ser = New XmlSerializer(GetType(T))
      End If
    Else
      ser = New XmlSerializer(GetType(T))
    End If

    Dim reader As StreamReader
    If XmlPath.EndsWith(".ntwpt") Then
      reader = New StreamReader(XmlPath, Encoding.Unicode)
    Else
      reader = New StreamReader(XmlPath, Encoding.UTF8)
    End If
    Dim retValue As Object
    Try
      retValue = ser.Deserialize(reader)
    Finally
      ' The reader is closed even when deserialization throws, so the file stays unlocked for an
      ' upgrade rewrite that may follow.
      If reader IsNot Nothing Then reader.Close()
    End Try
    Return DirectCast(retValue, T)
  End Function

  Private Shared Function ExtractKml(KmzPath As String) As KmlType
    Dim ContainedKml As KmlType = Nothing

    Try
      ' Open the KMZ file as a zip archive
      Using archive As System.IO.Compression.ZipArchive = System.IO.Compression.ZipFile.OpenRead(KmzPath)
        ' Only the first entry whose name ends in .kml, matched without regard to case, is read.
        ' Any exception is swallowed, and the caller sees Nothing.
        For Each entry As System.IO.Compression.ZipArchiveEntry In archive.Entries
          If entry.FullName.EndsWith(".kml", StringComparison.OrdinalIgnoreCase) Then
            ' Extract and read the KML file content
            Using stream As Stream = entry.Open()
              Dim serializer As New XmlSerializer(GetType(KmlType))
              ContainedKml = DirectCast(serializer.Deserialize(stream), KmlType)
              Exit For
            End Using
          End If
        Next
      End Using
    Catch
    End Try

    Return ContainedKml
  End Function
#End Region

#Region " Upgrade waypoint file"

  ''' <summary>
  ''' Converts an older .ntwpt file in place and returns True only when reading, backing up and
  ''' rewriting all succeed. A failure at any step returns False, and the original file is
  ''' overwritten only after the backup copy exists.
  ''' </summary>
  Private Shared Function UpgradeWaypointFile(FileName As String) As Boolean
    Dim WaypointTypeDict As New Dictionary(Of String, Integer) From {
         {"Sonstiger_Wegepunkt", 0},
         {"Ankerplatz", 1},
         {"Ansteuerung", 2},
         {"Bake", 3},
         {"Brücke", 4},
         {"Kardinaltonne", 5},
         {"Einzelgefahrtonne", 6},
         {"Grosstonne", 7},
         {"Ansteuerungstonne", 8},
         {"Landmarke", 9},
         {"Leuchtturm", 10},
         {"Lateraltonne", 11},
         {"Schleuse", 12},
         {"Leuchtfeuer", 13},
         {"Mitte_Schiffahrtsweg", 14},
         {"Plattform", 15},
         {"Routenpunkt", 16},
         {"Spezialtonne", 17}
       }

    Dim sr As StreamReader = Nothing 'opens the file for reading
    Dim ReadLine As String
    Dim WriteIn As New System.Text.StringBuilder

    'Read the file
    Try
      sr = New StreamReader(FileName)
      ' The first line is lowercased and its "utf-8" becomes "utf-16", so the declaration matches
      ' the UTF-16 encoding used for the rewrite. An empty file makes ReadLine return Nothing,
      ' which ends in False.
      WriteIn.Append(sr.ReadLine.ToLower.Replace("utf-8", "utf-16"))
      Do While sr.Peek() >= 0
        ReadLine = sr.ReadLine()
        If ReadLine.Contains("<Type>") Then
          ' Assumes the element fits on one line. For "    <Type>Bake</Type>", the start index is
          ' just past the first ">" and the end index is the last "<", giving the code "Bake". The
          ' prefix up to "<Type" plus "ID>3</TypeID>" then gives "    <TypeID>3</TypeID>".
          Dim BracketStart As Integer = ReadLine.IndexOf(">"c) + 1
          Dim BracketEnd As Integer = ReadLine.LastIndexOf("<"c)
          Dim WaypointTypeCode As String = ReadLine.Substring(BracketStart, BracketEnd - BracketStart)
          Dim WaypointTypeValue As Integer
          ' A type name not in the dictionary leaves the value at 0, so it maps like the first
          ' entry.
          WaypointTypeDict.TryGetValue(WaypointTypeCode, WaypointTypeValue)
          WriteIn.Append(vbNewLine & ReadLine.Substring(0, BracketStart - 1) & "ID>" & WaypointTypeValue.ToString & "</TypeID>")
        ElseIf Not (ReadLine.Contains("<LatStr>") Or ReadLine.Contains("<LonStr>")) Then
          WriteIn.Append(vbNewLine & ReadLine)
        End If
      Loop
    Catch ex As Exception
      Return False
    Finally
      If sr IsNot Nothing Then sr.Close()
    End Try

    Try
      Dim ActWptFile As New FileInfo(FileName)
      Dim BackupFile As New FileInfo(FileName & ".backup")

      ' FileInfo.Delete does nothing when the file does not exist, so a first upgrade succeeds. A
      ' previous backup is replaced, and the new one is marked hidden in addition to the source
      ' file's attributes.
      BackupFile.Delete()
      ActWptFile.CopyTo(BackupFile.FullName)
      BackupFile.Attributes = ActWptFile.Attributes Or System.IO.FileAttributes.Hidden
    Catch ex As Exception
      Return False
    End Try

    Dim sw As StreamWriter = Nothing
    Try
      sw = New StreamWriter(FileName, False, Encoding.Unicode)
      sw.Write(WriteIn)
      sw.Flush()
    Catch ex As Exception
      Return False
    Finally
      If sw IsNot Nothing Then sw.Close()
    End Try
    Return True
  End Function
#End Region

  ''' <summary>
  ''' Sort state per key, changed only by ListSort and ResetAllSortOrders. After any ListSort call,
  ''' at most one of the four is not None.
  ''' </summary>
  Private m_SortOrderName As SortOrder = SortOrder.None
  Private m_SortOrderType As SortOrder = SortOrder.None
  Private m_SortOrderLat As SortOrder = SortOrder.None
  Private m_SortOrderLon As SortOrder = SortOrder.None

  ''' <summary>
  ''' Each Display attribute names a resource key in My.Resources, so the shown text of a sort key
  ''' comes from the localized resources.
  ''' </summary>
  Public Enum SortBy
    <System.ComponentModel.DataAnnotations.Display(Description:="Name", ResourceType:=GetType(My.Resources.Resources))> Name
    <System.ComponentModel.DataAnnotations.Display(Description:="Type", ResourceType:=GetType(My.Resources.Resources))> Type
    <System.ComponentModel.DataAnnotations.Display(Description:="Lat", ResourceType:=GetType(My.Resources.Resources))> Lat
    <System.ComponentModel.DataAnnotations.Display(Description:="Lon", ResourceType:=GetType(My.Resources.Resources))> Lon
  End Enum

End Class
