' Renders a 3840x2160 certificate bitmap for the current user and course, saves it as a PNG in an
' AHOB folder under the user's Documents, and shows it full-screen on a panel. The single handler
' draws in fixed layers: base artwork, a localized heading and captions, the user's name, then
' badge art and a summary chosen by the clicked control's name. Course and language labels come
' from the shared Running and SettingsProvider.ContentLanguage values and feed both the summary
' text and the file name. CertImage and CertificatePanel are module-level state: the bitmap is
' replaced on every call, while the panel and its two caption controls are built only on the first
' call.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Net.Http.Headers
Imports System.Text.Json
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Tab
Imports System.Security.Policy
Imports System.IO
Imports System.Net.Http
Imports System.Runtime.InteropServices.JavaScript.JSType

Partial Module TheCode


#Region "SIMULATION"

    ''' <summary>
    ''' Event handler whose sender must expose a Name property, read late-bound below to pick the
    ''' badge level. A name outside the four badge cases still produces and saves a certificate, but
    ''' with no badge art, no summary text and the placeholder date.
    ''' </summary>
    Private Sub ShowAhobBadge(sender As Object, e As EventArgs)
        ' Disposing the previous bitmap before replacing it frees its memory; the panel is pointed
        ' at the new bitmap at the end of this method.
        If Not CertImage Is Nothing Then CertImage.Dispose()
        ' Every hard-coded position and size below assumes this 3840x2160 canvas.
        CertImage = New Bitmap(3840, 2160, PixelFormat.Format32bppRgb)
        Using gr As Graphics = Graphics.FromImage(CertImage)
            ' The Graphics goes to BitmapProvider before any layer is drawn, so whatever it sets
            ' on gr applies to all the drawing below.
            BitmapProvider.SetGraphics(gr)
            'Common Page

            Using baseImage As Image = My.Resources.certificate_base
                ' Source and destination are both the full canvas rectangle, so the base art is
                ' copied pixel for pixel with no scaling.
                gr.DrawImage(baseImage, New Rectangle(0, 0, 3840, 2160), New Rectangle(0, 0, 3840, 2160), GraphicsUnit.Pixel)
            End Using
            ' Each text layer is rendered by TextProvider.GetText into a bitmap of the given size
            ' and drawn with its top-left corner at the given point. A 2600-wide box at x=620 is
            ' centered horizontally, since 620+2600+620=3840.
            gr.DrawImage(TextProvider.GetText(DictionaryProvider.Message(231, SettingsProvider.LanguagesEnum.current), New Size(2600, 200), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 246, 181, 12), Color.FromArgb(255, 239, 146, 62), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 620, 350)
            ' Column 9 of the first UserInfo row is printed as the name and is reused in the file
            ' name; the table must hold at least one row.
            gr.DrawImage(TextProvider.GetText(UserInfo.Rows(0)(9), New Size(2600, 150), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 620, 850)
            ' This caption is fixed text and does not change with the language setting.
            gr.DrawImage(TextProvider.GetText("Bribetro Yazılım T.A.Ş.", New Size(600, 60), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 1050, 1550)
            ' This caption and the next both sit at y=1640, in a left column at x=1050 and a right
            ' column at x=2180. The date drawn later goes at 2180,1550, directly above the right
            ' one.
            gr.DrawImage(TextProvider.GetText(DictionaryProvider.Message(236, SettingsProvider.LanguagesEnum.current), New Size(600, 60), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 1050, 1640)
            gr.DrawImage(TextProvider.GetText(DictionaryProvider.Message(233, SettingsProvider.LanguagesEnum.current), New Size(600, 60), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 2180, 1640)

            ' Stays empty when Running matches none of the four course keys, leaving a blank
            ' course in both the summary and the file name.
            Dim course As String = ""
            Select Case Running
                Case "ahob k1"
                    course = DictionaryProvider.Message(0, SettingsProvider.LanguagesEnum.current)
                Case "ahob k2"
                    course = DictionaryProvider.Message(1, SettingsProvider.LanguagesEnum.current)
                Case "ahob k3"
                    course = DictionaryProvider.Message(2, SettingsProvider.LanguagesEnum.current)
                Case "ahob k4"
                    course = DictionaryProvider.Message(3, SettingsProvider.LanguagesEnum.current)
            End Select

            ' Maps the three-letter ContentLanguage code to its localized display name; an
            ' unlisted code leaves it empty.
            Dim language As String = ""
            Select Case SettingsProvider.ContentLanguage
                Case "aze"
                    language = DictionaryProvider.Message(104, SettingsProvider.LanguagesEnum.current)
                Case "deu"
                    language = DictionaryProvider.Message(105, SettingsProvider.LanguagesEnum.current)
                Case "ell"
                    language = DictionaryProvider.Message(106, SettingsProvider.LanguagesEnum.current)
                Case "eng"
                    language = DictionaryProvider.Message(107, SettingsProvider.LanguagesEnum.current)
                Case "spa"
                    language = DictionaryProvider.Message(108, SettingsProvider.LanguagesEnum.current)
                Case "fra"
                    language = DictionaryProvider.Message(109, SettingsProvider.LanguagesEnum.current)
                Case "ita"
                    language = DictionaryProvider.Message(110, SettingsProvider.LanguagesEnum.current)
                Case "pol"
                    language = DictionaryProvider.Message(111, SettingsProvider.LanguagesEnum.current)
                Case "rus"
                    language = DictionaryProvider.Message(112, SettingsProvider.LanguagesEnum.current)
                Case "ron"
                    language = DictionaryProvider.Message(113, SettingsProvider.LanguagesEnum.current)
                Case "tur"
                    language = DictionaryProvider.Message(114, SettingsProvider.LanguagesEnum.current)
                Case "ukr"
                    language = DictionaryProvider.Message(115, SettingsProvider.LanguagesEnum.current)
            End Select

            ' Placeholder kept when the sender's name matches no badge case, so the fixed-position
            ' slicing below still yields "00", "00" and "0000".
            Dim certDate As String = "00/00/0000"

            ' Badges are cumulative: each level redraws every lower badge and then its own,
            ' stepping 500 pixels right along y=530 (975, 1475, 1975, 2475). The first number of
            ' each level's pair also becomes the first argument to DB_RetrieveCertDate.
            Select Case sender.name
                Case "badge a"
                    gr.DrawImage(My.Resources.badge_a_on, New Rectangle(975, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    ' Message 232 is filled with five values: two level-specific numbers, the
                    ' course label, the first comma-separated item of message 235, and the
                    ' language label. ScaleToFit is used here instead of the single-line mode,
                    ' fitting the text into the 2600x250 box.
                    gr.DrawImage(TextProvider.GetText(TextProvider.GetParameteredText(232, {"7", "35", course, DictionaryProvider.Message(235, SettingsProvider.LanguagesEnum.current).Split(",")(0), language}), New Size(2600, 250), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFit, Nothing), 620, 1120)
                    ' The returned string must follow the placeholder's layout, two digits,
                    ' separator, two digits, separator, four digits, because the parsing below
                    ' slices it by position.
                    certDate = DataProvider.DB_RetrieveCertDate(7, 9)
                Case "badge h"
                    gr.DrawImage(My.Resources.badge_a_on, New Rectangle(975, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    gr.DrawImage(My.Resources.badge_h_on, New Rectangle(1475, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    ' Same layout as the first level with the next pair of numbers; only the badge
                    ' list and the date query argument change between cases.
                    gr.DrawImage(TextProvider.GetText(TextProvider.GetParameteredText(232, {"14", "84", course, DictionaryProvider.Message(235, SettingsProvider.LanguagesEnum.current).Split(",")(0), language}), New Size(2600, 250), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFit, Nothing), 620, 1120)
                    certDate = DataProvider.DB_RetrieveCertDate(14, 9)
                Case "badge o"
                    gr.DrawImage(My.Resources.badge_a_on, New Rectangle(975, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    gr.DrawImage(My.Resources.badge_h_on, New Rectangle(1475, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    gr.DrawImage(My.Resources.badge_o_on, New Rectangle(1975, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    gr.DrawImage(TextProvider.GetText(TextProvider.GetParameteredText(232, {"21", "140", course, DictionaryProvider.Message(235, SettingsProvider.LanguagesEnum.current).Split(",")(0), language}), New Size(2600, 250), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFit, Nothing), 620, 1120)
                    certDate = DataProvider.DB_RetrieveCertDate(21, 9)
                Case "badge b"
                    gr.DrawImage(My.Resources.badge_a_on, New Rectangle(975, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    gr.DrawImage(My.Resources.badge_h_on, New Rectangle(1475, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    gr.DrawImage(My.Resources.badge_o_on, New Rectangle(1975, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    gr.DrawImage(My.Resources.badge_b_on, New Rectangle(2475, 530, 390, 352), New Rectangle(0, 0, 390, 352), GraphicsUnit.Pixel)
                    gr.DrawImage(TextProvider.GetText(TextProvider.GetParameteredText(232, {"28", "203", course, DictionaryProvider.Message(235, SettingsProvider.LanguagesEnum.current).Split(",")(0), language}), New Size(2600, 250), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFit, Nothing), 620, 1120)
                    certDate = DataProvider.DB_RetrieveCertDate(28, 9)
            End Select

            'Parse certificate date
            Dim dd As String = Mid(certDate, 1, 2)
            ' Characters 1-2, 4-5 and 7-10 are taken, skipping separators at positions 3 and 6.
            ' Mid returns a shorter or empty piece instead of failing when the string is too
            ' short.
            Dim mm As String = Mid(certDate, 4, 2)
            Dim yy As String = Mid(certDate, 7, 4)
            ' Message 234 receives the three pieces in the order day, month, year, and the result
            ' is drawn above the right-hand caption.
            gr.DrawImage(TextProvider.GetText(TextProvider.GetParameteredText(234, {dd, mm, yy}), New Size(600, 60), 1, 0, FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 12, FontStyle.Regular, Color.FromArgb(255, 0, 0, 0), Color.FromArgb(255, 0, 0, 0), TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextScalingEnum.ScaleToFitSingleLine, Nothing), 2180, 1550)

            ' Makes sure the target folder exists so the Save call below does not fail on a
            ' missing path.
            If Not System.IO.Directory.Exists(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\AHOB") Then
                System.IO.Directory.CreateDirectory(My.Computer.FileSystem.SpecialDirectories.MyDocuments & "\AHOB")
            End If
            ' The name joins the user name, course, language, sender name and a yyMMddHHmmss
            ' timestamp. Two saves within the same second with the same inputs produce the same
            ' path and the later one replaces the earlier.
            CertImage.Save(IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "AHOB", "Certificate_" & UserInfo.Rows(0)(9) & "_" & course & "_" & language & "_" & sender.name & "_" & Now.ToString("yyMMddHHmmss") & ".png"))
        End Using
        ' The panel and its captions are built once and kept in CertificatePanel; later calls only
        ' swap its background image.
        If CertificatePanel Is Nothing Then
            ' Created hidden and docked to fill MainForm; Center layout shows the bitmap at its
            ' own size in the middle of the panel.
            CertificatePanel = New FlexPanel
            With CertificatePanel
                .Parent = MainForm
                .BackColor = Color.Transparent
                .Dock = DockStyle.Fill
                .Visible = False
                .BackgroundImageLayout = ImageLayout.Center
            End With
            ' Caption band showing text 237, placed at y=1900 with a height of 160, over a face
            ' with alpha 128 so the certificate stays visible through it.
            Dim ct As New FlexControl
            With ct
                .Parent = CertificatePanel
                .ActAsLabel = True
                .SetFlexBounds(New Rectangle(0, 1900, 3840, 160))
                ' Disabled and face-only, it behaves as a label and takes no clicks.
                .SetEnabled(False)
                .SetFaceOnly()
                .TextID = 237
                ' With multi-language on, the shown text is looked up from TextID in the current
                ' language.
                .SetMultiLanguage(True)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(128, 0, 0, 0), Color.FromArgb(128, 0, 0, 0))
                .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            End With
            ' Second band directly below the first: 2060 plus a height of 100 reaches 2160, the
            ' bottom edge of the layout, and it shows text 171.
            Dim cc As New FlexControl
            With cc
                .Parent = CertificatePanel
                .ActAsLabel = True
                .SetFlexBounds(New Rectangle(0, 2060, 3840, 100))
                .SetEnabled(False)
                .SetFaceOnly()
                .TextID = 171
                .SetMultiLanguage(True)
                .SetFaceGradient(FlexControl.ControlStateEnum.All, Color.FromArgb(128, 0, 0, 0), Color.FromArgb(128, 0, 0, 0))
                .SetTextOrientation(New Padding(20), TextProvider.TextHorizontalAlignEnum.Center, TextProvider.TextVerticalAlignEnum.Middle, TextProvider.TextScalingEnum.ScaleToFitSingleLine, 0)
                .SetFont(FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley), 20, FontStyle.Regular)
                .SetFontGradient(FlexControl.ControlStateEnum.All, Color.White, Color.White)
            End With
        End If
        ' Assigned on every call so the panel always shows the bitmap just drawn and saved.
        CertificatePanel.BackgroundImage = CertImage
        ' The panel was created with Visible set to False, so bringing it on screen is left to
        ' SwitchTo.
        SwitchTo(CertificatePanel)
    End Sub

#End Region


End Module
