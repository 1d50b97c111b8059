Imports System.IO
Imports System.IO.MemoryMappedFiles
Imports System.Security.AccessControl
Imports System.Threading

Namespace AMPS4
''' <summary>
''' Shared-memory channel used to publish the current VMM playback position
''' from the player to another process on the same PC.
'''
''' Transport: a 64-byte named memory-mapped section plus a named auto-reset
''' event as an optional non-polling signal:
'''   * A writer never blocks on a reader.
'''   * An odd "Sequence" value marks a write in progress (seqlock); a reader
'''     retries until it sees an even value that is unchanged around the read.
'''   * The event is set after every write, so a reader may wait on it instead
'''     of polling.
'''
''' Layout (64 bytes). All fields are little-endian:
'''   offset  0  Int32  Version      (currently 1)
'''   offset  4  Int32  Sequence     (even = stable, odd = writer in progress)
'''   offset  8  Int64  SongId
'''   offset 16  Int64  PlayTimeMs   (VMM playback position of the current song)
'''   offset 24  Int32  State        (1=Play, 2=Pause, 3=Stop)
'''   offset 28  Int32  SpeedPercent
'''   offset 32  Int64  StampTimeMs  (0 = unknown)
'''   offset 40  Int32  StampSequence (sequence value when StampTimeMs was written)
'''   offset 44..63  reserved (zero)
'''
''' A reader that sees an even, unchanged sequence around its reads of the
''' payload gets a snapshot free of torn reads.
''' </summary>
Public NotInheritable Class VmmPositionChannel
    Implements IDisposable

    ' Local\ names are scoped to the current session.
    Public Const MapName As String = "Local\AMPS_VmmPosition"
    Public Const EventName As String = "Local\AMPS_VmmPositionEvent"

    Private Const Size As Integer = 64
    Private Const Version As Integer = 1

    ' State values published in the "State" field.
    Public Const StatePlay As Integer = 1
    Public Const StatePause As Integer = 2
    Public Const StateStop As Integer = 3

    Private ReadOnly _map As MemoryMappedFile
    Private ReadOnly _view As MemoryMappedViewAccessor
    Private ReadOnly _signal As EventWaitHandle

    ' Writer-owned sequence counter. The value in the section is odd while a
    ' write is in progress and even once the snapshot is stable. Only one writer
    ' is expected; with two players on the same PC the last write wins.
    Private _sequence As Integer

    ' SDDL: allow any authenticated user to open and write, while keeping full
    ' access for system and built-in administrators.
    ' AU = Authenticated Users, SY = Local System, BA = Builtin Administrators.
    Private Const Sddl As String = "D:(A;;GA;;;AU)(A;;GA;;;SY)(A;;GA;;;BA)"

    Public Sub New()
        Dim fsec = New MemoryMappedFileSecurity()
        fsec.SetSecurityDescriptorSddlForm(Sddl)
        ' The first process to open the name creates a zero-filled section of this size, and every
        ' later process maps the same memory. A fresh section therefore reads sequence 0.
        _map = MemoryMappedFile.CreateOrOpen(MapName, Size, MemoryMappedFileAccess.ReadWrite, MemoryMappedFileOptions.None, fsec, HandleInheritability.None)
        _view = _map.CreateViewAccessor(0, Size)

        Dim esec = New EventWaitHandleSecurity()
        esec.SetSecurityDescriptorSddlForm(Sddl)
        Dim createdNew As Boolean
        ' Starts unsignalled when this call creates the event. Opening an event that already
        ' exists keeps whatever state it is in.
        _signal = New EventWaitHandle(False, EventResetMode.AutoReset, EventName, createdNew, esec)

        ' The writer continues from the value already in the section, so a second channel never
        ' reuses a sequence. On a fresh section this is 0, and the first write publishes 1 and
        ' then 2.
        _sequence = _view.ReadInt32(4) ' Continue from the sequence already in the section.
    End Sub

    ''' <summary>Named auto-reset event, set after every write.</summary>
    Public ReadOnly Property Signal As WaitHandle
        Get
            Return _signal
        End Get
    End Property

    ''' <summary>Writes a new position snapshot.</summary>
    Public Sub Write(songId As Long, posMs As Long, state As Integer, speedPercent As Integer, Optional stamp As Long = 0)
        ' Normalize when an earlier write may have died between the odd and even
        ' half of the pair. A healthy writer can only observe an even sequence.
        If _sequence Mod 2 <> 0 Then _sequence += 1

        ' Begin lock: the observable sequence becomes odd while the payload may be
        ' torn. Readers retry until the final even sequence is stable.
        _sequence += 1
        _view.Write(4, _sequence)
        ' Keeps the odd sequence store ahead of every payload store, so a reader never sees new
        ' payload under the old even value.
        Thread.MemoryBarrier()

        _view.Write(0, Version)
        _view.Write(8, songId)
        _view.Write(16, posMs)
        _view.Write(24, state)
        _view.Write(28, speedPercent)
        _view.Write(32, stamp)
        ' Stores the even value the commit below will publish. For example, if 5 is written at
        ' offset 4, then 6 is written here and 6 is committed at offset 4. A reader keeps the
        ' stamp only when the two values match.
        _view.Write(40, _sequence + 1)

        ' Commit lock: make the stable even sequence observable only after every
        ' payload field, including the stamped sequence, is in place.
        Thread.MemoryBarrier()
        _sequence += 1
        _view.Write(4, _sequence)
        ' The event is auto-reset, so each Set releases at most one waiting thread. With several
        ' readers, only one of them wakes per write.
        _signal.Set()
    End Sub

    ''' <summary>
    ''' Reads a consistent snapshot (seqlock), trying up to five times. Returns
    ''' True when a stable snapshot with the expected version was read; then
    ''' <paramref name="sequence"/> holds its sequence, and the stamp is 0 unless
    ''' it was written for that same sequence.
    ''' </summary>
    Public Function TryRead(ByRef sequence As Integer, ByRef songId As Long, ByRef posMs As Long, ByRef state As Integer, ByRef speedPercent As Integer, ByRef stamp As Long) As Boolean
        Dim tries As Integer = 0
        While tries < 5
            Dim s1 As Integer = _view.ReadInt32(4)
            ' A sequence of 0 means nothing has been written yet, and an odd value means a write
            ' is in progress. Both cases yield the thread and use up one of the five tries.
            If s1 = 0 OrElse (s1 Mod 2) <> 0 Then
                Thread.Sleep(0)
            Else
                Thread.MemoryBarrier()
                Dim storedVersion As Integer = _view.ReadInt32(0)
                songId = _view.ReadInt64(8)
                posMs = _view.ReadInt64(16)
                state = _view.ReadInt32(24)
                speedPercent = _view.ReadInt32(28)
                Dim sampledStamp As Long = _view.ReadInt64(32)
                Dim stampSeq As Integer = _view.ReadInt32(40)
                Thread.MemoryBarrier()
                ' A changed sequence means the payload may be torn. The ByRef outputs may already
                ' hold those partial values when the function ends up returning False.
                If _view.ReadInt32(4) = s1 Then
                    ' A layout version mismatch fails at once, without using the remaining tries.
                    If storedVersion <> Version Then
                        Return False
                    End If
                    sequence = s1
                    stamp = If(stampSeq = s1, sampledStamp, 0)
                    Return True
                End If
            End If
            tries += 1
        End While
        Return False
    End Function

    Public Shared Function StateName(state As Integer) As String
        Select Case state
            Case StatePlay : Return "play"
            Case StatePause : Return "pause"
            Case StateStop : Return "stop"
            ' Any unknown state value maps to an empty string.
            Case Else : Return ""
        End Select
    End Function

    ''' <summary>The channel never deletes the named section. This object
    ''' only owns this process' handles.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The event and view handles are released before the mapping they belong to. The named
        ' objects live on while other processes still hold handles.
        _signal.Dispose()
        _view.Dispose()
        _map.Dispose()
    End Sub
End Class
End Namespace
