' Keeps one shared, in-memory slot each for a position, an index correction and a variation,
' separate from the system clipboard. Copy methods and setters fill a slot, and the
' Is...InClipboard checks report whether it is filled. Reading a value through its property
' empties the slot, so each stored value is pasted once. Storing or reading plays a short
' background sound unless Sound is False.
Imports System.Drawing.Printing
Imports System.Windows.Forms.ComponentModel.Com2Interop

Public NotInheritable Class AppClipboard

    'Attributes
    Private Shared m_MemoryPosition As PositionMemory
    Private Shared m_MemoryVariation As Double?
    Private Shared m_MemoryIndexCorr As Double?

    'Properties
    Public Shared Property Position(Optional Sound As Boolean = True) As PositionMemory
        Get
            ' Requires a stored position, so check IsPositionInClipboard first: on an empty slot,
            ' reading Name throws. The caller gets a fresh copy and the slot is cleared.
            Dim p = New PositionMemory() With {
                .Name = m_MemoryPosition.Name,
                .Lat = m_MemoryPosition.Lat,
                .Lon = m_MemoryPosition.Lon
            }

            m_MemoryPosition = Nothing
            If Sound Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return p
        End Get
        Set(value As PositionMemory)
            ' Nothing leaves the stored position as it is; otherwise the fields are copied so
            ' later edits to value do not reach the slot.
            If value Is Nothing Then Exit Property
            m_MemoryPosition = New PositionMemory() With {.Name = value.Name, .Lat = value.Lat, .Lon = value.Lon}
            If Sound Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        End Set
    End Property
    Public Shared Property IndexCorr(Optional Sound As Boolean = True) As Double?
        Get
            ' Value throws when nothing is stored, so check IsIndexCorrInClipboard first.
            Dim result = m_MemoryIndexCorr.Value
            m_MemoryIndexCorr = Nothing
            If Sound Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return result
        End Get
        Set(value As Double?)
            ' Assigning Nothing empties the slot without a sound.
            m_MemoryIndexCorr = value
            If Sound AndAlso value.HasValue Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        End Set
    End Property
    Public Shared Property Variation(Optional Sound As Boolean = True) As Double?
        Get
            ' Returns Nothing on an empty slot instead of throwing, yet still plays the sound.
            Dim result = m_MemoryVariation
            m_MemoryVariation = Nothing
            If Sound Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
            Return result
        End Get
        Set(value As Double?)
            m_MemoryVariation = value
            If Sound AndAlso value.HasValue Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
        End Set
    End Property

    'Methods ReadOnly
    Public Shared ReadOnly Property IsPositionInClipboard As Boolean
        Get
            Return m_MemoryPosition IsNot Nothing
        End Get
    End Property
    Public Shared ReadOnly Property IsIndexCorrInClipboard As Boolean
        Get
            Return m_MemoryIndexCorr IsNot Nothing
        End Get
    End Property
    Public Shared ReadOnly Property IsVariationInClipboard As Boolean
        Get
            Return m_MemoryVariation IsNot Nothing
        End Get
    End Property

    'Methods 
    Public Shared Sub CopyPositionFromMTB(LatMTB As ccLatBox, LonMTB As ccLonBox, Optional Name As String = "", Optional Sound As Boolean = True)
        ' Both boxes must hold a value; otherwise the previous position stays stored.
        If LatMTB.Lat Is Nothing OrElse LonMTB.Lon Is Nothing Then Exit Sub
        m_MemoryPosition = New PositionMemory() With {.Name = Name, .Lat = LatMTB.Lat.Value, .Lon = LonMTB.Lon.Value}
        If Sound Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub
    Public Shared Sub CopyIndexCorrFromMTB(ByVal MTB As ccNumBox, Optional Sound As Boolean = True)
        If MTB.Number Is Nothing Then Exit Sub
        m_MemoryIndexCorr = MTB.Number
        If Sound Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub
    Public Shared Sub CopyVariationFromMTB(VariationMTB As ccVarBox, Optional Sound As Boolean = True)
        'Checking the input error instead of checking if nothing to avoid the method to be executed when deleting the form (when the other funcs would throw an exception)
        If VariationMTB.IsInputError Then Exit Sub
        m_MemoryVariation = VariationMTB.Var
        If Sound Then My.Computer.Audio.Play(My.Resources.WinBalloon, AudioPlayMode.Background)
    End Sub
    Public Shared Function ClipboardToString() As String
        Dim strb = String.Empty

        ' Only filled slots are listed, one per line; the variation line has no trailing break.
        If m_MemoryPosition IsNot Nothing Then strb &= m_MemoryPosition.ToString & vbNewLine
        ' The format has positive, negative and zero sections with a minute mark: 1.2 gives +1.2´,
        ' -0.5 gives -0.5´ and 0 gives ±0.0´.
        If m_MemoryIndexCorr IsNot Nothing Then strb &= "Ib: " & m_MemoryIndexCorr.Value.ToString("+0.0´;-0.0´;±0.0´") & vbNewLine
        If m_MemoryVariation IsNot Nothing Then strb &= "Mw: " & m_MemoryVariation.Value.ToString

        ' When nothing is stored the result is the single empty message; otherwise a header line
        ' comes first.
        If strb = String.Empty Then strb = "AppClipboard is empty." Else strb = "AppClipboard" & vbNewLine & strb
        Return strb

    End Function

End Class
