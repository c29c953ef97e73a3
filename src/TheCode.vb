' Holds the program's shared state as module-level fields: tables of exercise options, the panels
' and controls for each screen, background-song descriptors, registration and login state, and
' scale factors. Two helpers act on this state. DblBuffer turns on double buffering for a form and
' every control nested in it. PlayMusic drives the shared BGM player and uses CurrentlyPlaying to
' remember the last requested song, so asking for the same song again does not restart it.
Partial Module TheCode
  Public AteacherLoggedIn As Boolean = False

#Region "- تعريف الاختيارات شاشة التمرينات"
  Public CurrentGameNo As Integer = 0
  Public CurrentGameLevel As Integer = 0

  ''' <summary>
  ''' Nine entries as text, where index n holds 4 × n; for example, index 3 gives "12".
  ''' </summary>
  Private ReadOnly ExerciseObjectVariations As String() = {
      "0", "4", "8", "12", "16", "20", "24", "28", "32"
  }
  ''' <summary>
  ''' Nine entries as text, where index n holds n itself.
  ''' </summary>
  Private ReadOnly ExerciseColorVariations As String() = {
      "0", "1", "2", "3", "4", "5", "6", "7", "8"
  }
  ''' <summary>
  ''' Indexes 0 and 1 both hold "0"; indexes 2 to 7 rise in steps of 10 up to "60", and the last
  ''' entry jumps to "90".
  ''' </summary>
  Private ReadOnly ExerciseDurations As String() = {
    "0", "0", "10", "20", "30", "40", "50", "60", "90"
  }

  ''' <summary>
  ''' Seventeen entries. Steps are 10 up to "160", then 20 up to "260", then a jump to "300". Every
  ''' nonzero value has a matching bpm_ song field below.
  ''' </summary>
  Private ReadOnly ExerciseTempos As String() = {
    "0", "60", "80", "90", "100", "110", "120", "130", "140", "150",
    "160", "180", "200", "220", "240", "260", "300"
  }
  Private SkipExerciseCalculate As Boolean = False

#End Region

#Region "- المعلومات التي يجب حفظها عند الخروج من البرنامج او عند فشل التيار"
  Public UserInfo As DataTable
  Public ProgressInfo As DataTable
#End Region

#Region "- الهياكل الادارية"
  Public MainForm As Form
  Public MainPanel As FlexPanel

  Public CreateUser As FlexPanel

  Public AhobLoginPanel As FlexPanel
  Public AhobMainPanel As FlexPanel
  Public AhobStagesPanel As FlexPanel
  Public AhobSectionsPanel As FlexPanel

  Public FlexMessage As FlexPanel
  Public LoginPanel As FlexPanel
  Public LicensePanel As FlexPanel
#End Region

#Region "- تعريف الاختيارات قرئ الان - تمرينات"

  Public ExercisesMenuPanel As FlexPanel

#Region "القرائة"

  Public ReadingInfoPanel As FlexPanel
  Public ReadingPanel As FlexPanel
  Public RhythmicPanel As FlexPanel
  Public RhythmicControl As FlexExerciseControl

  Public ReadingQuizPanel As FlexPanel
  Public ReadingResultPanel As FlexPanel
  Public ReadingEvaluationPanel As FlexPanel

#End Region

#Region "التمارين"
  Public ExcInfoPanel As FlexPanel
  Public ExcPanel As FlexPanel
  Public ExcResultPanel As FlexPanel
  Public ExcControl As FlexExerciseControl

#End Region

#Region "الالعاب"
  Public GameInfoPanel As FlexPanel
  Public GamePanel As FlexPanel
  Public GameScorePanel As FlexPanel
  Public GameResultPanel As FlexPanel

  Public GameControl As FlexGameControl

  Public ScoreControl As FlexControl
  Public ComboControl As FlexComboTimer

  Public GameRanksWorld As FlexControl
  Public GameRanksCountry As FlexControl
  Public GameRanksState As FlexControl
  Public GameRanksCity As FlexControl
  Public GameRanksSchool As FlexControl
  Public GameRanksClass As FlexControl

  Public GameRanksDay As FlexControl
  Public GameRanksWeek As FlexControl
  Public GameRanksMonth As FlexControl
  Public GameRanksAll As FlexControl

  Public GameRankControl As FlexRankGridControl


#End Region

#End Region

