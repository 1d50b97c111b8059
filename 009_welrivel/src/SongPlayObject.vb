' Wraps one shared ABAX ActiveX sound control so that several player objects can each drive their
' own sound, identified by the number held in SoundNum. Every instance joins the shared Objects
' collection and hooks the control's events. A PlayDone or PlayTimeRemaining event is routed by
' its sound number through FindObject to the matching instance, which either records the time left
' and calls its Tick delegate, or resets itself and calls Done. ABAX2 must be assigned before the
' first instance is created, because the constructor starts the sound device through it. Valid
' fills the shared reg collection from the control's registration properties, and Registration
' reads from it.
Imports AxABAXLib.AxABAX
Imports System.IO

Public Enum PlayModeEnum
    Undefined = -1
    AutoPlay = 0
    PlayStop = 1
    PlayLoop = 2
End Enum

Public Enum SongPlayState
    Empty
    Playing
    Paused
    Ready
End Enum

Public Class SongPlayObject
    Public Delegate Sub Tick()
    Public Delegate Sub Done()


    ''' <summary>
    ''' Shared by every instance; setters and commands reach the device only while this object holds
    ''' a non-zero sound number.
    ''' </summary>
    Public Shared ABAX2 As AxABAXLib.AxABAX = Nothing

    Private Shared Objects As Collection = New Collection() ' Collection of SongPlayObjects
    ''' <summary>
    ''' Set once the device starts; Kill clears it so the next constructor starts the device again.
    ''' </summary>
    Public Shared Initialized As Boolean = 0

    Private mSoundNum As Integer = 0
    Private mLength As Long
    Private mPlaying, mPaused, mReady As Boolean
    Private mState As SongPlayState
    Private mVolume As Integer
    Private mSpeed As Integer
    Private mPitchAdjust As Integer
    Private mPitchBend As Integer
    Private mPitchDelta As Integer
    Private mPitch As Integer
    Private mEQ As String
    Protected TickTime As Integer
    Private mPlayProgress As Integer

    Public PlayMode As PlayModeEnum = PlayModeEnum.Undefined
    Private SongStart As Date = Date.Now()

    Dim mTick As Tick 'Must declare these as module level variables before initializing
    Dim mDone As Done 'Otherwise they will go out of scope and disappear while ABAX still calles them

    Public FadeOutDuration As Integer = 0
    Public FadeInDuration As Integer = 0
    Public FadeOverlap As Integer = 0
    Public FadeDelayStart As Integer = 0
    Public ID As Integer = 0
    Public trackLabel As Label 'allow sp to update label directly

    ''' <summary>
    ''' Each instance adds its own handlers to the shared control, but those handlers act on the
    ''' object FindObject returns for the event's sound number, not necessarily on Me. ID is the
    ''' 1-based position in Objects right after the add.
    ''' </summary>
    Public Sub New(ByVal _Tick As Tick, ByVal _Done As Done)
        init() 'Initializes pass level variables

        Call CreateABAX()
        AddHandler ABAX2.PlayDone, AddressOf ABAX2_PlayDone
        AddHandler ABAX2.PlayFadeCompleted, AddressOf ABAX2_PlayFadeCompleted
        AddHandler ABAX2.PlayTimeRemaining, AddressOf ABAX2_PlayTimeRemaining

        Objects.Add(Me)
        ID = Objects.Count()

        mTick = _Tick
        mDone = _Done
    End Sub
    Private Sub CreateABAX()

        If Not Initialized Then

            Dim iDevice As Integer

            ' iDevice is 0 here, so the retry branch below, which needs a device above 0, is
            ' skipped and a failed start goes straight to DoShutDown.
            iDevice = Val(0)

            If StartOCX(iDevice) Then
                Initialized = True
            ElseIf iDevice > 0 AndAlso StartOCX(0) Then
                Log("Sound device failed to intialize, retrying device 0", LogLevels.Severe)
                Initialized = True
            Else
                frmMain.DoShutDown()
            End If

        End If

    End Sub
    Private Function StartOCX(ByVal iDevice As Integer)
        Dim initflags As Integer = 1024
        Dim iChannels As Integer ' 4 = four channel mode (4 stereo pairs), 1 = mono
        ' With iChannels fixed at 4, the Select always takes Case Else and initflags stays 1024;
        ' 2048 is sent only for the mono value 1.
        iChannels = 4
        Select Case iChannels
            Case 1
                initflags = 2048
            Case Else
                initflags = 1024
        End Select
        Dim bCall As Boolean
        bCall = ABAX2.SoundInit(iDevice, initflags, iChannels)
        Return bCall
    End Function
    Public Shared Function GetDeviceDescription(ByVal index As Integer) As String
        Dim desc As String = ABAX2.GetDeviceDescription(index)
        Return desc
    End Function
    Public Shared Sub Kill()
        If Initialized Then
            ' Errors from the control are logged rather than rethrown, so Initialized is still
            ' cleared.
            Try
                ABAX2.SoundKill()
            Catch ex As Exception
                Log(ex, LogLevels.Severe)
            End Try
            Initialized = False
        End If
    End Sub
    ''' <summary>
    ''' Returns the first registered object holding the sound number, or Nothing; an object that has
    ''' reset SoundNum to 0 is no longer found for a real sound.
    ''' </summary>
    Private Shared Function FindObject(ByVal soundnum As Integer) As SongPlayObject
        For Each o As SongPlayObject In Objects
            If o.SoundNum = soundnum Then
                Return o
            End If
        Next
        Return Nothing
    End Function

    Private Sub ABAX2_PlayFadeCompleted(ByVal sender As System.Object, ByVal e As AxABAXLib._DABAXEvents_PlayFadeCompletedEvent)
        ' Discards the faded sound by the event's number without looking up an owner, so sounds
        ' already detached by StopPlay are still released.
        ABAX2.Discard(e.wParam)
    End Sub
    Private Sub ABAX2_PlayDone(ByVal sender As System.Object, ByVal e As AxABAXLib._DABAXEvents_PlayDoneEvent)
        Dim o As SongPlayObject = FindObject(e.wParam)
        If o Is Nothing Then
            DebugLog.Print("Play Done on Soundnum " & e.wParam & " No associated play object")
            Log("Play Done on Soundnum " & e.wParam & " No associated play object", LogLevels.Debug)
            Exit Sub
        End If
        DebugLog.Print("Play Done on Soundnum " & e.wParam & " on Player Object " & o.ID)
        ' Cleared before looping, so a late event for the old number finds no owner.
        o.SoundNum = 0

        If o.PlayMode = PlayModeEnum.PlayLoop Then
            o.Play()
        Else
            o.SoundNum = 0
            o.mState = SongPlayState.Ready
            o.mDone.Invoke()
        End If
    End Sub
    Private Sub ABAX2_PlayTimeRemaining(ByVal sender As System.Object, ByVal e As AxABAXLib._DABAXEvents_PlayTimeRemainingEvent)
        Dim o As SongPlayObject = FindObject(e.wParam)
        If o Is Nothing Then
            DebugLog.Print("Play Time Reamianing on Soundnum " & e.wParam & " No associated play object")
            Log("Play Time Reamianing on Soundnum " & e.wParam & " No associated play object", LogLevels.Debug)
            Exit Sub
        End If
        ' lParam becomes the time left, which TimeRemaining, TimeElapsed and TimePercent read.
        o.TickTime = e.lParam
        o.mTick.Invoke()
    End Sub

    ''' <summary>
    ''' Detaching the sound number makes a later PlayDone for it take the no-owner branch, so Done
    ''' is not called.
    ''' </summary>
    Public Sub IgnorePlayDone()
        SoundNum = 0
    End Sub

    Public ReadOnly Property TimeElapsed As Integer
        Get
            ' mLength is divided by 1000 to match TickTime's units; for example, mLength 200000
            ' and TickTime 50 give 150.
            Return mLength / 1000 - TickTime
        End Get
    End Property

    Public ReadOnly Property TimeRemaining As Integer
        Get
            Return TickTime
        End Get
    End Property

    Public Property PlayPosition As Integer
        Get
            Return TickTime
        End Get
        Set(ByVal value As Integer)
            If mSoundNum > 0 Then
                ' The control's success flag is not used.
                Dim ok As Boolean = ABAX2.SetPlayPosition(mSoundNum, value, 1)
            End If
        End Set
    End Property

    Public ReadOnly Property TimePercent As Integer
        Get
            Dim ii As Integer
            Try
                ' For example, TickTime 50 and mLength 200000 give 100 - 25 = 75. When mLength is
                ' 0, the Double division yields infinity or NaN, and converting that to Integer
                ' throws OverflowException, so the result is 0.
                ii = Int(100 - ((TickTime * 1000) / mLength * 100))
            Catch ex As OverflowException
                ii = 0
            End Try
            Return ii
        End Get
    End Property

    ''' <summary>
    ''' Baselines: volume and speed 100, and pitch 1000 with no adjustment; SoundNum 0 marks the
    ''' object as holding no sound.
    ''' </summary>
    Public Sub init()
        mSoundNum = 0
        mState = SongPlayState.Empty
        mLength = 0
        TickTime = 0
        mVolume = 100
        mSpeed = 100
        mPitchAdjust = 0
        mPitchBend = 0
        mPitchDelta = 0
        mPitch = 1000
        mPlayProgress = 0
    End Sub
    ''' <summary>
    ''' A positive FadeOutDuration passes 0, 0 as the last two arguments; otherwise 100, 100 are
    ''' passed along with the zero or negative duration.
    ''' </summary>
    Public Sub SetFadeOut()
        If SoundNum > 0 Then
            If FadeOutDuration > 0 Then
                ABAX2.SetFadeOut(SoundNum, FadeOutDuration, FadeOutDuration, 0, 0)
            Else
                ABAX2.SetFadeOut(SoundNum, FadeOutDuration, FadeOutDuration, 100, 100)
            End If
        End If
    End Sub

    Public ReadOnly Property State As SongPlayState
        Get
            Return mState
        End Get
    End Property

    Public Property SoundNum As Integer
        Get
            Return mSoundNum
        End Get
        Set(ByVal value As Integer)
            mSoundNum = value
            Log("Sound num changing to " & value, LogLevels.Debug)
        End Set
    End Property

    Public Property Volume As Integer
        Get
            Return mVolume
        End Get
        Set(ByVal value As Integer)
            mVolume = value
            If mSoundNum > 0 Then
                ABAX2.SetVolume(mSoundNum, mVolume, mVolume)
            End If
        End Set
    End Property

    Public ReadOnly Property Length As Integer
        Get
            Return mLength
        End Get
    End Property
    Public ReadOnly Property Title As String
        Get
            Debug.Print("Need to get real songtitle for visual")
            Return "..."
        End Get
    End Property
    Public Property PitchAdjust As Integer
        Get
            Return mPitchAdjust
        End Get
        Set(ByVal value As Integer)
            mPitchAdjust = value
        End Set
    End Property
    Public Property PitchBend As Integer
        Get
            Return mPitchBend
        End Get
        Set(ByVal value As Integer)
            mPitchBend = value
        End Set
    End Property
    ''' <summary>
    ''' Reading returns PitchAdjust plus PitchBend, while writing stores mPitchDelta and sends 1000
    ''' plus the value to the control; for example, writing 25 sends pitch 1025, and reading still
    ''' returns the sum.
    ''' </summary>
    Public Property PitchDelta As Integer
        Get
            Return mPitchAdjust + mPitchBend
        End Get
        Set(ByVal value As Integer)
            mPitchDelta = value
            mPitch = 1000 + mPitchDelta
            If mSoundNum > 0 Then
                ABAX2.SetPitch(mSoundNum, mPitch)
            End If
        End Set
    End Property
    Public Property Speed As Integer
        Get
            Return mSpeed
        End Get
        Set(ByVal value As Integer)
            mSpeed = value
            If mSoundNum > 0 Then
                ABAX2.SetSpeed(mSoundNum, value)
            End If
        End Set
    End Property

    Public ReadOnly Property VisualPitchB As String
        Get
            Dim s As String
            ' For an Integer this test means zero or above. The value is shown in tenths with one
            ' decimal: 25 gives "+2.5"; 20 gives "+2", and then ".0" is added for "+2.0"; -15
            ' gives "-1.5"; 0 gives "+0.0".
            If mPitchBend > -0.1 Then ' Plus or Zero
                s = "+" & mPitchBend / 10
            Else ' Minus
                s = mPitchBend / 10
            End If
            If mPitchBend Mod 10 = 0 Then
                s &= ".0"
            End If
            Return s
        End Get
    End Property
    Public ReadOnly Property VisualPitchT As String
        Get
            Dim s As String
            ' Same tenths formatting as VisualPitchB, applied to the stored mPitchDelta rather
            ' than to the PitchDelta sum.
            If mPitchDelta > -0.1 Then ' Plus or Zero
                s = "+" & mPitchDelta / 10
            Else ' Minus
                s = mPitchDelta / 10
            End If
            If mPitchDelta Mod 10 = 0 Then
                s &= ".0"
            End If
            Return s
        End Get
    End Property

    Public ReadOnly Property EQ As String
        Get
            Return mEQ
        End Get
    End Property

    Public ReadOnly Property FullPath As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property FileName As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property VisualTime As String
        Get
            If mLength > 0 Then
                ' The control is passed the length in seconds.
                Return ABAX2.VisualTime(mLength / 1000)
            Else
                Return "0:00"
            End If
        End Get
    End Property

    Public Sub FadeOut()
        ABAX2.PlayFadeOut(mSoundNum, FadeOutDuration, 100)
    End Sub

    Public ReadOnly Property OKToPlayFade As Boolean
        Get
            ' For example, FadeOverlap 5 with 4 left on a non-looping sound gives True; a
            ' FadeOverlap of 0 always gives False.
            Return FadeOverlap > 0 And TimeRemaining <= FadeOverlap And Me.PlayMode <> PlayModeEnum.PlayLoop
        End Get
    End Property

    Public Sub Play()
    End Sub

    Public Sub Pause()
        ' Sound numbers below 10 are ignored here and in StopPlay, while the property setters act
        ' on any number above 0.
        If mSoundNum < 10 Then
            Exit Sub
        End If
        If mState = SongPlayState.Paused Then
            ABAX2.ResumeSound(mSoundNum)
            mState = SongPlayState.Playing
        Else
            ABAX2.PauseSound(mSoundNum)
            mState = SongPlayState.Paused
        End If
    End Sub

    Public Sub StopPlay()
        Log("Stopping " & SoundNum, LogLevels.Debug)
        If SoundNum < 10 Then
            Exit Sub
        End If
        ' A paused sound is discarded at once rather than faded.
        If FadeOutDuration > 0 And State <> SongPlayState.Paused Then
            ABAX2.PlayFadeOut(mSoundNum, FadeOutDuration, 100)
        Else 'no fade then just stop it
            ABAX2.Discard(mSoundNum)
        End If
        ' Detaching now leaves the fade's completion to the discard in ABAX2_PlayFadeCompleted
        ' rather than to this object.
        SoundNum = 0
        mState = SongPlayState.Ready
    End Sub

    Public Shared Function Valid() As String
        ' The registration file at this fixed path must exist, even though the values are read
        ' from the control's RegProperties.
        Dim RegFile As String = My.Computer.FileSystem.CombinePath("C:\AMPS_47", "Registration.txt")
        Try
            Dim f As FileInfo = New FileInfo(RegFile)
            If Not f.Exists Then
                Return "Could not open the Registration file."
            End If

            If ABAX2.CheckSecurity Then
                ' Splitting on CR alone leaves a line feed at the start of each following row; the
                ' control-character check below strips it.
                Dim props As String() = ABAX2.RegProperties().Split(CChar(vbCr))
                ' reg is replaced before the checks, so Registration exposes these values even
                ' when Valid later returns an error.
                reg = New Collection()
                Dim row As String
                Dim pos As Integer
                Dim prop As String
                Dim value As String
                For Each row In props
                    If Not row.StartsWith("#") And row.Length > 0 Then
                        If (Char.IsControl(row.ToCharArray()(0))) Then
                            row = row.Substring(1)
                        End If
                        pos = row.IndexOf("=")
                        ' Only the first "=" splits the row, so values may contain "="; rows with
                        ' an empty key are skipped. A repeated key makes Collection.Add throw,
                        ' which ends in the outer Catch.
                        If pos > 0 Then
                            prop = row.Substring(0, pos)
                            value = row.Substring(pos + 1)
                            reg.Add(value, prop)
                        End If
                    End If
                Next
                If Not reg.Contains("Expires") Then
                    Return "Could not locate Expiration Date"
                End If

                ' Colons escaped as "\:" are restored before parsing.
                Dim Expiration As Date = Date.Parse(reg("Expires").ToString.Replace("\:", ":"))
                If Date.Compare(Date.Now, Expiration) > 0 Then
                    Return "License has expired."
                End If

                If reg.Contains("Name") Then
                    sValidName = reg("Name").ToString
                End If

                Dim machine As MachineID = New MachineID
                If Not machine.Verify(reg) Then
                    Return machine.ErrorString
                End If

                ' A blocked key also deletes the registration file, so the next call fails at the
                ' existence check.
                If IsBlocked(CStr(reg("LicenseKey"))) Then
                    f.Delete()
                    Return "License has expired"
                End If
                ' Nothing means the license passed; any other return value is a message for the
                ' user.
                Return Nothing
            Else
                Return "The Registration file could not be read."
            End If

        Catch ex As Exception
            Log(ex, LogLevels.Severe)
            Return "Error loading registration." & vbCrLf & ex.Message
        End Try
    End Function
    Private Shared reg As Collection = Nothing

    ''' <summary>
    ''' Only the listed keys are returned; any other key, a missing value, or a Valid that has not
    ''' yet run yields "".
    ''' </summary>
    Public Shared ReadOnly Property Registration(ByVal Key As String) As String
        Get
            If reg Is Nothing Then
                Return ""
            End If
            Select Case Key
                Case "Name", "Email", "LicenseKey", "LicenseType", "Description", "ActivationKey", "Expires"
                    If reg.Contains(Key) Then
                        Return reg(Key)
                    End If
            End Select
            Return ""
        End Get
    End Property


    Public Sub RecordPlay(Optional ByVal SetHistory As Boolean = True)
    End Sub
End Class
