' Builds display strings from numbered messages and renders text into bitmaps. GoalText and
' GetParameteredText both look up a message template through Message with the current language and
' fill its placeholders with String.Format. GetText measures each word, wraps the words into lines
' on a tall scratch bitmap using a gradient or texture brush, and then copies the finished block
' into an output bitmap sized from the text area and scale, at an offset chosen by the vertical
' alignment. In its two scaling modes it ignores the requested size and binary-searches the font
' size until the text fits. The alignment and scaling enums declared here are the values GetText
' branches on.
Imports System.Collections.ObjectModel

Public Module TextProvider
    ''' <summary>
    ''' Turns a duration in milliseconds into text. GoalType picks the form: "r"/"R" and any other
    ''' value choose between three message templates each, depending on which parts are nonzero,
    ''' while "t"/"T" builds a clock-style string directly. The templates are formatted with minutes
    ''' as argument 0 and whole seconds as argument 1.
    ''' </summary>
    Public Function GoalText(ByVal Duration As Long, ByVal GoalType As String) As String
        Dim g As String
        ' Duration / 60000 is a Double here, and Int floors it to whole minutes; for example
        ' 125400 ms gives Int(2.09) = 2.
        Dim Min As Integer = Int(Duration / 60000)
        ' This is the millisecond remainder, not seconds. Every use divides it by 1000, so 125400
        ' ms leaves 5400 here and shows as 5 seconds.
        Dim Sec As Integer = Duration Mod 60000
        Select Case GoalType
            ' For "r" or "R", templates 147, 148 and 149 cover minutes with seconds, minutes only,
            ' and seconds only.
            Case "r", "R"
                ' And is not short-circuited, but both sides are plain comparisons. Both parts are
                ' shown only when each is above zero; "#,##0" rounds the seconds to a whole number
                ' with no decimals.
                If Min > 0 And Sec > 0 Then
                    g = String.Format(Message(147, SettingsProvider.LanguagesEnum.current), Min.ToString, (Sec / 1000).ToString("#,##0"))
                Else
                    ' Reached when the remainder is exactly zero, such as 120000 ms, so only the
                    ' minute count goes into template 148.
                    If Min > 0 Then
                        g = String.Format(Message(148, SettingsProvider.LanguagesEnum.current), Min.ToString)
                    Else
                        ' Reached whenever Min is 0, whatever the remainder is. Durations under a
                        ' minute, including 0 ms, come here, and 0 ms shows as "0".
                        g = String.Format(Message(149, SettingsProvider.LanguagesEnum.current), (Sec / 1000).ToString("#,##0"))
                    End If
                End If
            Case "t", "T"
                ' Pads minutes to two digits and seconds to two digits plus two decimals. For
                ' example, 125500 ms gives "02:05.50". The decimal separator follows the current
                ' culture, and minutes above 99 simply print more digits.
                g = Min.ToString("00") & ":" & (Sec / 1000).ToString("00.00")
            ' Any other GoalType follows the same three-way choice as "r", but with templates 150,
            ' 151 and 152.
            Case Else
                If Min > 0 And Sec > 0 Then
                    g = String.Format(Message(150, SettingsProvider.LanguagesEnum.current), Min.ToString, (Sec / 1000).ToString("#,##0"))
                Else
                    If Min > 0 Then
                        g = String.Format(Message(151, SettingsProvider.LanguagesEnum.current), Min.ToString)
                    Else
                        g = String.Format(Message(152, SettingsProvider.LanguagesEnum.current), (Sec / 1000).ToString("#,##0"))
                    End If
                End If
        End Select
        Return g
    End Function
    ''' <summary>
    ''' Returns message TextID in the current language, formatted with the given strings as
    ''' placeholder values. A missing or empty array returns the template unchanged.
    ''' </summary>
    Public Function GetParameteredText(ByVal TextID As Long, Parameters() As String) As String
        ' The right-hand test is guarded by its own Not Is Nothing check, so the non-short-circuit
        ' Or cannot dereference a null array. Skipping String.Format when there are no values also
        ' keeps braces in the template from being parsed as placeholders.
        If Parameters Is Nothing Or (Not Parameters Is Nothing AndAlso Parameters.Length = 0) Then
            Return Message(TextID, SettingsProvider.LanguagesEnum.current)
        Else
            ' A String array is accepted where String.Format expects an Object array, so element 0
            ' fills {0}, element 1 fills {1}, and so on. A template that refers to a higher index
            ' than the array holds throws FormatException.
            Return String.Format(Message(TextID, SettingsProvider.LanguagesEnum.current), Parameters)
        End If
    End Function
    ''' <summary>
    ''' GetText uses these to offset the laid-out block, or the single line in ScaleToFitSingleLine,
    ''' inside the output bitmap.
    ''' </summary>
    Public Enum TextVerticalAlignEnum
        Top
        Middle
        Bottom
    End Enum
    ''' <summary>
    ''' Justify spreads only lines that wrapped because of width. Lines that end at a line break,
    ''' and the last line, are drawn left-aligned instead.
    ''' </summary>
    Public Enum TextHorizontalAlignEnum
        Left
        Center
        Right
        Justify
    End Enum
    ''' <summary>
    ''' NoScale uses the given font size with wrapping. ScaleToFit searches for the size at which
    ''' the wrapped text fits. ScaleToFitSingleLine searches for the size at which the text,
    ''' unwrapped, fits.
    ''' </summary>
    Public Enum TextScalingEnum
        NoScale
        ScaleToFit
        ScaleToFitSingleLine
    End Enum
    ''' <summary>
    ''' Returns a new bitmap of TextAreaSize times GScale holding Text. The caller owns the returned
    ''' bitmap, while every intermediate bitmap, graphics, brush and font is disposed by its Using
    ''' block. Each path leaves from inside its own branch, and the final Return covers only the
    ''' ScaleToFit search after it exits.
    ''' </summary>
    Public Function GetText(ByVal Text As String, ByVal TextAreaSize As Size, ByVal GScale As Single, ByVal PrgSpaceX As Single, ByVal FontFamily As FontFamily, ByVal FontSize As Single, ByVal FontStyle As FontStyle, ByVal ColorUp As Color, ByVal ColorDown As Color, ByVal Valign As TextVerticalAlignEnum, ByVal Halign As TextHorizontalAlignEnum, ByVal Scaling As TextScalingEnum, Optional Texture As Bitmap = Nothing) As Bitmap
        Dim GT As Bitmap
        Dim FS As Single
        ' A Graphics from the main form is opened only to read its horizontal DPI. It is disposed
        ' before any drawing happens.
        Using gg = TheCode.MainForm.CreateGraphics
            SetGraphics(gg)
            ' Rescales a size meant for 96 DPI to the form's DPI. At 120 DPI, for example, a
            ' FontSize of 12 becomes 96 / 120 * 12 = 9.6. The Font constructors below take this
            ' value in points.
            FS = 96 / gg.DpiX * FontSize
        End Using

        ' The output bitmap is created with integer-rounded scaled dimensions. It is not in a
        ' Using block, because it is the return value.
        GT = New Bitmap(CInt(TextAreaSize.Width * GScale), CInt(TextAreaSize.Height * GScale))
        ' Both branches under this test return, so the code after the If runs only for the two
        ' scaling modes.
        If Scaling = TextScalingEnum.NoScale Then
            If Texture Is Nothing Then
                ' Lines are drawn onto this scratch bitmap, which has the output width and a fixed
                ' 2160-pixel height, starting at y = 0. The finished block is copied into GT
                ' afterwards, so anything laid out below 2160 pixels is lost.
                Using TXTG1 As New Bitmap(CInt(TextAreaSize.Width * GScale), 2160)
                    Using TXTGR1 As Graphics = Graphics.FromImage(TXTG1)
                        ' The gradient runs from ColorUp at y = 0 to ColorDown at the scaled area
                        ' height, measured in scratch-bitmap coordinates. Because the block is
                        ' shifted only when copied, the gradient stays tied to the top of the
                        ' text, not to the output area.
                        Using LGB = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, TextAreaSize.Height * GScale), ColorUp, ColorDown)
                            Using font As New Font(FontFamily, FS * GScale, FontStyle)
                                SetGraphics(TXTGR1)

                                ' MeasureString adds padding to every result. Measuring a
                                ' reference pair and subtracting it from a larger sample cancels
                                ' that padding in the two values below.
                                Dim SM As SizeF = TXTGR1.MeasureString("Şİ", font)
                                ' The first line has the same two letters with a space between
                                ' them and is the widest line. A second line is added so that the
                                ' height difference equals exactly one line.
                                Dim SR As SizeF = TXTGR1.MeasureString("Ş İ" & vbCrLf & "Şİ", font)
                                Dim HW As Single = CSng((TextAreaSize.Width))
                                Dim VH As Single = CSng((TextAreaSize.Height))
                                ' XSP is the measured width of one space, taken as the difference
                                ' between "Ş İ" and "Şİ". It is used as the gap between words.
                                Dim XSP As Single = SR.Width - SM.Width
                                ' YSP is the advance from one line to the next, the extra height
                                ' that the second line adds.
                                Dim YSP As Single = SR.Height - SM.Height

                                ' Padding each CRLF with spaces makes it a token of its own. For
                                ' example, "Hi there" & vbCrLf & "Bye" splits into "Hi", "there",
                                ' CRLF, "Bye". The double-space replace runs once, so four spaces
                                ' in a row still leave one empty token, which is laid out like a
                                ' word. A bare LF is not split out.
                                Dim wrdz() As String = Text.Replace(vbCrLf, " " & vbCrLf & " ").Replace("  ", " ").Split(" ")
                                ' SZ holds the padded measured size of each token at the same
                                ' index as wrdz. The layout below reads widths from it instead of
                                ' measuring again.
                                Dim SZ(wrdz.Length - 1) As SizeF
                                For l As Integer = 0 To wrdz.Length - 1
                                    SZ(l) = TXTGR1.MeasureString(wrdz(l), font)
                                Next

                                ' Now lay out and draw the lines of text
                                Dim y As Single
                                Dim h As Single
                                Dim x As Single
                                Dim total As Single
                                ' Holds the wrdz indexes of the words on the current line. It is
                                ' drawn and cleared each time a line is flushed.
                                Dim dx As Collection(Of Integer) = New Collection(Of Integer)
                                x = 0
                                y = 0
                                ' x tracks the width the current line would take, including the
                                ' gaps between words. y is the top of the current line on the
                                ' scratch bitmap.
                                For j = 0 To wrdz.Length - 1
                                    ' Check for a return
                                    If wrdz(j) = vbCrLf Then
                                        ' Ensure horizontal alignment
                                        Select Case Halign
                                            ' A line break flushes the pending words. Justify is
                                            ' drawn left-aligned here, because the last line of a
                                            ' paragraph is not stretched.
                                            Case TextHorizontalAlignEnum.Left, TextHorizontalAlignEnum.Justify
                                                ' Paint left-aligned
                                                x = 0
                                                ' Each word is drawn at x, and x then advances by
                                                ' its measured width plus one space. This same
                                                ' stepping is used for every alignment except
                                                ' Justify.
                                                total = XSP
                                                For i = 0 To dx.Count - 1
                                                    TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                    x += total
                                                    x += SZ(dx(i)).Width
                                                Next
                                            Case TextHorizontalAlignEnum.Center
                                                ' Measure width of line
                                                h = 0
                                                ' Center first sums the word widths plus n - 1
                                                ' spaces. With a 400-pixel width, words of 100 and
                                                ' 80, and XSP of 10, the line is 190 wide and starts
                                                ' at (400 - 190) / 2 = 105.
                                                total = XSP
                                                ' Add each word width
                                                For i = 0 To dx.Count - 1
                                                    h += SZ(dx(i)).Width
                                                Next
                                                ' Add the spaces
                                                h += (dx.Count - 1) * total
                                                ' Draw the text to center
                                                x = (TXTG1.Width - h) / 2
                                                total = XSP
                                                For i = 0 To dx.Count - 1
                                                    TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                    x += total
                                                    x += SZ(dx(i)).Width
                                                Next
                                            ' Right uses the same line width as Center, starting
                                            ' at width minus line width. In the 400-wide example
                                            ' above, that is 210.
                                            Case TextHorizontalAlignEnum.Right
                                                ' Measure width of line
                                                h = 0
                                                total = XSP
                                                ' Add each word width
                                                For i = 0 To dx.Count - 1
                                                    h += SZ(dx(i)).Width
                                                Next
                                                ' Add the spaces
                                                h += (dx.Count - 1) * total
                                                ' Draw the text to right
                                                x = TXTG1.Width - h
                                                total = XSP
                                                For i = 0 To dx.Count - 1
                                                    TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                    x += total
                                                    x += SZ(dx(i)).Width
                                                Next
                                        End Select
                                        ' Update vertical location'
                                        y += YSP * PrgSpaceX

                                        ' Together with the PrgSpaceX step above, a line break
                                        ' moves down (1 + PrgSpaceX) line heights. Two breaks in a
                                        ' row produce an empty flush and a second such gap, which
                                        ' forms a blank paragraph line.
                                        y += YSP
                                        ' Reset line
                                        x = 0
                                        ' Empty temporary collection
                                        dx.Clear()
                                    Else
                                        ' Add word to line'
                                        If dx.Count > 0 Then x += XSP

                                        ' The first word of a line is taken without a width check.
                                        ' A word wider than the bitmap is drawn anyway and runs
                                        ' past the right edge rather than being split.
                                        If dx.Count = 0 Then
                                            ' Line has no words; add word without checking the width
                                            dx.Add(j)
                                            x += SZ(j).Width
                                        Else
                                            ' Line has words; does this word fit?
                                            If x + SZ(j).Width > TXTG1.Width Then
                                                ' No; flush current line to begin a new line
                                                ' Ensure horizontal alignment
                                                Select Case Halign
                                                    ' Reached when the current line plus a space plus
                                                    ' this word would pass the bitmap width. The pending
                                                    ' words are drawn with the chosen alignment, and the
                                                    ' new word then starts the next line.
                                                    Case TextHorizontalAlignEnum.Left
                                                        ' Paint left-aligned
                                                        x = 0
                                                        total = XSP
                                                        For i = 0 To dx.Count - 1
                                                            TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                            x += total
                                                            x += SZ(dx(i)).Width
                                                        Next
                                                    ' Center placement for a line that wrapped, computed
                                                    ' the same way as at a paragraph end.
                                                    Case TextHorizontalAlignEnum.Center
                                                        ' Measure width of line
                                                        h = 0
                                                        total = XSP
                                                        ' Add each word width
                                                        For i = 0 To dx.Count - 1
                                                            h += SZ(dx(i)).Width
                                                        Next
                                                        ' Add the spaces
                                                        h += (dx.Count - 1) * total
                                                        ' Draw the text to center
                                                        x = (TXTG1.Width - h) / 2
                                                        total = XSP
                                                        For i = 0 To dx.Count - 1
                                                            TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                            x += total
                                                            x += SZ(dx(i)).Width
                                                        Next
                                                    ' Right placement for a line that wrapped.
                                                    Case TextHorizontalAlignEnum.Right
                                                        ' Measure width of line
                                                        h = 0
                                                        total = XSP
                                                        ' Add each word width
                                                        For i = 0 To dx.Count - 1
                                                            h += SZ(dx(i)).Width
                                                        Next
                                                        ' Add the spaces
                                                        h += (dx.Count - 1) * total
                                                        ' Draw the text to right
                                                        x = TXTG1.Width - h
                                                        total = XSP
                                                        For i = 0 To dx.Count - 1
                                                            TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                            x += total
                                                            x += SZ(dx(i)).Width
                                                        Next
                                                    ' Justify applies only here, on lines ended by
                                                    ' wrapping, and sums the word widths without any
                                                    ' spaces.
                                                    Case TextHorizontalAlignEnum.Justify
                                                        ' Measure width of line
                                                        h = 0
                                                        For i = 0 To dx.Count - 1
                                                            h += SZ(dx(i)).Width
                                                        Next
                                                        ' Subtract each word width form total width
                                                        ' Divide the difference by the number of spaces'
                                                        x = 0
                                                        ' The leftover width is divided among the gaps
                                                        ' between words. With a 400-pixel width and words of
                                                        ' 100, 80 and 60, the leftover is 160 across 2 gaps,
                                                        ' so the words start at 0, 180 and 340. Math.Max
                                                        ' keeps a one-word line from dividing by zero, and
                                                        ' that word sits at x = 0.
                                                        total = (TXTG1.Width - h) / Math.Max(1, dx.Count - 1)
                                                        For i = 0 To dx.Count - 1
                                                            TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                            x += total
                                                            x += SZ(dx(i)).Width
                                                        Next
                                                End Select
                                                ' Update vertical location'
                                                y += YSP
                                                ' Reset line
                                                x = 0
                                                ' Empty temporary collection
                                                dx.Clear()
                                                ' Add word to line'
                                                dx.Add(j)
                                                ' A wrap advances by a single line height with no
                                                ' paragraph spacing. The word that did not fit
                                                ' becomes the first word of the new line, and x
                                                ' restarts at its width.
                                                x += SZ(j).Width
                                            Else
                                                ' Yes; add word to line
                                                dx.Add(j)
                                                ' The word fits, so it joins the line. x already
                                                ' includes the space that was added before the fit
                                                ' test.
                                                x += SZ(j).Width
                                            End If
                                        End If
                                    End If
                                Next
                                ' Now flush any remaining words in the line
                                If dx.Count > 0 Then
                                    ' Ensure horizontal alignment
                                    Select Case Halign
                                        ' Draws the last line, which never wraps, so Justify is
                                        ' again left-aligned. y is not advanced afterwards, so y +
                                        ' YSP is the total height of the block.
                                        Case TextHorizontalAlignEnum.Left, TextHorizontalAlignEnum.Justify
                                            ' Paint left-aligned
                                            x = 0
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                        Case TextHorizontalAlignEnum.Center
                                            ' Measure width of line'
                                            h = 0
                                            total = XSP
                                            ' Add each word width
                                            For i = 0 To dx.Count - 1
                                                h += SZ(dx(i)).Width
                                            Next
                                            ' Add the spaces
                                            h += (dx.Count - 1) * total
                                            ' Draw the text to center
                                            x = (TXTG1.Width - h) / 2
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                        Case TextHorizontalAlignEnum.Right
                                            ' Measure width of line
                                            h = 0
                                            total = XSP
                                            ' Add each word width
                                            For i = 0 To dx.Count - 1
                                                h += SZ(dx(i)).Width
                                            Next
                                            ' Add the spaces
                                            h += (dx.Count - 1) * total
                                            ' Draw the text to right
                                            x = TXTG1.Width - h
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                    End Select
                                End If

                                ' Copies the scratch bitmap into GT, clipping it to GT's size.
                                ' Only the vertical offset depends on Valign, because the
                                ' horizontal placement is already done.
                                Using newGraphics As Graphics = Graphics.FromImage(GT)
                                    SetGraphics(newGraphics)
                                    Select Case Valign
                                        Case TextVerticalAlignEnum.Top
                                            newGraphics.DrawImage(TXTG1, 0, 0)
                                        Case TextVerticalAlignEnum.Middle
                                            ' Centers the block of height y + YSP. With GT 300
                                            ' high and two lines of YSP 40, y ends at 40, the
                                            ' block is 80 high, and the offset is (300 - 80) / 2 =
                                            ' 110.
                                            newGraphics.DrawImage(TXTG1, 0, (GT.Height - y - YSP) / 2)
                                        Case TextVerticalAlignEnum.Bottom
                                            ' Bottom puts the block's lower edge on GT's lower
                                            ' edge, at 220 in the example above. A block taller
                                            ' than GT gets a negative offset, so its top is cut
                                            ' off.
                                            newGraphics.DrawImage(TXTG1, 0, (GT.Height - y - YSP))
                                    End Select
                                    ' Returning from inside the Using blocks disposes the scratch
                                    ' bitmap, its Graphics, the brush and the font. GT is handed
                                    ' to the caller.
                                    Return GT
                                End Using
                            End Using
                        End Using
                    End Using
                End Using

            Else
                ' Texture variant of NoScale. It matches the gradient branch step for step, except
                ' that the words are filled with the caller's bitmap instead of ColorUp and
                ' ColorDown.
                Using TXTG1 As New Bitmap(CInt(TextAreaSize.Width * GScale), 2160)
                    Using TXTGR1 As Graphics = Graphics.FromImage(TXTG1)

                        ' The brush is disposed here, but Texture itself stays with the caller.
                        ' The brush origin is the scratch bitmap's (0, 0), so the pattern lines up
                        ' with the top of the text block, not the output area.
                        Using LGB = New TextureBrush(Texture)
                            Using font As New Font(FontFamily, FS * GScale, FontStyle)
                                SetGraphics(TXTGR1)
                                ' Tiling repeats the texture across the whole scratch bitmap, so
                                ' words beyond the texture's own size are still filled.
                                LGB.WrapMode = Drawing2D.WrapMode.Tile
                                Dim SM As SizeF = TXTGR1.MeasureString("Şİ", font)
                                Dim SR As SizeF = TXTGR1.MeasureString("Ş İ" & vbCrLf & "Şİ", font)
                                Dim HW As Single = CSng((TextAreaSize.Width))
                                Dim VH As Single = CSng((TextAreaSize.Height))
                                ' Space width and line height are measured by the same
                                ' padding-cancelling subtraction as in the gradient branch.
                                Dim XSP As Single = SR.Width - SM.Width
                                Dim YSP As Single = SR.Height - SM.Height

                                ' Tokenizes the text exactly as the gradient branch does, giving
                                ' one token per word and per CRLF.
                                Dim wrdz() As String = Text.Replace(vbCrLf, " " & vbCrLf & " ").Replace("  ", " ").Split(" ")
                                Dim SZ(wrdz.Length - 1) As SizeF
                                For l As Integer = 0 To wrdz.Length - 1
                                    SZ(l) = TXTGR1.MeasureString(wrdz(l), font)
                                Next

                                ' Now lay out and draw the lines of text
                                Dim y As Single
                                Dim h As Single
                                Dim x As Single
                                Dim total As Single
                                Dim dx As Collection(Of Integer) = New Collection(Of Integer)
                                x = 0
                                y = 0
                                ' Same layout loop as the gradient branch, with identical
                                ' wrapping, alignment and spacing, drawing with the texture brush.
                                For j = 0 To wrdz.Length - 1
                                    ' Check for a return
                                    If wrdz(j) = vbCrLf Then
                                        ' Ensure horizontal alignment
                                        Select Case Halign
                                            ' A paragraph end draws Justify as left-aligned.
                                            Case TextHorizontalAlignEnum.Left, TextHorizontalAlignEnum.Justify
                                                ' Paint left-aligned
                                                x = 0
                                                total = XSP
                                                For i = 0 To dx.Count - 1
                                                    TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                    x += total
                                                    x += SZ(dx(i)).Width
                                                Next
                                            Case TextHorizontalAlignEnum.Center
                                                ' Measure width of line
                                                h = 0
                                                total = XSP
                                                ' Add each word width
                                                For i = 0 To dx.Count - 1
                                                    h += SZ(dx(i)).Width
                                                Next
                                                ' Add the spaces
                                                h += (dx.Count - 1) * total
                                                ' Draw the text to center
                                                x = (TXTG1.Width - h) / 2
                                                total = XSP
                                                For i = 0 To dx.Count - 1
                                                    TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                    x += total
                                                    x += SZ(dx(i)).Width
                                                Next
                                            Case TextHorizontalAlignEnum.Right
                                                ' Measure width of line
                                                h = 0
                                                total = XSP
                                                ' Add each word width
                                                For i = 0 To dx.Count - 1
                                                    h += SZ(dx(i)).Width
                                                Next
                                                ' Add the spaces
                                                h += (dx.Count - 1) * total
                                                ' Draw the text to right
                                                x = TXTG1.Width - h
                                                total = XSP
                                                For i = 0 To dx.Count - 1
                                                    TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                    x += total
                                                    x += SZ(dx(i)).Width
                                                Next
                                        End Select
                                        ' Update vertical location'
                                        y += YSP * PrgSpaceX

                                        ' A line break moves down (1 + PrgSpaceX) line heights in
                                        ' total.
                                        y += YSP
                                        ' Reset line
                                        x = 0
                                        ' Empty temporary collection
                                        dx.Clear()
                                    Else
                                        ' Add word to line'
                                        If dx.Count > 0 Then x += XSP

                                        ' A first word is placed without a width check, even if it
                                        ' is wider than the bitmap.
                                        If dx.Count = 0 Then
                                            ' Line has no words; add word without checking the width
                                            dx.Add(j)
                                            x += SZ(j).Width
                                        Else
                                            ' Line has words; does this word fit?
                                            If x + SZ(j).Width > TXTG1.Width Then
                                                ' No; flush current line to begin a new line
                                                ' Ensure horizontal alignment
                                                Select Case Halign
                                                    ' Flushes a line that wrapped because the next word
                                                    ' would pass the width.
                                                    Case TextHorizontalAlignEnum.Left
                                                        ' Paint left-aligned
                                                        x = 0
                                                        total = XSP
                                                        For i = 0 To dx.Count - 1
                                                            TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                            x += total
                                                            x += SZ(dx(i)).Width
                                                        Next
                                                    Case TextHorizontalAlignEnum.Center
                                                        ' Measure width of line
                                                        h = 0
                                                        total = XSP
                                                        ' Add each word width
                                                        For i = 0 To dx.Count - 1
                                                            h += SZ(dx(i)).Width
                                                        Next
                                                        ' Add the spaces
                                                        h += (dx.Count - 1) * total
                                                        ' Draw the text to center
                                                        x = (TXTG1.Width - h) / 2
                                                        total = XSP
                                                        For i = 0 To dx.Count - 1
                                                            TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                            x += total
                                                            x += SZ(dx(i)).Width
                                                        Next
                                                    Case TextHorizontalAlignEnum.Right
                                                        ' Measure width of line
                                                        h = 0
                                                        total = XSP
                                                        ' Add each word width
                                                        For i = 0 To dx.Count - 1
                                                            h += SZ(dx(i)).Width
                                                        Next
                                                        ' Add the spaces
                                                        h += (dx.Count - 1) * total
                                                        ' Draw the text to right
                                                        x = TXTG1.Width - h
                                                        total = XSP
                                                        For i = 0 To dx.Count - 1
                                                            TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                            x += total
                                                            x += SZ(dx(i)).Width
                                                        Next
                                                    Case TextHorizontalAlignEnum.Justify
                                                        ' Measure width of line
                                                        h = 0
                                                        For i = 0 To dx.Count - 1
                                                            h += SZ(dx(i)).Width
                                                        Next
                                                        ' Subtract each word width form total width
                                                        ' Divide the difference by the number of spaces'
                                                        x = 0
                                                        ' Justified gap: the bitmap width minus the summed
                                                        ' word widths, divided by the number of gaps, and by
                                                        ' at least 1.
                                                        total = (TXTG1.Width - h) / Math.Max(1, dx.Count - 1)
                                                        For i = 0 To dx.Count - 1
                                                            TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                            x += total
                                                            x += SZ(dx(i)).Width
                                                        Next
                                                End Select
                                                ' Update vertical location'
                                                y += YSP
                                                ' Reset line
                                                x = 0
                                                ' Empty temporary collection
                                                dx.Clear()
                                                ' Add word to line'
                                                dx.Add(j)
                                                ' The word that did not fit begins the next line,
                                                ' one line height lower.
                                                x += SZ(j).Width
                                            Else
                                                ' Yes; add word to line
                                                dx.Add(j)
                                                x += SZ(j).Width
                                            End If
                                        End If
                                    End If
                                Next
                                ' Now flush any remaining words in the line
                                If dx.Count > 0 Then
                                    ' Ensure horizontal alignment
                                    Select Case Halign
                                        ' The final line is drawn with Justify left-aligned,
                                        ' leaving y at the top of that line.
                                        Case TextHorizontalAlignEnum.Left, TextHorizontalAlignEnum.Justify
                                            ' Paint left-aligned
                                            x = 0
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                        Case TextHorizontalAlignEnum.Center
                                            ' Measure width of line'
                                            h = 0
                                            total = XSP
                                            ' Add each word width
                                            For i = 0 To dx.Count - 1
                                                h += SZ(dx(i)).Width
                                            Next
                                            ' Add the spaces
                                            h += (dx.Count - 1) * total
                                            ' Draw the text to center
                                            x = (TXTG1.Width - h) / 2
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                        Case TextHorizontalAlignEnum.Right
                                            ' Measure width of line
                                            h = 0
                                            total = XSP
                                            ' Add each word width
                                            For i = 0 To dx.Count - 1
                                                h += SZ(dx(i)).Width
                                            Next
                                            ' Add the spaces
                                            h += (dx.Count - 1) * total
                                            ' Draw the text to right
                                            x = TXTG1.Width - h
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR1.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                    End Select
                                End If

                                ' The block is placed vertically with the same offsets as the
                                ' gradient branch.
                                Using newGraphics As Graphics = Graphics.FromImage(GT)
                                    SetGraphics(newGraphics)
                                    Select Case Valign
                                        Case TextVerticalAlignEnum.Top
                                            newGraphics.DrawImage(TXTG1, 0, 0)
                                        Case TextVerticalAlignEnum.Middle
                                            ' The middle offset uses the block height y + YSP. It
                                            ' becomes negative when the block is taller than GT.
                                            newGraphics.DrawImage(TXTG1, 0, (GT.Height - y - YSP) / 2)
                                        Case TextVerticalAlignEnum.Bottom
                                            newGraphics.DrawImage(TXTG1, 0, (GT.Height - y - YSP))
                                    End Select
                                    ' Only GT survives. The scratch bitmap, texture brush and font
                                    ' are disposed as the Using blocks unwind.
                                    Return GT
                                End Using
                            End Using
                        End Using
                    End Using
                End Using

            End If
        End If
        ' Only ScaleToFit and ScaleToFitSingleLine get here. Texture, FontSize and GScale do not
        ' affect the font size chosen, because both searches create fonts directly from the search
        ' value in points.
        Dim GOAL As Single
        Dim LOW As Single = 0.0!
        ' The binary search covers font sizes from 0 to 2000 points. Text that still fits near
        ' 2000 settles just below that limit.
        Dim HIGH As Single = 2000
        Dim MID As Single
        Dim Fit As SizeF
        ' Single-line mode never wraps. It measures the whole string at each trial size and draws
        ' it once.
        If Scaling = TextScalingEnum.ScaleToFitSingleLine Then
            Using gr As Graphics = Graphics.FromImage(GT)
                ' The gradient here spans the output height directly, because the text is drawn
                ' straight into GT.
                Using LGB = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, TextAreaSize.Height * GScale), ColorUp, ColorDown)
                    SetGraphics(gr)
                    Do
                        ' The first trial is 1000. Each pass halves the range, so after 15 passes
                        ' the range is below 0.1, since 2000 / 2^15 is about 0.06.
                        MID = (LOW + HIGH) / 2!
                        Using font As New Font(FontFamily, MID, FontStyle)
                            ' With no width limit, MeasureString breaks lines only at line breaks
                            ' inside Text. Fit therefore covers every such line at once.
                            Fit = gr.MeasureString(Text, font)
                            ' The size is too large if either the width or the height of the
                            ' measured text exceeds GT.
                            If Fit.Width > GT.Width Or Fit.Height > GT.Height Then
                                ' text does not fit, try a smaller font
                                HIGH = MID
                            Else
                                ' look for bigger font'
                                LOW = MID
                            End If
                            ' Quit 
                            If HIGH - LOW < 0.1 Then

                                ' Horizontal placement uses the width Fit measured at the final
                                ' trial size. Justify has nothing to spread on a single line, so
                                ' it is treated as Left.
                                Select Case Halign
                                    Case TextHorizontalAlignEnum.Left, TextHorizontalAlignEnum.Justify
                                        GOAL = 0
                                    Case TextHorizontalAlignEnum.Right
                                        GOAL = GT.Width - Fit.Width
                                    Case TextHorizontalAlignEnum.Center
                                        GOAL = (GT.Width - Fit.Width) / 2
                                End Select
                                Dim GOAL2 As Single
                                ' Vertical placement uses the same Fit measurement. Middle places
                                ' the text at half of GT's height minus its height.
                                Select Case Valign
                                    Case TextVerticalAlignEnum.Top
                                        GOAL2 = 0
                                    Case TextVerticalAlignEnum.Middle
                                        GOAL2 = (GT.Height - Fit.Height) / 2
                                    Case TextVerticalAlignEnum.Bottom
                                        GOAL2 = GT.Height - Fit.Height
                                End Select
                                ' The text is drawn at the last trial size, MID, straight into GT
                                ' at the offsets computed above.
                                gr.DrawString(Text, font, LGB, GOAL, GOAL2)
                                ' Leaving the infinite Do loop through Return also disposes the
                                ' font, the brush and the Graphics.
                                Return GT
                            End If
                        End Using
                    Loop While True
                End Using
            End Using
        End If
        ' The wrapped search has its own range of 0 to 2000 points and stops at a finer 0.01
        ' tolerance.
        Dim SML As Single = 0.0!
        Dim BIG As Single = 2000

        Do
            ' The first trial is 1000. The range is halved each pass until it is under 0.01, which
            ' takes 18 full layouts, since 2000 / 2^18 is about 0.008.
            Dim MD As Single = (SML + BIG) / 2.0!
            ' test this font.
            Dim WD As Single
            WD = 0.0!
            ' Every trial builds a new scratch bitmap and lays the whole text out again. The
            ' bitmap from the last trial is the one copied into GT.
            Using TXTG As New Bitmap(CInt(TextAreaSize.Width * GScale), 2160)
                Using TXTGR As Graphics = Graphics.FromImage(TXTG)
                    Using LGB = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, TextAreaSize.Height * GScale), ColorUp, ColorDown)
                        ' The trial size is used directly in points, without the DPI correction
                        ' that NoScale applies.
                        Using font As New Font(FontFamily, MD, FontStyle)
                            SetGraphics(TXTGR)

                            Dim SM As SizeF = TXTGR.MeasureString("Şİ", font)
                            Dim SR As SizeF = TXTGR.MeasureString("Ş İ" & vbCrLf & "Şİ", font)
                            Dim HW As Single = CSng((TextAreaSize.Width))
                            Dim VH As Single = CSng((TextAreaSize.Height))
                            Dim XSP As Single = SR.Width - SM.Width
                            Dim YSP As Single = SR.Height - SM.Height

                            Dim wrdz() As String = Text.Replace(vbCrLf, " " & vbCrLf & " ").Replace("  ", " ").Split(" ")
                            Dim SZ(wrdz.Length - 1) As SizeF
                            For l As Integer = 0 To wrdz.Length - 1
                                SZ(l) = TXTGR.MeasureString(wrdz(l), font)
                                ' WD records the widest single token at this size. The fit test
                                ' uses it to reject sizes at which some word cannot fit on a line.
                                WD = Math.Max(SZ(l).Width, WD)
                            Next

                            ' Now lay out and draw the lines of text
                            Dim y As Single
                            Dim h As Single
                            Dim x As Single
                            Dim total As Single
                            Dim dx As Collection(Of Integer) = New Collection(Of Integer)
                            x = 0
                            y = 0
                            ' Same wrapping layout as NoScale, drawn with the gradient brush, so y
                            ' + YSP gives this trial's block height.
                            For j = 0 To wrdz.Length - 1
                                ' Check for a return
                                If wrdz(j) = vbCrLf Then
                                    ' Ensure horizontal alignment
                                    Select Case Halign
                                        ' At a paragraph end, Justify is drawn left-aligned.
                                        Case TextHorizontalAlignEnum.Left, TextHorizontalAlignEnum.Justify
                                            ' Paint left-aligned
                                            x = 0
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                        Case TextHorizontalAlignEnum.Center
                                            ' Measure width of line
                                            h = 0
                                            total = XSP
                                            ' Add each word width
                                            For i = 0 To dx.Count - 1
                                                h += SZ(dx(i)).Width
                                            Next
                                            ' Add the spaces
                                            h += (dx.Count - 1) * total
                                            ' Draw the text to center
                                            x = (TXTG.Width - h) / 2
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                        Case TextHorizontalAlignEnum.Right
                                            ' Measure width of line
                                            h = 0
                                            total = XSP
                                            ' Add each word width
                                            For i = 0 To dx.Count - 1
                                                h += SZ(dx(i)).Width
                                            Next
                                            ' Add the spaces
                                            h += (dx.Count - 1) * total
                                            ' Draw the text to right
                                            x = TXTG.Width - h
                                            total = XSP
                                            For i = 0 To dx.Count - 1
                                                TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                x += total
                                                x += SZ(dx(i)).Width
                                            Next
                                    End Select
                                    ' Update vertical location'
                                    y += YSP * PrgSpaceX

                                    ' Paragraph spacing is part of the measured block height, so a
                                    ' larger PrgSpaceX leads to a smaller chosen font.
                                    y += YSP
                                    ' Reset line
                                    x = 0
                                    ' Empty temporary collection
                                    dx.Clear()
                                Else
                                    ' Add word to line'
                                    If dx.Count > 0 Then x += XSP

                                    ' As in NoScale, the first word skips the width check; the fit
                                    ' test relies on WD to catch words that are too wide.
                                    If dx.Count = 0 Then
                                        ' Line has no words; add word without checking the width
                                        dx.Add(j)
                                        x += SZ(j).Width
                                    Else
                                        ' Line has words; does this word fit?
                                        If x + SZ(j).Width > TXTG.Width Then
                                            ' No; flush current line to begin a new line
                                            ' Ensure horizontal alignment
                                            Select Case Halign
                                                ' Flushes a line that wrapped.
                                                Case TextHorizontalAlignEnum.Left
                                                    ' Paint left-aligned
                                                    x = 0
                                                    total = XSP
                                                    For i = 0 To dx.Count - 1
                                                        TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                        x += total
                                                        x += SZ(dx(i)).Width
                                                    Next
                                                Case TextHorizontalAlignEnum.Center
                                                    ' Measure width of line
                                                    h = 0
                                                    total = XSP
                                                    ' Add each word width
                                                    For i = 0 To dx.Count - 1
                                                        h += SZ(dx(i)).Width
                                                    Next
                                                    ' Add the spaces
                                                    h += (dx.Count - 1) * total
                                                    ' Draw the text to center
                                                    x = (TXTG.Width - h) / 2
                                                    total = XSP
                                                    For i = 0 To dx.Count - 1
                                                        TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                        x += total
                                                        x += SZ(dx(i)).Width
                                                    Next
                                                Case TextHorizontalAlignEnum.Right
                                                    ' Measure width of line
                                                    h = 0
                                                    total = XSP
                                                    ' Add each word width
                                                    For i = 0 To dx.Count - 1
                                                        h += SZ(dx(i)).Width
                                                    Next
                                                    ' Add the spaces
                                                    h += (dx.Count - 1) * total
                                                    ' Draw the text to right
                                                    x = TXTG.Width - h
                                                    total = XSP
                                                    For i = 0 To dx.Count - 1
                                                        TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                        x += total
                                                        x += SZ(dx(i)).Width
                                                    Next
                                                Case TextHorizontalAlignEnum.Justify
                                                    ' Measure width of line
                                                    h = 0
                                                    For i = 0 To dx.Count - 1
                                                        h += SZ(dx(i)).Width
                                                    Next
                                                    ' Subtract each word width form total width
                                                    ' Divide the difference by the number of spaces'
                                                    x = 0
                                                    ' Justified gap: the width left over after the
                                                    ' words, divided by the number of gaps, and by at
                                                    ' least 1.
                                                    total = (TXTG.Width - h) / Math.Max(1, dx.Count - 1)
                                                    For i = 0 To dx.Count - 1
                                                        TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                                        x += total
                                                        x += SZ(dx(i)).Width
                                                    Next
                                            End Select
                                            ' Update vertical location'
                                            y += YSP
                                            ' Reset line
                                            x = 0
                                            ' Empty temporary collection
                                            dx.Clear()
                                            ' Add word to line'
                                            dx.Add(j)
                                            ' The word that did not fit starts the next line, one
                                            ' line height lower.
                                            x += SZ(j).Width
                                        Else
                                            ' Yes; add word to line
                                            dx.Add(j)
                                            x += SZ(j).Width
                                        End If
                                    End If
                                End If
                            Next
                            ' Now flush any remaining words in the line
                            If dx.Count > 0 Then
                                ' Ensure horizontal alignment
                                Select Case Halign
                                    ' The final line is drawn with Justify left-aligned, and y is
                                    ' left at the top of that line.
                                    Case TextHorizontalAlignEnum.Left, TextHorizontalAlignEnum.Justify
                                        ' Paint left-aligned
                                        x = 0
                                        total = XSP
                                        For i = 0 To dx.Count - 1
                                            TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                            x += total
                                            x += SZ(dx(i)).Width
                                        Next
                                    Case TextHorizontalAlignEnum.Center
                                        ' Measure width of line'
                                        h = 0
                                        total = XSP
                                        ' Add each word width
                                        For i = 0 To dx.Count - 1
                                            h += SZ(dx(i)).Width
                                        Next
                                        ' Add the spaces
                                        h += (dx.Count - 1) * total
                                        ' Draw the text to center
                                        x = (TXTG.Width - h) / 2
                                        total = XSP
                                        For i = 0 To dx.Count - 1
                                            TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                            x += total
                                            x += SZ(dx(i)).Width
                                        Next
                                    Case TextHorizontalAlignEnum.Right
                                        ' Measure width of line
                                        h = 0
                                        total = XSP
                                        ' Add each word width
                                        For i = 0 To dx.Count - 1
                                            h += SZ(dx(i)).Width
                                        Next
                                        ' Add the spaces
                                        h += (dx.Count - 1) * total
                                        ' Draw the text to right
                                        x = TXTG.Width - h
                                        total = XSP
                                        For i = 0 To dx.Count - 1
                                            TXTGR.DrawString(wrdz(dx(i)), font, LGB, x, y)
                                            x += total
                                            x += SZ(dx(i)).Width
                                        Next
                                End Select
                            End If

                            ' And binds tighter than Or here. A size is too large if text over 150
                            ' characters fills more than 85% of GT's height, if any text fills
                            ' more than 95%, or if one word is wider than the bitmap. With a
                            ' height of 400, a 350-pixel block fails for a 200-character text,
                            ' because 350 > 340, but fits for a 100-character one, because 350 <=
                            ' 380.
                            If Text.Length > 150 And (y + YSP > GT.Height * 0.85) Or (y + YSP > GT.Height * 0.95) Or (WD > TXTG.Width) Then
                                ' Text does not fit into bitmap, keep searching lower size
                                BIG = MD
                            Else

                                ' Text fits into the textbox, try a bigger font size
                                SML = MD
                            End If
                            ' Check if we've found the best fit
                            If BIG - SML < 0.01 Then
                                ' Once the range is under 0.01, the current trial's scratch bitmap
                                ' is copied into GT with the same vertical offsets as NoScale.
                                Using newGraphics As Graphics = Graphics.FromImage(GT)
                                    SetGraphics(newGraphics)
                                    Select Case Valign
                                        Case TextVerticalAlignEnum.Top
                                            newGraphics.DrawImage(TXTG, 0, 0)
                                        Case TextVerticalAlignEnum.Middle
                                            ' Middle centers the block of height y + YSP, taken
                                            ' from this last trial.
                                            newGraphics.DrawImage(TXTG, 0, (GT.Height - y - YSP) / 2)
                                        Case TextVerticalAlignEnum.Bottom
                                            newGraphics.DrawImage(TXTG, 0, (GT.Height - y - YSP))
                                    End Select
                                End Using
                                ' Exit Do runs after the inner Using blocks are left, so this
                                ' trial's font, brush and scratch bitmap are disposed before GT is
                                ' returned below.
                                Exit Do
                            End If
                        End Using
                    End Using
                End Using
            End Using
            ' Loop until BIG and SML are very close
        Loop While True
        ' Reached only through the Exit Do above, since the loop condition is always True.
        Return GT
    End Function
    ''' <summary>
    ''' No explicit values are given for the first two members, so Phone is 0 and Mail is 1.
    ''' </summary>
    Public Enum ValidationFor
        Phone
        Mail
        ''' <summary>
        ''' PhoneNumber is an alias with the same value as Phone, so the two compare equal and can
        ''' be used in place of each other.
        ''' </summary>
        PhoneNumber = Phone
    End Enum
    ''' <summary>
    ''' Every member has an explicit number, so inserting or reordering members leaves existing
    ''' values unchanged. The numbers run from 9 to 51 with 50 left unassigned.
    ''' </summary>
    Public Enum TextEnum
        New_User = 9
        Login_Information = 10
        CreateUser_UserName = 11
        CreateUser_CheckAvailability = 12
        CreateUser_UserNameExplanation = 13
        CreateUser_Password = 14
        Show_Password = 15
        CreateUser_PasswordExplanation = 16
        Personal_Information = 17
        CreateUser_NameSurname = 18
        CreateUser_NameSurnameExplanation = 19
        CreateUser_NickName = 20
        CreateUser_NickNameExplanation = 21
        Contact_Information = 22
        CreateUser_PhoneNumber = 23
        CreateUser_PhoneNumberExplanation = 24
        CreateUser_EmailAddress = 25
        CreateUser_EmailAddressExplanation = 26
        Geo_Information = 27
        CreateUser_Country = 28
        CreateUser_CountryExplanation = 29
        CreateUser_State = 30
        CreateUser_StateExplanation = 31
        CreateUser_City = 32
        CreateUser_CityExplanation = 33
        Timezone = 34
        CreateUser_TimezoneExplanation = 35
        Education_Information = 36
        CreateUser_EducationStatus = 37
        Student = 38
        Graduate = 39
        Teacher = 40
        No_Student = 41
        CreateUser_EducationExplanation = 42
        CreateUser_School = 43
        CreateUser_SchoolExplanation = 44
        CreateUser_GradeClass = 45
        CreateUser_GradeClassExplanation = 46
        BasicInfo_Title = 47
        BasicInfo_Text = 48
        Go_Back = 49
        ''' <summary>
        ''' The number goes from 49 to 51 here, so 50 has no member; any cast of 50 to this enum
        ''' yields an unnamed value.
        ''' </summary>
        Proceed = 51
    End Enum
    ''' <summary>
    ''' The values are implicit, 0 to 3 in declaration order, so reordering the members changes the
    ''' number each name stands for.
    ''' </summary>
    Public Enum ProperTypeEnum
        ALLCAPS
        nocaps
        WordCaps
        Sentencecaps
    End Enum

End Module