#Region "- تدفق الاغاني وتكرارها"
  ''' <summary>
  ''' The single player that PlayMusic starts and stops.
  ''' </summary>
  Public BGM As New BgMusicClass
  Public Running As String = ""
  Public CurrentStage As Integer = 0
  ''' <summary>
  ''' Arguments are name, beat count, tempo and duration in milliseconds, where duration = beats ×
  ''' 60000 / tempo; for example, 392 × 60000 / 122 ≈ 192787.
  ''' </summary>
  Public Review_3_Stars As New SongInfoClass("review_song_3", 392, 122, 192787)
  Public Review_4_Stars As New SongInfoClass("review_song_4", 392, 122, 192787)
  Public Review_5_Stars As New SongInfoClass("review_song_5", 392, 122, 192787)

#Region "متغيرات اغاني التمرينات"
  ''' <summary>
  ''' Sharing one Random instance avoids the repeated sequences that separate New Random objects,
  ''' created close together, can produce.
  ''' </summary>
  Public MyRandom As New Random
  ''' <summary>
  ''' Here the duration equals beats at the stated tempo: 176 beats at 60 gives 176 s, which is
  ''' 176000 ms.
  ''' </summary>
  Public bpm_060 As New SongInfoClass("E060_bpm060_176beats_176000_19", 176, 60, 176000)
  Public bpm_080 As New SongInfoClass("E080_bpm080_192beats_144000_22", 192, 80, 144000)
  Public bpm_090 As New SongInfoClass("E090_bpm090_192beats_128000_02", 192, 90, 128000)
  Public bpm_100 As New SongInfoClass("E100_bpm100_272beats_163200_25", 272, 100, 163200)
  Public bpm_110 As New SongInfoClass("E110_bpm110_320beats_174545_26", 320, 110, 174545)
  Public bpm_120 As New SongInfoClass("E120_bpm120_320beats_160000_28", 320, 120, 160000)
  Public bpm_130 As New SongInfoClass("E130_bpm130_416beats_192000_29", 416, 130, 192000)
  Public bpm_140 As New SongInfoClass("E140_bpm140_320beats_137143_30", 320, 140, 137143)
  Public bpm_150 As New SongInfoClass("E150_bpm150_576beats_230400_32", 576, 150, 230400)
  ''' <summary>
  ''' From here to bpm_300, the file name carries half the tempo argument, and the duration follows
  ''' that lower rate: 192 beats at 80 gives 144000 ms, not the 72000 that 160 would give.
  ''' </summary>
  Public bpm_160 As New SongInfoClass("E160_bpm080_192beats_144000_20", 192, 160, 144000)
  Public bpm_180 As New SongInfoClass("E180_bpm090_288beats_192000_23", 288, 180, 192000)
  Public bpm_190 As New SongInfoClass("E190_bpm095_192beats_121263_09", 192, 190, 121263)
  Public bpm_200 As New SongInfoClass("E200_bpm100_256beats_153600_24", 256, 200, 153600)
  Public bpm_220 As New SongInfoClass("E220_bpm110_240beats_130909_04", 240, 220, 130909)
  Public bpm_240 As New SongInfoClass("E240_bpm120_288beats_144000_27", 288, 240, 144000)
  Public bpm_260 As New SongInfoClass("E260_bpm130_256beats_118154_06", 256, 260, 118154)
  Public bpm_270 As New SongInfoClass("E270_bpm135_288beats_128000_08", 288, 270, 128000)
  Public bpm_280 As New SongInfoClass("E280_bpm140_352beats_150857_31", 352, 280, 150857)
  Public bpm_300 As New SongInfoClass("E300_bpm100_192beats_115200_03", 192, 300, 115200)
#End Region

#Region "متغيرات اغاني الالعاب"
  Public game01 As New SongInfoClass("G01_bpm080_160beats_120000_01", 160, 80, 120000)
  Public game02 As New SongInfoClass("G02_bpm120_240beats_120000_05", 240, 120, 120000)
  Public game03 As New SongInfoClass("G03_bpm120_272beats_136000_10", 272, 120, 136000)
  Public game04 As New SongInfoClass("G04_bpm080_192beats_144000_21", 192, 80, 144000)
#End Region

#Region "متغيرات اغاني القرائة"
  Public read_con As New SongInfoClass("read_con_bpm060_120beats_120000_13", 120, 60, 120000)
  ''' <summary>
  ''' 112 beats at 52 gives 129231 ms after rounding.
  ''' </summary>
  Public read_fst As New SongInfoClass("read_fst__bpm052_112beats_129231_12", 112, 52, 129231)
  Public read_lst As New SongInfoClass("read_lst_bpm060_128beats_128000_11", 128, 60, 128000)
  Public read_mis As New SongInfoClass("read_mis_bpm055_112beats_122182_14", 112, 55, 122182)
#End Region

