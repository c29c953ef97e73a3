' Plays looping background music and short sound effects through three separate mechanisms. PlayP
' hands a song's WAV bytes to SoundPlayer.PlayLooping, while PlayWav and PlayMp3 wrap an NAudio
' reader in BgStreamClass so that WaveOut rewinds to the start instead of ending. At most one
' SoundPlayer chain and one WaveOut chain are kept. Each new one is built only after the previous
' one is stopped and disposed, and NotNullSound and NotNull record whether a chain exists. Effects
' use winmm MCI: a resource is copied to a temporary .wav file, opened under an alias made of its
' name plus a channel number, and played, while CurrentFx remembers what is open on each channel.
Imports System.IO
Imports NAudio.Wave
Imports System.ComponentModel
Imports System.Media
Imports System.Runtime.InteropServices

Public Class BgMusicClass

    ''' <summary>
    ''' The name open on each MCI channel, indexed by channel number, where an empty entry means
    ''' there is nothing to close. Automatic rotation in PlayFx only reaches slots 0 to 49, but an
    ''' explicit channel can use any slot up to 100.
    ''' </summary>
    ReadOnly CurrentFx(100) As String
    Private SongData() As Byte
    Private BgSongData() As Byte
    Private BgSongStream As MemoryStream
    Private SongStream As MemoryStream
    Private SongReader As WaveFileReader
    Private MP3Reader As Mp3FileReader
    Private SongLoop As BgStreamClass
    Private SongOut As WaveOut
    ''' <summary>
    ''' Set to False once PlayWav or PlayMp3 has built a WaveOut chain, which makes the next such
    ''' call dispose the old chain first.
    ''' </summary>
    Private NotNull As Boolean = True
    ''' <summary>
    ''' Set to False once PlayP has created a SoundPlayer, which makes the next PlayP dispose it and
    ''' its stream first.
    ''' </summary>
    Private NotNullSound As Boolean = True
    Private Player As SoundPlayer
    Private CurrentSong As SongInfoClass
    ''' <summary>
    ''' The channel PlayFx used last. It is advanced before each automatic pick, so the first
    ''' automatic effect goes to channel 1.
    ''' </summary>
    Private FxChannel As Integer = 0
    Public BgIsPlaying As Boolean = False

    ''' <summary>
    ''' Sends an MCI command string. Every call in this class ignores the returned error code.
    ''' </summary>
    <DllImport("winmm.dll", EntryPoint:="mciSendString", CharSet:=CharSet.Unicode)>
    Friend Shared Function mciSendString(ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer
    End Function


    ''' <summary>
    ''' Output gain between 0 and 1, applied to SongOut. SetVolume never sets it below 0.01, and
    ''' DecreaseVolume never takes it below 0.1.
    ''' </summary>
    Public Property Volume As Single = 1

    Public Sub New()
        SetVolume(SettingsProvider.VolumeLevel)
    End Sub

    ''' <summary>
    ''' Song.Equals compares references, because SongInfoClass does not override Equals, so an
    ''' identical song in another instance restarts playback. Nothing happens when music is off or
    ''' when the same song is already playing.
    ''' </summary>
    Public Sub PlayP(Song As SongInfoClass)
        If SettingsProvider.MusicOn = False Then Exit Sub
        If CurrentSong Is Nothing OrElse Not (Song.Equals(CurrentSong)) OrElse BgIsPlaying = False Then
            ' StopN stops NAudio playback so that only the SoundPlayer track is heard.
            If BgIsPlaying Then StopN()
            If NotNullSound = False Then
                Player.Stop()
                Player.Dispose()
                If BgSongStream IsNot Nothing Then BgSongStream.Dispose()
                BgSongData = Nothing
            End If
            NotNullSound = False
            BgSongData = Song.Data
            BgSongStream = New MemoryStream(BgSongData)
            Player = New SoundPlayer(BgSongStream)
            Player.PlayLooping()
            BgIsPlaying = True
            CurrentSong = Song
        End If
    End Sub

    ''' <summary>
    ''' Clearing CurrentSong makes the next PlayP or PlayMp3 start fresh and leaves ResumeFromMute
    ''' nothing to resume. WaveOut is not touched here.
    ''' </summary>
    Public Sub StopP()
        If Player IsNot Nothing Then Player.Stop()
        CurrentSong = Nothing
        BgIsPlaying = False
    End Sub

    ''' <summary>
    ''' Loops a WAV song through WaveOut. It does not check MusicOn or compare with CurrentSong, and
    ''' it leaves CurrentSong and BgIsPlaying unchanged.
    ''' </summary>
    Public Sub PlayWav(Song As SongInfoClass)
        If NotNull = False Then
            ' The old chain is disposed from the output inward, so playback stops before the
            ' streams it reads from are released.
            SongOut.Stop()
            SongOut.Dispose()
            SongLoop.Dispose()
            If SongReader IsNot Nothing Then SongReader.Dispose()
            SongStream.Dispose()
            SongData = Nothing
        End If
        NotNull = False
        SongData = Song.Data
        SongStream = New MemoryStream(SongData)
        SongReader = New WaveFileReader(SongStream)
        SongLoop = New BgStreamClass(SongReader)
        SongOut = New WaveOut()
        SongOut.Init(SongLoop)
        SongOut.Volume = Volume
        SongOut.Play()
    End Sub

    Public Sub PlayMp3(Song As SongInfoClass)
        If SettingsProvider.MusicOn = False Then Exit Sub
        If CurrentSong Is Nothing OrElse Not (Song.Equals(CurrentSong)) OrElse BgIsPlaying = False Then
            If BgIsPlaying Then StopN()
            ' Stops any SoundPlayer track so that only one background song plays.
            If Player IsNot Nothing Then Player.Stop()
            If NotNull = False Then
                If SongOut IsNot Nothing Then
                    SongOut.Stop()
                    SongOut.Dispose()
                End If
                If SongLoop IsNot Nothing Then SongLoop.Dispose()
                If SongReader IsNot Nothing Then SongReader.Dispose()
                ' Both readers are disposed because the previous chain may have come from PlayWav
                ' or from PlayMp3.
                If MP3Reader IsNot Nothing Then MP3Reader.Dispose()
                If SongStream IsNot Nothing Then SongStream.Dispose()
                SongData = Nothing
            End If
            NotNull = False
            SongData = Song.Data
            SongStream = New MemoryStream(SongData)
            MP3Reader = New Mp3FileReader(SongStream)
            SongLoop = New BgStreamClass(MP3Reader)
            SongOut = New WaveOut()
            SongOut.Init(SongLoop)
            ' Applies the saved volume level to the new WaveOut. If music has been switched off
            ' since, this also runs StopP.
            SetVolume(SettingsProvider.VolumeLevel)
            CurrentSong = Song
            BgIsPlaying = True
            SongOut.Play()
        End If
    End Sub

    ''' <summary>
    ''' Only pauses the output device and keeps the chain and CurrentSong. A later PlayMp3 of the
    ''' same song therefore sees BgIsPlaying False and rebuilds the chain from the start.
    ''' </summary>
    Public Sub StopN()
        BgIsPlaying = False
        SongOut.Stop()
    End Sub

    Public Sub SetVolume(Level As Integer)
        ' The level is clamped to 1..100 and then divided by 100, so 250 gives 1.0 and 0 gives
        ' 0.01. When called from the constructor, no WaveOut exists yet, so one is created here.
        Volume = Math.Max(1, Math.Min(100, Level)) / 100
        If SongOut Is Nothing Then SongOut = New WaveOut()
        SongOut.Volume = Volume
        If SettingsProvider.MusicOn = False Then StopP()
    End Sub

    Public Sub ResumeFromMute()
        ' Always restarts through PlayMp3, even if the last song was started by PlayP.
        If CurrentSong IsNot Nothing Then PlayMp3(CurrentSong)
    End Sub

    Public Sub DecreaseVolume()
        ' Steps down by 0.1 with a floor of 0.1. For example, 0.15 becomes 0.1.
        Volume = Math.Max(0.1, Volume - 0.1)
        SongOut.Volume = Volume
    End Sub

    Public Sub IncreaseVolume()
        ' Steps up by 0.1 with a ceiling of 1.0.
        Volume = Math.Min(1.0, Volume + 0.1)
        SongOut.Volume = Volume
    End Sub

    Private Shared Sub Open(FileName As String, FileExt As String, Channel As Integer)
        Dim MyVal As Byte() = My.Resources.ResourceManager.GetObject(FileName)
        ' The resource bytes are written to the temporary folder only when the file is missing, so
        ' later calls reuse the existing file.
        If Not File.Exists(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & FileName & "." & FileExt) Then File.WriteAllBytes(My.Computer.FileSystem.SpecialDirectories.Temp & "\" & FileName & "." & FileExt, MyVal)
        ' The path is quoted to allow spaces. The alias is the name followed by the channel, for
        ' example boom on channel 3 becomes boom3.
        mciSendString("open """ & My.Computer.FileSystem.SpecialDirectories.Temp & "\" & FileName & "." & FileExt & """ alias " & FileName & Channel, 0, 0, 0)
    End Sub

    Private Shared Sub Play(FileName As String, repeat As Boolean, Channel As Integer)
        If repeat Then
            ' MCI's repeat flag restarts the sound whenever it ends.
            mciSendString("play " & FileName & Channel & " repeat", 0, 0, 0)
        Else
            mciSendString("play " & FileName & Channel, 0, 0, 0)
        End If
    End Sub

    Private Shared Sub Close(FileName As String, Channel As Integer)
        mciSendString("close " & FileName & Channel, 0, 0, 0)
    End Sub

    ''' <summary>
    ''' A Volume of 0 or 1 is multiplied by 1000 before it reaches MCI, so 1 gives 1000. Larger
    ''' values, such as the default 1000, are sent as they are.
    ''' </summary>
    Public Sub PlayFx(FileName As String, Optional Volume As Integer = 1000, Optional Channel As Integer = -1)
        ' Channel -1 takes the next of 50 rotating channels, so 49 is followed by 0. Any other
        ' value is used directly and also becomes the starting point for the next rotation.
        If Channel = -1 Then
            FxChannel = (FxChannel + 1) Mod 50
        Else
            FxChannel = Channel
        End If
        ' Closing whatever is still open on the channel cuts off an earlier effect there and frees
        ' its alias before reuse.
        If CurrentFx(FxChannel) <> "" Then Close(CurrentFx(FxChannel), FxChannel)
        CurrentFx(FxChannel) = ""
        ' With sound off, the channel is still cleared, so the effect simply does not play.
        If SettingsProvider.SoundOn Then
            Open(FileName, "wav", FxChannel)
            mciSendString("setaudio " & FileName & FxChannel & " volume to " & If(Volume <= 1, Volume * 1000, Volume), 0, 0, 0)
            Play(FileName, False, FxChannel)
            CurrentFx(FxChannel) = FileName
        End If
    End Sub

    Public Sub StopFx(Channel As Integer)
        ' The CurrentFx entry is kept, so the next PlayFx on this channel closes the alias again.
        Close(CurrentFx(Channel), Channel)
    End Sub


End Class

''' <summary>
''' Wraps a WaveStream and rewinds it to position 0 whenever it runs out, so WaveOut never reaches
''' an end while EnableLooping is True. Format, length and position are passed straight through to
''' the source.
''' </summary>
Public Class BgStreamClass
    Inherits WaveStream

    Private ReadOnly sourceStream As WaveStream

    Public Property EnableLooping As Boolean

    Public Sub New(srcStream As WaveStream)
        sourceStream = srcStream
        EnableLooping = True
    End Sub

    Public Overrides ReadOnly Property WaveFormat As WaveFormat
        Get
            Return sourceStream.WaveFormat
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Long
        Get
            Return sourceStream.Length
        End Get
    End Property

    Public Overrides Property Position As Long
        Get
            Return sourceStream.Position
        End Get
        Set(value As Long)
            sourceStream.Position = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps reading until count bytes are filled. For example, a count of 4096 with 1000 bytes
    ''' left reads those 1000, rewinds, and then reads 3096 from the start. It returns fewer bytes
    ''' only when looping is off, or when the source yields nothing even at position 0, which stops
    ''' an empty source from looping forever.
    ''' </summary>
    Public Overrides Function Read(buffer As Byte(), offset As Integer, count As Integer) As Integer
        Dim b = 0
        Do While (b < count)
            Dim n = sourceStream.Read(buffer, offset + b, count - b)
            If (n = 0) Then
                If (sourceStream.Position = 0 OrElse Not EnableLooping) Then
                    Exit Do
                End If
                sourceStream.Position = 0
            End If
            b += n
        Loop

        Return b
    End Function

End Class

''' <summary>
''' Describes a song by its resource name plus beat and length figures. The audio bytes are not
''' stored here.
''' </summary>
Public Class SongInfoClass: Implements IDisposable

    Public Property Name As String
    Public Property BeatCount As Long
    Public Property BeatsPerMinute As Long
    Public Property Length As Long

    Public Function Data() As Byte()
        ' Each call goes back to the resource manager, and callers keep the returned array alive
        ' as long as the MemoryStream built on it.
        Return My.Resources.ResourceManager.GetObject(Name)
    End Function

    Public Sub New(SongName As String, SongBeatCount As Long, SongBeatsPerMinute As Long, SongLength As Long)
        Name = SongName: BeatCount = SongBeatCount: BeatsPerMinute = SongBeatsPerMinute: Length = SongLength
    End Sub

    Private disposedValue As Boolean

    ''' <summary>
    ''' Only clears the properties: Long properties set to Nothing become 0, and no other resources
    ''' are held.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                Name = Nothing
                BeatCount = Nothing
                BeatsPerMinute = Nothing
                Length = Nothing
            End If

            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
