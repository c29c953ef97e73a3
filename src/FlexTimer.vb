' Shows a countdown or count-up clock whose colour moves from green through yellow to red as
' elapsed time approaches TimerGoal. StartTimer records the start time and enables a Tick timer
' every CounterInterval ms. Each tick updates TimeElapsed and invalidates the control. Painter
' fits a bold monospace font to the control once and caches the size in MYFontSize. ChangeScale
' and StartTimer reset that cache to 0, which forces a new fit. Bounds scale from a 3840×2160
' reference area, as in the other Flex controls.
Imports System.ComponentModel

Public Class FlexTimer
    Private MyScale As Single = 1.0
    Public TimerGoal As Long = 10000
    Enum TimerType
        CounterTimer
        Timer
    End Enum
    Public CounterType As TimerType = TimerType.CounterTimer
    Public GreenColor As Color = Color.FromArgb(255, 0, 153, 51)
    Public YellowColor As Color = Color.FromArgb(255, 255, 204, 0)
    Public RedColor As Color = Color.FromArgb(255, 255, 0, 102)
    ''' <summary>
    ''' The thresholds are fractions of TimerGoal. With 10000 ms the text is solid green until 7000,
    ''' blends to yellow by 9000, blends to red by 10000, and then stays red.
    ''' </summary>
    Public GreenToYellowTreshold As Single = 7 / 10
    Public YellowToRedTreshold As Single = 9 / 10



    Private WithEvents CounterTimer As Timer = New Timer With {.Enabled = False}
    Public CounterInterval As Integer = 19
    Public MyBounds As New Rectangle(0, 0, 200, 200)
    ''' <summary>
    ''' TimeStarted is reset by StartTimer and compared with Now on each tick.
    ''' </summary>
    Private TimeStarted As DateTime = Now
    Public TimeElapsed As TimeSpan = Now - Now
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Private Sub Initialisator(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler MyBase.ParentChanged, AddressOf ChangeScale
        AddHandler MyBase.ParentForm.SizeChanged, AddressOf ChangeScale
        AddHandler Me.ParentForm.Load, AddressOf BeginInitialisation
        AddHandler MyBase.PreviewKeyDown, AddressOf PreviewKeyHandler
        Me.WhenFirstShown(AddressOf BeginInitialisation)
    End Sub
    Private Sub BeginInitialisation()
        ChangeScale(Nothing, Nothing)
    End Sub
    Private Sub ChangeScale(sender As Object, e As EventArgs)
        ' Both checks are needed because the scale reads ParentForm's client size.
        If Not (Me.Parent Is Nothing) AndAlso Not (Me.ParentForm Is Nothing) Then
            Me.BackColor = Color.Transparent
            MyScale = Math.Min(Me.ParentForm.ClientSize.Width / 3840, Me.ParentForm.ClientSize.Height / 2160)
            Me.Bounds = New Rectangle(MyBounds.X * MyScale, MyBounds.Y * MyScale, MyBounds.Width * MyScale, MyBounds.Height * MyScale)
            ' A zero font size makes the next paint refit the text to the new bounds.
            MYFontSize = 0
        End If
    End Sub
    Public Sub StartTimer()
        MYFontSize = 0
        CounterTimer.Interval = CounterInterval
        TimeStarted = Now
        CounterTimer.Enabled = True
    End Sub
    Public Sub StopTimer()
        CounterTimer.Enabled = False
    End Sub
    Private Sub ReleaseTimer(sender As Object, e As EventArgs) Handles Me.Disposed
        CounterTimer.Enabled = False
        CounterTimer.Dispose()
    End Sub
    ''' <summary>
    ''' The displayed time comes only from this tick, so a stopped timer keeps showing its last
    ''' value.
    ''' </summary>
    Private Sub PainterTimer(sender As Object, e As EventArgs) Handles CounterTimer.Tick
        TimeElapsed = Now - TimeStarted
        Me.Invalidate()
    End Sub
    Private MYFontSize As Single
    Private Sub Painter(sender As Object, e As PaintEventArgs) Handles Me.Paint
        BitmapProvider.SetGraphics(e.Graphics)

        ' Binary search between 0 and 1000 points. The loop shrinks the range until it is under
        ' 0.01, which takes 17 halvings (1000/2^17 ≈ 0.0076). The widest sample text, "+
        ' 00:00.00", decides whether the text fits.
        If MYFontSize = 0 Then
            Dim SizeMin As Single = 0
            Dim SizeMax As Single = 1000
            Do
                MYFontSize = (SizeMax + SizeMin) / 2
                Using TestFont As New Font(FontFamily.GenericMonospace, MYFontSize, FontStyle.Bold)

                    Dim MeasureString As SizeF = e.Graphics.MeasureString("+ 00:00.00", TestFont)

                    If MeasureString.Width > Me.Width Or MeasureString.Height > Me.Height Then
                        SizeMax = MYFontSize
                    Else
                        SizeMin = MYFontSize
                    End If
                    If SizeMax - SizeMin < 0.01 Then Exit Do
                End Using
            Loop
        End If

        ' TotalMilliseconds is a Double and is rounded to Long here.
        Dim TextTime As Long = TimeElapsed.TotalMilliseconds

        Dim YA As Integer = YellowColor.A
        Dim YR As Integer = YellowColor.R
        Dim YG As Integer = YellowColor.G
        Dim YB As Integer = YellowColor.B

        Dim GA As Integer = GreenColor.A
        Dim GR As Integer = GreenColor.R
        Dim GG As Integer = GreenColor.G
        Dim GB As Integer = GreenColor.B

        Dim RA As Integer = RedColor.A
        Dim RR As Integer = RedColor.R
        Dim RG As Integer = RedColor.G
        Dim RB As Integer = RedColor.B

        Dim CurrentA As Integer
        Dim CurrentR As Integer
        Dim CurrentG As Integer
        Dim CurrentB As Integer


        ' This is the yellow-to-red blend. With a goal of 10000 at 9500 ms, the numerator is 500
        ' and the denominator is 1000, so the colour is halfway. The numerator is clamped so that
        ' time past the goal stays pure red. The zero guard covers a threshold of 1.
        If TextTime >= TimerGoal * YellowToRedTreshold Then
            Dim Numerator As Single = TextTime - (TimerGoal * YellowToRedTreshold)
            Dim Denominator As Single = TimerGoal - (TimerGoal * YellowToRedTreshold)
            If Numerator > Denominator Then Numerator = Denominator
            If Denominator = 0 Then Denominator = 1
            CurrentA = YA + ((RA - YA) * Numerator / Denominator)
            CurrentR = YR + ((RR - YR) * Numerator / Denominator)
            CurrentG = YG + ((RG - YG) * Numerator / Denominator)
            CurrentB = YB + ((RB - YB) * Numerator / Denominator)
        ElseIf TextTime >= TimerGoal * GreenToYellowTreshold Then
            Dim Numerator As Single = TextTime - (TimerGoal * GreenToYellowTreshold)
            Dim Denominator As Single = (TimerGoal * YellowToRedTreshold) - (TimerGoal * GreenToYellowTreshold)
            If Denominator = 0 Then Denominator = 1
            CurrentA = GA + ((YA - GA) * Numerator / Denominator)
            CurrentR = GR + ((YR - GR) * Numerator / Denominator)
            CurrentG = GG + ((YG - GG) * Numerator / Denominator)
            CurrentB = GB + ((YB - GB) * Numerator / Denominator)
        Else
            CurrentA = GreenColor.A
            CurrentR = GreenColor.R
            CurrentG = GreenColor.G
            CurrentB = GreenColor.B
        End If
        Dim TextValue As Long
        If CounterType = TimerType.CounterTimer Then
            ' A countdown turns negative once the goal passes, and MinusSign then shows "-".
            TextValue = TimerGoal - TextTime
        Else
            TextValue = TextTime
        End If

        Dim timerText As String = "{0} {1}:{2}"

        ' Minutes and seconds come from the absolute value. For −61234 ms, minutes is 1 and the
        ' remainder 1234 becomes 1.234 s, so the result is "- 01:01.23".
        Dim minutes As Integer = Int(System.Math.Abs(TextValue) / 60000)
        Dim seconds As Single = System.Math.Abs(TextValue) Mod 60000
        Dim MinusSign As String = " "
        If TextValue < 0 Then MinusSign = "-"

        seconds = seconds / 1000

        ' Commas become dots so that cultures with a decimal comma still show a dot.
        timerText = String.Format(timerText, MinusSign, minutes.ToString("00"), seconds.ToString("00.00")).Replace(",", ".")

        Using TimerFont As New Font(FontFamily.GenericMonospace, MYFontSize, FontStyle.Bold)
            Using FontBrush As New SolidBrush(Color.FromArgb(CurrentA, CurrentR, CurrentG, CurrentB))
                Dim measuredText As SizeF = e.Graphics.MeasureString(timerText, TimerFont)
                ' The text is anchored to the bottom-right corner by subtracting its measured
                ' size.
                e.Graphics.DrawString(timerText, TimerFont, FontBrush, Me.Width - measuredText.Width, Me.Height - measuredText.Height)
            End Using
        End Using
    End Sub
End Class