#Region "متغيرات اغاني المواضيع"
  Public thm_acu_ins As New SongInfoClass("thm_acu_ins_bpm055_210beats_229091_15", 210, 55, 229091)
  Public thm_acu_lyc As New SongInfoClass("thm_acu_lyc_bpm055_210beats_229091_16", 210, 55, 229091)
  Public thm_pop_ins As New SongInfoClass("thm_pop_ins_bpm122_392beats_192787_17", 392, 122, 192787)
  Public thm_pop_lyc As New SongInfoClass("thm_pop_lyc_bpm122_392beats_192787_18", 392, 122, 192787)
#End Region
#End Region

#Region "متغيرات تتعلق بعملية اظهار الالعاب / الدروس / التمرينات"
  Private AllUnlocked As Boolean = True
  ''' <summary>
  ''' Starts at -1, below any zero-based index.
  ''' </summary>
  Public CurrentSection As Integer = -1
  Private LastSection As Object
  Public Story As DataTable
#End Region

#Region "- المتغيرات الخاصة"
  ''' <summary>
  ''' WithEvents lets Handles clauses attach to Tick. The timer stays idle until it is enabled and
  ''' then fires every 100 ms.
  ''' </summary>
  Public WithEvents ResultShowTimer As New Timer() With {
      .Interval = 100,
      .Enabled = False
   }
  ''' <summary>
  ''' Set only through PlayMusic when it is given a song. The no-argument call replays whatever this
  ''' holds.
  ''' </summary>
  Private CurrentlyPlaying As SongInfoClass
  Public CurrentProcess As CurrentProcessEnum = CurrentProcessEnum.Greeting
#End Region

#Region "- المتغيرات المتعلقة بالتسجيل"
  Private TriedLicenses As String = vbCrLf
  Private ValidUserNames As String = vbCrLf
  Private InvalidUserNames As String = vbCrLf
  Private CanProceedToCreateNewUser As Boolean = False
  Private SkipValidate As Boolean = False
  Private previousloginattempts As String = vbCrLf
  Private CertImage As Bitmap
#End Region

#Region "- المتغيرات المتعلقة بشهادة الحصول على الاوسمة والنجوم"
  Public CertificatePanel As FlexPanel
  Public SeenGameObjBg As Bitmap
  Public UnSeenGameObjBg As Bitmap

#End Region

#Region "- استخدم المتغيرات اعلاه لادارة اظهار الاختيارات"
  Private LastReadingReviewPhase As Long = 0
#End Region

#Region "- العمليات جعل الأداة مزدوجة الذاكرة المؤقتة"
  ''' <summary>
  ''' DoubleBuffered is a protected property of Control, so it can be reached only through
  ''' reflection with the NonPublic and Instance flags. Only controls present at the time of the
  ''' call are changed; controls added later keep their own setting.
  ''' </summary>
  Public Sub DblBuffer(ByVal Frm As Form)
    Frm.[GetType]().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Frm, True, Nothing)
    For Each C As Control In Frm.Controls
      DblBufferChilds(C)
    Next
  End Sub

  ''' <summary>
  ''' Recurses depth-first, so every descendant, not only direct children, gets double buffering.
  ''' </summary>
  Public Sub DblBufferChilds(ByVal Ctl As Control)
    Ctl.[GetType]().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Ctl, True, Nothing)
    For Each C As Control In Ctl.Controls
      DblBufferChilds(C)
    Next
  End Sub


#End Region

#Region "- تشغيل ايقاف الموسيقى عند تغيير الحالة"
  ''' <summary>
  ''' Called with no song, it resumes or stops according to the music setting. Called with a song,
  ''' it switches tracks without reading that setting.
  ''' </summary>
  Public Sub PlayMusic(Optional SI As SongInfoClass = Nothing)
    If SI Is Nothing Then
      If Not SettingsProvider.MusicOn Then
        BGM.StopP()
        Return
      End If
      ' Replays the remembered song, for example after music is switched back on.
      BGM.PlayP(CurrentlyPlaying)
    Else
      If CurrentlyPlaying Is Nothing Then
        CurrentlyPlaying = SI
        BGM.PlayP(CurrentlyPlaying)
      Else
        ' The same song, as judged by Equals, leaves playback alone, so repeated calls from screen
        ' changes do not restart the track.
        If Not CurrentlyPlaying.Equals(SI) Then
          CurrentlyPlaying = SI
          BGM.PlayP(CurrentlyPlaying)
        End If
      End If
    End If
  End Sub
#End Region

#Region "- المتغيرات الحساسة لنسبة الاطار"
  Public AppScale As Single = 1.0F
  ''' <summary>
  ''' Starts at zero until assigned, unlike AppScale, which defaults to 1.
  ''' </summary>
  Public GlobalScale As Single
#End Region

End Module
