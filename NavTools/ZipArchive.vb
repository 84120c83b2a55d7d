Imports System.IO
Imports System.IO.Compression

''' <summary>
''' A zip file opened for update, in the form in which WaypointList writes doc.kml into a .kmz;
''' the work is done by System.IO.Compression.
''' </summary>
Public NotInheritable Class ZipArchive
    Implements IDisposable

    Public Enum CompressionMethod
        Stored
        Deflated
    End Enum

    Public Enum DeflateOption
        Normal
        Maximum
        Fast
        SuperFast
    End Enum

    Private ReadOnly m_Archive As Global.System.IO.Compression.ZipArchive

    Private Sub New(Archive As Global.System.IO.Compression.ZipArchive)
        m_Archive = Archive
    End Sub

    ''' <summary>
    ''' Opens or creates the file as a zip archive. Streaming is not used: entries are written when
    ''' the archive is disposed.
    ''' </summary>
    Public Shared Function OpenOnFile(Path As String, Mode As FileMode, Access As FileAccess, Share As FileShare, Streaming As Boolean) As ZipArchive
        Return New ZipArchive(New Global.System.IO.Compression.ZipArchive(New FileStream(Path, Mode, Access, Share), ZipArchiveMode.Update))
    End Function

    Public Sub DeleteFile(Name As String)
        Dim Entry As ZipArchiveEntry = m_Archive.GetEntry(Name)
        If Entry IsNot Nothing Then Entry.Delete()
    End Sub

    Public Function AddFile(Name As String, Method As CompressionMethod, DeflateOpt As DeflateOption) As ZipFileInfo
        Dim Level As CompressionLevel = CompressionLevel.Optimal
        If Method = CompressionMethod.Stored Then
            Level = CompressionLevel.NoCompression
        ElseIf DeflateOpt = DeflateOption.Fast OrElse DeflateOpt = DeflateOption.SuperFast Then
            Level = CompressionLevel.Fastest
        End If
        Return New ZipFileInfo(m_Archive.CreateEntry(Name, Level))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_Archive.Dispose()
    End Sub

    ''' <summary>
    ''' An entry of the archive.
    ''' </summary>
    Public NotInheritable Class ZipFileInfo

        Private ReadOnly m_Entry As ZipArchiveEntry

        Friend Sub New(Entry As ZipArchiveEntry)
            m_Entry = Entry
        End Sub

        Public Function GetStream(Mode As FileMode, Access As FileAccess) As Stream
            Return m_Entry.Open()
        End Function

    End Class

End Class
