' Builds and hands out bitmaps for the user interface and sets the shared drawing quality for
' Graphics objects. Fixed icons come from a collection that is filled from the resource list the
' first time GetIcon is called. An icon is found by its IconEnum value, so each enum value must
' equal the position of its resource in LoadIcons. GetNumberedObject cuts one 200-pixel cell out
' of a sprite-sheet resource chosen by object number and colour, and returns a new bitmap scaled
' by GlobalScale. Callers own and dispose that bitmap.
Imports System.Collections.ObjectModel
Imports System.Drawing.Drawing2D

Public Module BitmapProvider
    ''' <summary>
    ''' Stays Nothing until the first GetIcon call, when LoadIcons fills it. After that it is
    ''' indexed by IconEnum values 0 to 119.
    ''' </summary>
    Private Icons As Collection(Of Bitmap)

    ''' <summary>
    ''' Each value from 0 upward is an index into Icons, so adding or reordering a member needs the
    ''' same change at the same position in LoadIcons. Names do not have to match resource names;
    ''' for example Reading_Tips (97) returns sugar_crane_icon because that is the 98th entry.
    ''' </summary>
    Public Enum IconEnum
        ''' <summary>
        ''' Never used as an index: GetIcon returns Nothing for it.
        ''' </summary>
        None = -1

        Close = 0
        Flag_AZE = 1
        Flag_DEU = 2
        Flag_ELL = 3
        Flag_ENG = 4
        Flag_SPA = 5
        Flag_FRA = 6
        Flag_ITA = 7
        Flag_POL = 8
        Flag_RUS = 9
        Flag_RON = 10
        Flag_TUR = 11
        Flag_UKR = 12
        Logo_AHOB = 13
        Music_On = 14
        Music_Off = 15
        Sfx_On = 16
        Sfx_Off = 17
        Volume_Up = 18
        Volume_Down = 19
        Volume_000 = 20
        Volume_010 = 21
        Volume_020 = 22
        Volume_030 = 23
        Volume_040 = 24
        Volume_050 = 25
        Volume_060 = 26
        Volume_070 = 27
        Volume_080 = 28
        Volume_090 = 29
        Volume_100 = 30

        Chalk_Hover = 31
        Chalk_NoHover = 32

        New_User = 33
        Key_Icon = 34
        UserName_Blue = 35
        Check_Green = 36
        Exclamation_Yellow = 37
        Cross_Red = 38
        Password_Blue = 39
        NameSurname_Blue = 40
        NickName_Blue = 41

        Personal_Info = 42
        Contact_Info = 43
        Phone_Blue = 44
        Email_Blue = 45
        Nav_Icon = 46
        Country_Blue = 47
        Province_Blue = 48
        City_Blue = 49
        Timezone_Blue = 50

        StudentCap_Icon = 51
        Education_Blue = 52
        School_Blue = 53
        Grade_Blue = 54
        Class_Blue = 55
        License_Blue = 56

        Info_Icon = 57
        AZE_Icon = 58
        DEU_Icon = 59
        ELL_Icon = 60
        ENG_Icon = 61
        SPA_Icon = 62
        FRA_Icon = 63
        ITA_Icon = 64
        POL_Icon = 65
        RUS_Icon = 66
        RON_Icon = 67
        TUR_Icon = 68
        UKR_Icon = 69

        Globe_Icon = 70
        School_Icon = 71

        Chart_Icon = 72
        Gauge_Icon = 73
        Progress_Icon = 74

        Chart_Line_Red = 75
        Chart_Line_Yellow = 76
        Chart_Line_Green = 77

        Barcode_Icon = 78
        Barcode_Orange = 79

        Star_Icon = 80
        Percent_Icon = 81

        Stage_Read_Icon = 82
        Stage_Eye_Train_Icon = 83
        Stage_Eye_Coordination_Icon = 84
        Stage_Rhytmic_One_Icon = 85
        Stage_Rhytmic_Multi_Icon = 86
        Stage_Read_Missing_Icon = 87
        Stage_Read_Confused_Icon = 88
        Stage_Game_Icon = 89
        Stage_Star_Off_Icon = 90
        Stage_Star_Gold_Icon = 91

        Reading_AgeGroup = 92
        Reading_BookName = 93
        Reading_MandatoryObjective = 94
        Reading_WriterName = 95
        Reading_WordCount = 96
        Reading_Tips = 97
        Reading_Package = 98

        StopWatch_Icon = 99
        StopWatch_Red_Icon = 100

        Review_Cross_Icon = 101
        Review_Check_Icon = 102
        Review_Star_Off_Icon = 103
        Review_Star_On_Icon = 104

        Metronome_Icon = 105
        Object_Variations_Icon = 106

        Game_Live_Off_Icon = 107
        Game_Live_On_Icon = 108

        Badge_A_Off = 109
        Badge_H_Off = 110
        Badge_O_Off = 111
        Badge_B_Off = 112

        Badge_A_On = 113
        Badge_H_On = 114
        Badge_O_On = 115
        Badge_B_On = 116

        Flag_KGZ = 117

        KGZ_Icon = 118
        KAZ_Icon = 119
    End Enum

    ''' <summary>
    ''' Returns the shared Bitmap held in the collection, not a copy, so callers should not dispose
    ''' or change it.
    ''' </summary>
    Public ReadOnly Property GetIcon(ByVal IconName As IconEnum) As Bitmap
        Get
            ' Loads on first use, even when the request is for None, so later calls only do the
            ' lookup.
            If Icons Is Nothing Then LoadIcons()
            If IconName = IconEnum.None Then Return Nothing
            ' Index lookup on Collection(Of Bitmap): a value outside 0 to Count-1 throws
            ' ArgumentOutOfRangeException, not Nothing.
            Return Icons.Item(CInt(IconName))
        End Get
    End Property

    ''' <summary>
    ''' The order of this list is the contract with IconEnum: the first entry is index 0 (Close),
    ''' and the last, kaz_flag_icon, must stay at 119 (KAZ_Icon).
    ''' </summary>
    Private Sub LoadIcons()
        Icons = New Collection(Of Bitmap) From {
            My.Resources.Icon_Close,
            My.Resources.flag_aze,
            My.Resources.flag_deu,
            My.Resources.flag_ell,
            My.Resources.flag_eng,
            My.Resources.flag_spa,
            My.Resources.flag_fra,
            My.Resources.flag_ita,
            My.Resources.flag_pol,
            My.Resources.flag_rus,
            My.Resources.flag_ron,
            My.Resources.flag_tur,
            My.Resources.flag_ukr,
            My.Resources.ahob_logo,
            My.Resources.music_on_ico,
            My.Resources.music_off_ico,
            My.Resources.sfx_on_ico,
            My.Resources.sfx_off_ico,
            My.Resources.volume_up_ico,
            My.Resources.volume_down_ico,
            My.Resources.volume_00_ico,
            My.Resources.volume_10_ico,
            My.Resources.volume_20_ico,
            My.Resources.volume_30_ico,
            My.Resources.volume_40_ico,
            My.Resources.volume_50_ico,
            My.Resources.volume_60_ico,
            My.Resources.volume_70_ico,
            My.Resources.volume_80_ico,
            My.Resources.volume_90_ico,
            My.Resources.volume_full_ico,
            My.Resources.chalk_lines_880x200,
            My.Resources.chalk_lines_empty_880x200,
            My.Resources.new_user_icon,
            My.Resources.key_icon,
            My.Resources.blue_username,
            My.Resources.check_green,
            My.Resources.exclamation_yellow,
            My.Resources.cross_red,
            My.Resources.blue_password,
            My.Resources.blue_namesurname,
            My.Resources.blue_nickname,
            My.Resources.personal_icon,
            My.Resources.contact_icon,
            My.Resources.blue_phone,
            My.Resources.blue_email,
            My.Resources.nav_icon,
            My.Resources.blue_country,
            My.Resources.blue_state,
            My.Resources.blue_city,
            My.Resources.blue_timezone,
            My.Resources.student_cap_icon,
            My.Resources.blue_education_status,
            My.Resources.blue_school,
            My.Resources.blue_grade,
            My.Resources.blue_class,
            My.Resources.blue_license,
            My.Resources.info_icon,
            My.Resources.aze_flag_icon,
            My.Resources.deu_flag_icon,
            My.Resources.ell_flag_icon,
            My.Resources.eng_flag_icon,
            My.Resources.spa_flag_icon,
            My.Resources.fra_flag_icon,
            My.Resources.ita_flag_icon,
            My.Resources.pol_flag_icon,
            My.Resources.rus_flag_icon,
            My.Resources.ron_flag_icon,
            My.Resources.tur_flag_icon,
            My.Resources.ukr_flag_icon,
            My.Resources.globe_icon,
            My.Resources.school_icon,
            My.Resources.chart_icon,
            My.Resources.gauge_icon,
            My.Resources.progress_icon,
            My.Resources.chart_line_red_icon,
            My.Resources.chart_line_yellow_icon,
            My.Resources.chart_line_green_icon,
            My.Resources.barcode_icon,
            My.Resources.Barcode_orange,
            My.Resources.star_icon,
            My.Resources.percent_icon,
            My.Resources.stage_read_icon,
            My.Resources.stage_eye_train_icon,
            My.Resources.stage_eye_coordination_icon,
            My.Resources.stage_rhytmic_one_icon,
            My.Resources.stage_rhytmic_multi_icon,
            My.Resources.stage_read_missing_icon,
            My.Resources.stage_read_confused_icon,
            My.Resources.stage_game_icon,
            My.Resources.stage_star_off_icon,
            My.Resources.stage_star_gold_icon,
            My.Resources.age_kids_icon,
            My.Resources.book_black_icon,
            My.Resources.exclamation_icon,
            My.Resources.feather_pen_black_icon,
            My.Resources.file_icon,
            My.Resources.sugar_crane_icon,
            My.Resources.zip_icon,
            My.Resources.stopwatch_icon,
            My.Resources.stopwatch_red_icon,
            My.Resources.review_cross_icon,
            My.Resources.review_check_icon,
            My.Resources.review_star_off_icon,
            My.Resources.review_star_on_icon,
            My.Resources.metronome_icon,
            My.Resources.object_variations_icon,
            My.Resources.game_live_off_icon,
            My.Resources.game_live_on_icon,
            My.Resources.badge_a_off,
            My.Resources.badge_h_off,
            My.Resources.badge_o_off,
            My.Resources.badge_b_off,
            My.Resources.badge_a_on,
            My.Resources.badge_h_on,
            My.Resources.badge_o_on,
            My.Resources.badge_b_on,
            My.Resources.flag_kgz,
            My.Resources.kgz_flag_icon,
            My.Resources.kaz_flag_icon
        }
    End Sub

    ''' <summary>
    ''' Called on every Graphics this module draws with, so icons and object cells are resampled
    ''' with bicubic interpolation and shapes and text are anti-aliased.
    ''' </summary>
    Public Sub SetGraphics(ByVal e As System.Drawing.Graphics)
        e.CompositingQuality = CompositingQuality.HighQuality
        ' SourceOver blends transparent pixels with what is already drawn instead of replacing it.
        e.CompositingMode = CompositingMode.SourceOver
        e.InterpolationMode = InterpolationMode.HighQualityBicubic
        e.SmoothingMode = SmoothingMode.AntiAlias
        e.PixelOffsetMode = PixelOffsetMode.HighQuality
        e.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
    End Sub

    ''' <summary>
    ''' Each objcoll_NN sheet holds 34 objects in two halves of 17 rows; each half is 2000 pixels
    ''' wide with 200-pixel colour cells. For example, ObjectNo 57 with ColorNo 3: FileNo = 1 (sheet
    ''' objcoll_01), 57 Mod 34 = 23 is at least 17 so HorNo = 1, and VerNo = 57 Mod 17 = 6. The
    ''' source cell is then x = 2000 + 600 = 2600, y = 1200, size 200 by 200.
    ''' </summary>
    Public Function GetNumberedObject(ByVal ObjectNo As Integer, ByVal ColorNo As Integer) As Bitmap

        ' Int floors the division, so objects 0 to 33 use sheet 00, 34 to 67 use sheet 01, and so
        ' on.
        Dim FileNo As Integer = CInt(Int(ObjectNo / 34))
        Dim HorNo As Integer

        If ObjectNo Mod 34 < 17 Then HorNo = 0 Else HorNo = 1

        ' This works as the row inside its half only because 34 is exactly two rows of 17.
        Dim VerNo As Integer = ObjectNo Mod 17
        ' The result is always a square of 200 * GlobalScale pixels. The source cell is stretched
        ' to fill it.
        Dim oBitmap As Bitmap = New Bitmap(CInt(200 * GlobalScale), CInt(200 * GlobalScale), System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' The "00" format pads to two digits (1 becomes "01"). Using disposes the sheet bitmap and
        ' the Graphics after drawing, but not oBitmap.
        Using objbitmap As Bitmap = CType(My.Resources.ResourceManager.GetObject("objcoll_" & FileNo.ToString("00")), Bitmap),
                oGraph As Graphics = Graphics.FromImage(oBitmap)
            SetGraphics(oGraph)
            ' ColorNo from 0 to 9 keeps the source cell inside its own 2000-pixel half; HorNo
            ' shifts the cell into the second half.
            oGraph.DrawImage(objbitmap, New Rectangle(0, 0, oBitmap.Width, oBitmap.Height), New Rectangle(HorNo * 2000 + ColorNo * 200, VerNo * 200, 200, 200), GraphicsUnit.Pixel)

        End Using

        Return oBitmap

    End Function

End Module
