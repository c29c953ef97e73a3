' Runs four click-based mini-games on one user control, chosen by TheCode.CurrentGameNo: finding
' grid pictures that also appear in a question column, clicking moving numbers in ascending order,
' clicking numbers at shuffled fixed positions in ascending order, and matching pairs of identical
' objects. InitialiseGame builds each game's layout tables once, resets the level to 1, starts the
' ComboControl session and music, and calls RefreshLevel, which rebuilds the objects for the
' current level. HandleMouseDown scores each click through ComboControl and advances rounds and
' levels. After level 10, or when lives run out at a level boundary, it calls FinishGame, which
' computes and records scores and shows the score panel. ShowReview fills the result panel, whose
' parts a 100 ms timer then reveals step by step, and Painter draws whatever the current game
' holds.
Imports System.Collections.ObjectModel

Public Class FlexGameControl
    Inherits UserControl

    ''' <summary>
    ''' Ratio between the 3840 by 2160 design space and the parent form's client area. ChangeScale
    ''' sets it, and Painter uses it to scale the game 1 background; it stays 1.0 until the first
    ''' rescale.
    ''' </summary>
    Dim MyScale As Single = 1.0
    ''' <summary>
    ''' Design-space bounds of the control, which ChangeScale multiplies by MyScale to get the real
    ''' Bounds. Because the field is public, a caller that changes it sees no effect until
    ''' ChangeScale runs again, for example on the next form resize.
    ''' </summary>
    Public MyBounds As New Rectangle(0, 0, 200, 200)


    ''' <summary>
    ''' Grid of 100 picture slots for game 1, built once in InitialiseGame as 10 rows by 10 columns
    ''' of 200-unit cells. RefreshLevel gives the visible ones new bitmaps every round.
    ''' </summary>
    Dim Game_01_Options As New Collection(Of GameObjectClass)
    ''' <summary>
    ''' Rounds per level in game 1, indexed by level minus 1: levels 1 to 4 need 4 completed rounds,
    ''' then 5 at level 5, rising to 10 at level 10. Multiplied by the picks per round in
    ''' Game_01_TrueOptions this gives 4+8+12+16+25+36+49+64+81+100 = 395, the TotalObjects set for
    ''' game 1.
    ''' </summary>
    Dim Game_01_Repeats() As Integer = {4, 4, 4, 4, 5, 6, 7, 8, 9, 10}
    ''' <summary>
    ''' Per-level arrays of values passed to GoSuccess, indexed first by level minus 1 and then by
    ''' CurrentClick, so level L's array must hold at least L entries.
    ''' </summary>
    Dim Game_01_ComboTimers As New Collection(Of Long())
    ''' <summary>
    ''' Options marked per round, indexed by level minus 1: level L marks L options and fills the
    ''' top L question slots.
    ''' </summary>
    Dim Game_01_TrueOptions() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
    ''' <summary>
    ''' Ten question slots down the left column. RefreshLevel copies a marked option's bitmap and
    ''' name into slot Order - 1, so HandleMouseDown can match a clicked option back to its slot by
    ''' Name.
    ''' </summary>
    Dim Game_01_Questions As New Collection(Of GameObjectClass)
    ''' <summary>
    ''' The options whose Visible was true at the last RefreshLevel. Marking, hit-testing and
    ''' drawing work on this subset, not on the full grid.
    ''' </summary>
    Dim Game_01_Visible_Options As New Collection(Of GameObjectClass)

    ''' <summary>
    ''' Number objects for games 2 and 3, rebuilt by RefreshLevel for each level and disposed before
    ''' the lists are cleared.
    ''' </summary>
    Dim Game_02_Numbers As New Collection(Of FloatingNumbersClass)
    Dim Game_03_Numbers As New Collection(Of FloatingNumbersClass)

    ''' <summary>
    ''' Numbers per level for games 2 and 3, indexed by level minus 1; both tables sum to 395,
    ''' matching TotalObjects. For game 3 a level's count also equals the number of points stored
    ''' for that level in Game_03_Locations, for example 16 points at level 4.
    ''' </summary>
    Dim Game_02_Levels() As Integer = {7, 8, 9, 16, 25, 36, 49, 64, 81, 100}
    Dim Game_03_Levels() As Integer = {7, 8, 9, 16, 25, 36, 49, 64, 81, 100}
    ''' <summary>
    ''' Pairs per level for game 4. Each pair adds two objects, so level L needs 2 ×
    ''' Game_04_Levels(L - 1) locations, for example 48 at level 6. The values sum to 248, the
    ''' TotalObjects used for game 4.
    ''' </summary>
    Dim Game_04_Levels() As Integer = {2, 4, 8, 12, 18, 24, 32, 40, 48, 60}
    ''' <summary>
    ''' For games 2 and 3, the next value the player must click; for game 4, the count of matched
    ''' pairs plus one. RefreshLevel resets each of them to 1 for its game.
    ''' </summary>
    Dim Game_02_NextNumber As Integer
    Dim Game_03_NextNumber As Integer
    Dim Game_04_NextNumber As Integer

    ''' <summary>
    ''' True while RefreshLevel is rebuilding the level, false otherwise.
    ''' </summary>
    Dim ModificationInProgress As Boolean = False

    ''' <summary>
    ''' Fires every 30 ms while game 2 runs. InitialiseGame enables it for game 2 and FinishGame
    ''' disables it.
    ''' </summary>
    Dim WithEvents MovingTimer As New Timer With {.Enabled = False, .Interval = 30}
    ''' <summary>
    ''' Game 1 progress counters: CurrentRepeat counts finished rounds within the level, and
    ''' CurrentClick counts correct picks within the round and indexes the level's combo-timer
    ''' array.
    ''' </summary>
    Dim CurrentRepeat As Integer
    Dim CurrentClick As Integer

    Dim WithEvents GameTimer As New Windows.Forms.Timer With {.Interval = 40, .Enabled = False}

    ''' <summary>
    ''' While this is true Painter draws nothing. That blanks the playfield from the moment a level
    ''' is completed until RefreshLevel clears the flag once the new layout is ready.
    ''' </summary>
    Dim LevelPreparing As Boolean = False
    ''' <summary>
    ''' Design-space positions for game 3 numbers, one array per level, multiplied by
    ''' TheCode.GlobalScale when they are assigned to the numbers.
    ''' </summary>
    Dim Game_03_Locations As New Collection(Of PointF())
    ''' <summary>
    ''' Design-space positions for game 4 objects, one array per level, holding two entries per
    ''' pair.
    ''' </summary>
    Dim Game_04_Locations As New Collection(Of PointF())
    ''' <summary>
    ''' Game 4 objects stored in pairs: RefreshLevel adds two objects built from the same index and
    ''' variant one after the other.
    ''' </summary>
    Dim Game_04_Objects As New Collection(Of FloatingNumbersClass)
    ''' <summary>
    ''' The first object of a pending pair in game 4, or Nothing when no object is waiting for its
    ''' partner.
    ''' </summary>
    Dim FlippedCard As FloatingNumbersClass
    ''' <summary>
    ''' Time of the last accepted mouse-down, used to ignore clicks that arrive less than 100 ms
    ''' later.
    ''' </summary>
    Dim LastClickedAt As DateTime = Now
    ''' <summary>
    ''' Attention and focus indexes from the last FinishGame. They are reset to zero there and
    ''' displayed by ShowReview.
    ''' </summary>
    Dim AttScore As Long
    Dim FocusScore As Long

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Runs on the control's Load event. It reads ParentForm directly, so the control must already
    ''' sit on a form when it loads, otherwise AddHandler on the ParentForm events fails with a null
    ''' reference. Rescaling is wired to both a parent change and a form resize, so Bounds follows
    ''' the form's client size.
    ''' </summary>
    Private Sub Initialisator(sender As Object, e As EventArgs) Handles Me.Load

        AddHandler ParentChanged, AddressOf ChangeScale
        AddHandler ParentForm.SizeChanged, AddressOf ChangeScale
        AddHandler ParentForm.Load, AddressOf BeginInitialisation

        AddHandler PreviewKeyDown, AddressOf TheCode.PreviewKeyHandler

        ' Also hands BeginInitialisation to WhenFirstShown. Running ChangeScale more than once
        ' does no harm, because it recomputes Bounds from MyBounds each time.
        Me.WhenFirstShown(AddressOf BeginInitialisation)

    End Sub

    ''' <summary>
    ''' Takes no parameters so it can be passed to WhenFirstShown, and VB's relaxed delegate
    ''' conversion also lets it handle ParentForm.Load. It rescales with no sender or event data,
    ''' and ChangeScale reads neither.
    ''' </summary>
    Private Sub BeginInitialisation()

        ChangeScale(Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Fits the control to the parent form by using the smaller of the width and height ratios to
    ''' 3840 by 2160, which keeps the aspect ratio. For a 1920 by 1200 client area the ratios are
    ''' 0.5 and about 0.556, so MyScale is 0.5 and the default 200 by 200 MyBounds becomes 100 by
    ''' 100 pixels.
    ''' </summary>
    Private Sub ChangeScale(sender As Object, e As EventArgs)

        ' ParentChanged also fires when the control loses its parent, and with no parent there is
        ' nothing to fit.
        If Parent Is Nothing Then
            Exit Sub
        End If

        BackColor = Color.Transparent
        MyScale = Math.Min(ParentForm.ClientSize.Width / 3840, ParentForm.ClientSize.Height / 2160)

        ' The products are Single; assigning them to the Integer fields of Rectangle rounds them
        ' to whole pixels.
        Bounds = New Rectangle(MyBounds.X * MyScale, MyBounds.Y * MyScale, MyBounds.Width * MyScale, MyBounds.Height * MyScale)

    End Sub

    ''' <summary>
    ''' Starts the game selected by TheCode.CurrentGameNo at level 1. Layout tables are built only
    ''' when their collection is empty, so the scaled game 1 rectangles keep the TheCode.GlobalScale
    ''' value from the first start. Each branch sets TotalObjects, starts the session, plays the
    ''' game's music, shows the combo display and the control, and ends with RefreshLevel, which
    ''' needs CurrentGameLevel set beforehand. A CurrentGameNo outside 1 to 4 only resets LiveCount.
    ''' </summary>
    Public Sub InitialiseGame()

        ' Lives are reset on every game start. The level-change checks in HandleMouseDown end the
        ' game when this is zero or less.
        TheCode.ComboControl.LiveCount = 10

        Select Case TheCode.CurrentGameNo

            Case 1

                'In case of the first start
                If Game_01_Options.Count = 0 Then

                    ' Level tables shared by reference between cells. Spec_k has its last k
                    ' entries set, so index i is true when i >= 10 - k, and a cell using Spec_k is
                    ' true at index L - 1 for levels L >= 11 - k. For example, Spec_03 is true at
                    ' indices 7, 8 and 9, which are levels 8 to 10.
                    Dim Spec_01(9) As Boolean 'all of 10
                    Dim Spec_02(9) As Boolean 'all of 9, all of 10
                    Dim Spec_03(9) As Boolean 'all of 8, all of 9, all of 10
                    Dim Spec_04(9) As Boolean 'all of 7, all of 8, all of 9, all of 10
                    Dim Spec_05(9) As Boolean 'all of 6, all of 7, all of 8, all of 9, all of 10
                    Dim Spec_06(9) As Boolean 'all of 5, all of 6, all of 7, all of 8, all of 9, all of 10
                    Dim Spec_07(9) As Boolean 'all of 4, all of 5, all of 6, all of 7, all of 8, all of 9, all of 10
                    Dim Spec_08(9) As Boolean 'all of 3, all of 4, all of 5, all of 6, all of 7, all of 8, all of 9, all of 10
                    Dim Spec_09(9) As Boolean 'all of 2, all of 3, all of 4, all of 5, all of 6, all of 7, all of 8, all of 9, all of 10
                    Dim Spec_10(9) As Boolean 'all of 1, all of 2, all of 3, all of 4, all of 5, all of 6, all of 7, all of 8, all of 9, all of 10

                    Spec_01(9) = True

                    Spec_02(8) = True
                    Spec_02(9) = True

                    Spec_03(7) = True
                    Spec_03(8) = True
                    Spec_03(9) = True

                    Spec_04(6) = True
                    Spec_04(7) = True
                    Spec_04(8) = True
                    Spec_04(9) = True

                    Spec_05(5) = True
                    Spec_05(6) = True
                    Spec_05(7) = True
                    Spec_05(8) = True
                    Spec_05(9) = True

                    Spec_06(4) = True
                    Spec_06(5) = True
                    Spec_06(6) = True
                    Spec_06(7) = True
                    Spec_06(8) = True
                    Spec_06(9) = True

                    Spec_07(3) = True
                    Spec_07(4) = True
                    Spec_07(5) = True
                    Spec_07(6) = True
                    Spec_07(7) = True
                    Spec_07(8) = True
                    Spec_07(9) = True

                    Spec_08(2) = True
                    Spec_08(3) = True
                    Spec_08(4) = True
                    Spec_08(5) = True
                    Spec_08(6) = True
                    Spec_08(7) = True
                    Spec_08(8) = True
                    Spec_08(9) = True

                    Spec_09(1) = True
                    Spec_09(2) = True
                    Spec_09(3) = True
                    Spec_09(4) = True
                    Spec_09(5) = True
                    Spec_09(6) = True
                    Spec_09(7) = True
                    Spec_09(8) = True
                    Spec_09(9) = True

                    Spec_10(0) = True
                    Spec_10(1) = True
                    Spec_10(2) = True
                    Spec_10(3) = True
                    Spec_10(4) = True
                    Spec_10(5) = True
                    Spec_10(6) = True
                    Spec_10(7) = True
                    Spec_10(8) = True
                    Spec_10(9) = True

                    ' Rows run from y = 80 to 1880 and columns from x = 440 to 2240 in 200-unit
                    ' steps, and each cell is 200 design units square times TheCode.GlobalScale.
                    ' The Spec tables are laid out symmetrically with higher numbers toward the
                    ' centre. The four centre cells use Spec_10, true at every index, and the
                    ' corners use Spec_01, true only at index 9.
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_07})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_08})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_08})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_07})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_09})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_10})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_10})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_09})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_09})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_10})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_10})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_09})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_07})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_08})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_08})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_07})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})

                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(440 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(640 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(840 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1040 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1240 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1440 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1640 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(1840 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2040 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})
                    Game_01_Options.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(2240 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})

                    ' Level L's entry lists L values from (L + 2) × 1000 down to 3000, one per
                    ' correct pick, so earlier picks in a round pass larger values to GoSuccess.
                    ' At level 3 the three picks pass 5000, 4000 and 3000.
                    Game_01_ComboTimers.Add(New Long() {3000})

                    Game_01_ComboTimers.Add(New Long() {4000, 3000})
                    Game_01_ComboTimers.Add(New Long() {5000, 4000, 3000})
                    Game_01_ComboTimers.Add(New Long() {6000, 5000, 4000, 3000})
                    Game_01_ComboTimers.Add(New Long() {7000, 6000, 5000, 4000, 3000})
                    Game_01_ComboTimers.Add(New Long() {8000, 7000, 6000, 5000, 4000, 3000})
                    Game_01_ComboTimers.Add(New Long() {9000, 8000, 7000, 6000, 5000, 4000, 3000})
                    Game_01_ComboTimers.Add(New Long() {10000, 9000, 8000, 7000, 6000, 5000, 4000, 3000})
                    Game_01_ComboTimers.Add(New Long() {11000, 10000, 9000, 8000, 7000, 6000, 5000, 4000, 3000})
                    Game_01_ComboTimers.Add(New Long() {12000, 11000, 10000, 9000, 8000, 7000, 6000, 5000, 4000, 3000})

                    ' Slot n, counted from the top as 0 to 9, gets Spec_(10 - n), which is true at
                    ' index L - 1 exactly when n < L. So at level L the true entries belong to the
                    ' top L slots, the same ones RefreshLevel fills with that level's L pictures.
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 80 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_10})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_09})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_08})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_07})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_06})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 1080 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_05})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 1280 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_04})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 1480 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_03})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 1680 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_02})
                    Game_01_Questions.Add(New GameObjectClass With {.EllipseBounds = New Rectangle(80 * TheCode.GlobalScale, 1880 * TheCode.GlobalScale, 200 * TheCode.GlobalScale, 200 * TheCode.GlobalScale), .Levels = Spec_01})

                End If
                ' Game 1 progress starts from the first round of level 1.
                TheCode.CurrentGameLevel = 1
                CurrentRepeat = 0
                CurrentClick = 0

                ' 395 is the sum over levels of Game_01_Repeats × Game_01_TrueOptions, the number
                ' of correct picks needed to clear all ten levels.
                TheCode.ComboControl.TotalObjects = 395
                TheCode.ComboControl.StartSession(2000, 10000)

                TheCode.BGM.PlayP(TheCode.game01)
                TheCode.ComboControl.Visible = True
                Visible = True

                ' RefreshLevel chooses the first round's pictures and marks.
                RefreshLevel()

            Case 2

                ' Disposes number objects left from an earlier run. RefreshLevel repeats this
                ' step, so its own loop finds the list already empty.
                For Each MyNUmber As FloatingNumbersClass In Game_02_Numbers
                    MyNUmber.Dispose()
                Next

                Game_02_Numbers.Clear() 'so the existing numbers would be regenerated based on the next level

                TheCode.CurrentGameLevel = 1
                TheCode.ComboControl.TotalObjects = 395
                TheCode.ComboControl.StartSession(2000, 10000)

                TheCode.BGM.PlayP(TheCode.game02)
                TheCode.ComboControl.Visible = True
                Visible = True

                ' Game 2 is the game whose objects move, so it is the one branch that starts
                ' MovingTimer.
                MovingTimer.Enabled = True

                RefreshLevel()

            Case 3

                ' Each array holds Game_03_Levels(L - 1) points in a roughly centred layout, 236
                ' units apart horizontally and 200 vertically. The layouts grow from 7 points at
                ' level 1 to a 10 by 10 grid at level 10 spanning (80, 80) to (2204, 1880).
                If Game_03_Locations.Count = 0 Then

                    'Insert the locations of the numbers for each level

                    Game_03_Locations.Add({New PointF(1024, 780), New PointF(1260, 780),
                                       New PointF(906, 980), New PointF(1142, 980), New PointF(1378, 980),
                                       New PointF(1024, 1180), New PointF(1260, 1180)})

                    Game_03_Locations.Add({New PointF(788, 880), New PointF(1024, 880), New PointF(1260, 880), New PointF(1496, 880),
                                       New PointF(788, 1080), New PointF(1024, 1080), New PointF(1260, 1080), New PointF(1496, 1080)})

                    Game_03_Locations.Add({New PointF(906, 780), New PointF(1142, 780), New PointF(1378, 780),
                                       New PointF(906, 980), New PointF(1142, 980), New PointF(1378, 980),
                                       New PointF(906, 1180), New PointF(1142, 1180), New PointF(1378, 1180)})

                    Game_03_Locations.Add({New PointF(788, 680), New PointF(1024, 680), New PointF(1260, 680), New PointF(1496, 680),
                                       New PointF(788, 880), New PointF(1024, 880), New PointF(1260, 880), New PointF(1496, 880),
                                       New PointF(788, 1080), New PointF(1024, 1080), New PointF(1260, 1080), New PointF(1496, 1080),
                                       New PointF(788, 1280), New PointF(1024, 1280), New PointF(1260, 1280), New PointF(1496, 1280)})

                    Game_03_Locations.Add({New PointF(670, 580), New PointF(906, 580), New PointF(1142, 580), New PointF(1378, 580), New PointF(1614, 580),
                                       New PointF(670, 780), New PointF(906, 780), New PointF(1142, 780), New PointF(1378, 780), New PointF(1614, 780),
                                       New PointF(670, 980), New PointF(906, 980), New PointF(1142, 980), New PointF(1378, 980), New PointF(1614, 980),
                                       New PointF(670, 1180), New PointF(906, 1180), New PointF(1142, 1180), New PointF(1378, 1180), New PointF(1614, 1180),
                                       New PointF(670, 1380), New PointF(906, 1380), New PointF(1142, 1380), New PointF(1378, 1380), New PointF(1614, 1380)})

                    Game_03_Locations.Add({New PointF(552, 480), New PointF(788, 480), New PointF(1024, 480), New PointF(1260, 480), New PointF(1496, 480), New PointF(1732, 480),
                                       New PointF(552, 680), New PointF(788, 680), New PointF(1024, 680), New PointF(1260, 680), New PointF(1496, 680), New PointF(1732, 680),
                                       New PointF(552, 880), New PointF(788, 880), New PointF(1024, 880), New PointF(1260, 880), New PointF(1496, 880), New PointF(1732, 880),
                                       New PointF(552, 1080), New PointF(788, 1080), New PointF(1024, 1080), New PointF(1260, 1080), New PointF(1496, 1080), New PointF(1732, 1080),
                                       New PointF(552, 1280), New PointF(788, 1280), New PointF(1024, 1280), New PointF(1260, 1280), New PointF(1496, 1280), New PointF(1732, 1280),
                                       New PointF(552, 1480), New PointF(788, 1480), New PointF(1024, 1480), New PointF(1260, 1480), New PointF(1496, 1480), New PointF(1732, 1480)})

                    Game_03_Locations.Add({New PointF(434, 380), New PointF(670, 380), New PointF(906, 380), New PointF(1142, 380), New PointF(1378, 380), New PointF(1614, 380), New PointF(1850, 380),
                                       New PointF(434, 580), New PointF(670, 580), New PointF(906, 580), New PointF(1142, 580), New PointF(1378, 580), New PointF(1614, 580), New PointF(1850, 580),
                                       New PointF(434, 780), New PointF(670, 780), New PointF(906, 780), New PointF(1142, 780), New PointF(1378, 780), New PointF(1614, 780), New PointF(1850, 780),
                                       New PointF(434, 980), New PointF(670, 980), New PointF(906, 980), New PointF(1142, 980), New PointF(1378, 980), New PointF(1614, 980), New PointF(1850, 980),
                                       New PointF(434, 1180), New PointF(670, 1180), New PointF(906, 1180), New PointF(1142, 1180), New PointF(1378, 1180), New PointF(1614, 1180), New PointF(1850, 1180),
                                       New PointF(434, 1380), New PointF(670, 1380), New PointF(906, 1380), New PointF(1142, 1380), New PointF(1378, 1380), New PointF(1614, 1380), New PointF(1850, 1380),
                                       New PointF(434, 1580), New PointF(670, 1580), New PointF(906, 1580), New PointF(1142, 1580), New PointF(1378, 1580), New PointF(1614, 1580), New PointF(1850, 1580)})

                    Game_03_Locations.Add({New PointF(316, 280), New PointF(552, 280), New PointF(788, 280), New PointF(1024, 280), New PointF(1260, 280), New PointF(1496, 280), New PointF(1732, 280), New PointF(1968, 280),
                                       New PointF(316, 480), New PointF(552, 480), New PointF(788, 480), New PointF(1024, 480), New PointF(1260, 480), New PointF(1496, 480), New PointF(1732, 480), New PointF(1968, 480),
                                       New PointF(316, 680), New PointF(552, 680), New PointF(788, 680), New PointF(1024, 680), New PointF(1260, 680), New PointF(1496, 680), New PointF(1732, 680), New PointF(1968, 680),
                                       New PointF(316, 880), New PointF(552, 880), New PointF(788, 880), New PointF(1024, 880), New PointF(1260, 880), New PointF(1496, 880), New PointF(1732, 880), New PointF(1968, 880),
                                       New PointF(316, 1080), New PointF(552, 1080), New PointF(788, 1080), New PointF(1024, 1080), New PointF(1260, 1080), New PointF(1496, 1080), New PointF(1732, 1080), New PointF(1968, 1080),
                                       New PointF(316, 1280), New PointF(552, 1280), New PointF(788, 1280), New PointF(1024, 1280), New PointF(1260, 1280), New PointF(1496, 1280), New PointF(1732, 1280), New PointF(1968, 1280),
                                       New PointF(316, 1480), New PointF(552, 1480), New PointF(788, 1480), New PointF(1024, 1480), New PointF(1260, 1480), New PointF(1496, 1480), New PointF(1732, 1480), New PointF(1968, 1480),
                                       New PointF(316, 1680), New PointF(552, 1680), New PointF(788, 1680), New PointF(1024, 1680), New PointF(1260, 1680), New PointF(1496, 1680), New PointF(1732, 1680), New PointF(1968, 1680)})

                    Game_03_Locations.Add({New PointF(198, 180), New PointF(434, 180), New PointF(670, 180), New PointF(906, 180), New PointF(1142, 180), New PointF(1378, 180), New PointF(1614, 180), New PointF(1850, 180), New PointF(2086, 180),
                                       New PointF(198, 380), New PointF(434, 380), New PointF(670, 380), New PointF(906, 380), New PointF(1142, 380), New PointF(1378, 380), New PointF(1614, 380), New PointF(1850, 380), New PointF(2086, 380),
                                       New PointF(198, 580), New PointF(434, 580), New PointF(670, 580), New PointF(906, 580), New PointF(1142, 580), New PointF(1378, 580), New PointF(1614, 580), New PointF(1850, 580), New PointF(2086, 580),
                                       New PointF(198, 780), New PointF(434, 780), New PointF(670, 780), New PointF(906, 780), New PointF(1142, 780), New PointF(1378, 780), New PointF(1614, 780), New PointF(1850, 780), New PointF(2086, 780),
                                       New PointF(198, 980), New PointF(434, 980), New PointF(670, 980), New PointF(906, 980), New PointF(1142, 980), New PointF(1378, 980), New PointF(1614, 980), New PointF(1850, 980), New PointF(2086, 980),
                                       New PointF(198, 1180), New PointF(434, 1180), New PointF(670, 1180), New PointF(906, 1180), New PointF(1142, 1180), New PointF(1378, 1180), New PointF(1614, 1180), New PointF(1850, 1180), New PointF(2086, 1180),
                                       New PointF(198, 1380), New PointF(434, 1380), New PointF(670, 1380), New PointF(906, 1380), New PointF(1142, 1380), New PointF(1378, 1380), New PointF(1614, 1380), New PointF(1850, 1380), New PointF(2086, 1380),
                                       New PointF(198, 1580), New PointF(434, 1580), New PointF(670, 1580), New PointF(906, 1580), New PointF(1142, 1580), New PointF(1378, 1580), New PointF(1614, 1580), New PointF(1850, 1580), New PointF(2086, 1580),
                                       New PointF(198, 1780), New PointF(434, 1780), New PointF(670, 1780), New PointF(906, 1780), New PointF(1142, 1780), New PointF(1378, 1780), New PointF(1614, 1780), New PointF(1850, 1780), New PointF(2086, 1780)})

                    Game_03_Locations.Add({New PointF(80, 80), New PointF(316, 80),
                                       New PointF(552, 80), New PointF(788, 80), New PointF(1024, 80), New PointF(1260, 80), New PointF(1496, 80), New PointF(1732, 80),
                                       New PointF(1968, 80), New PointF(2204, 80),
                                       New PointF(80, 280), New PointF(316, 280),
                                       New PointF(552, 280), New PointF(788, 280), New PointF(1024, 280), New PointF(1260, 280), New PointF(1496, 280), New PointF(1732, 280),
                                       New PointF(1968, 280), New PointF(2204, 280),
                                       New PointF(80, 480), New PointF(316, 480),
                                       New PointF(552, 480), New PointF(788, 480), New PointF(1024, 480), New PointF(1260, 480), New PointF(1496, 480), New PointF(1732, 480),
                                       New PointF(1968, 480), New PointF(2204, 480),
                                       New PointF(80, 680), New PointF(316, 680),
                                       New PointF(552, 680), New PointF(788, 680), New PointF(1024, 680), New PointF(1260, 680), New PointF(1496, 680), New PointF(1732, 680),
                                       New PointF(1968, 680), New PointF(2204, 680),
                                       New PointF(80, 880), New PointF(316, 880),
                                       New PointF(552, 880), New PointF(788, 880), New PointF(1024, 880), New PointF(1260, 880), New PointF(1496, 880), New PointF(1732, 880),
                                       New PointF(1968, 880), New PointF(2204, 880),
                                       New PointF(80, 1080), New PointF(316, 1080),
                                       New PointF(552, 1080), New PointF(788, 1080), New PointF(1024, 1080), New PointF(1260, 1080), New PointF(1496, 1080), New PointF(1732, 1080),
                                       New PointF(1968, 1080), New PointF(2204, 1080),
                                       New PointF(80, 1280), New PointF(316, 1280),
                                       New PointF(552, 1280), New PointF(788, 1280), New PointF(1024, 1280), New PointF(1260, 1280), New PointF(1496, 1280), New PointF(1732, 1280),
                                       New PointF(1968, 1280), New PointF(2204, 1280),
                                       New PointF(80, 1480), New PointF(316, 1480),
                                       New PointF(552, 1480), New PointF(788, 1480), New PointF(1024, 1480), New PointF(1260, 1480), New PointF(1496, 1480), New PointF(1732, 1480),
                                       New PointF(1968, 1480), New PointF(2204, 1480),
                                       New PointF(80, 1680), New PointF(316, 1680),
                                       New PointF(552, 1680), New PointF(788, 1680), New PointF(1024, 1680), New PointF(1260, 1680), New PointF(1496, 1680), New PointF(1732, 1680),
                                       New PointF(1968, 1680), New PointF(2204, 1680),
                                       New PointF(80, 1880), New PointF(316, 1880),
                                       New PointF(552, 1880), New PointF(788, 1880), New PointF(1024, 1880), New PointF(1260, 1880), New PointF(1496, 1880), New PointF(1732, 1880),
                                       New PointF(1968, 1880), New PointF(2204, 1880)})

                End If

                ' Disposes game 3 numbers from an earlier run before the level is regenerated.
                For Each MyNUmber As FloatingNumbersClass In Game_03_Numbers
                    MyNUmber.Dispose()
                Next
                Game_03_Numbers.Clear()

                TheCode.CurrentGameLevel = 1
                TheCode.ComboControl.TotalObjects = 395
                ' Game 3 uses the same per-level counts as game 2, so its total is also 395.
                TheCode.ComboControl.StartSession(2000, 10000)

                TheCode.BGM.PlayP(TheCode.game03)
                TheCode.ComboControl.Visible = True
                Visible = True

                RefreshLevel()

            Case 4

                ' Game 4 positions are 200 units apart in both directions. Each level's array
                ' holds exactly two positions per pair, from 4 positions at level 1 to a 12 by 10
                ' grid of 120 at level 10.
                If Game_04_Locations.Count = 0 Then

                    Game_04_Locations.Add({New Point(1060, 880), New Point(1260, 880), New Point(1060, 1080), New Point(1260, 1080)})

                    Game_04_Locations.Add({New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880),
                                       New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080)})

                    Game_04_Locations.Add({New Point(860, 680), New Point(1060, 680), New Point(1260, 680), New Point(1460, 680),
                                       New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880),
                                       New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080),
                                        New Point(860, 1280), New Point(1060, 1280), New Point(1260, 1280), New Point(1460, 1280)})

                    Game_04_Locations.Add({New Point(1060, 480), New Point(1260, 480),
                                       New Point(860, 680), New Point(1060, 680), New Point(1260, 680), New Point(1460, 680),
                                       New Point(660, 880), New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880), New Point(1660, 880),
                                       New Point(660, 1080), New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080), New Point(1660, 1080),
                                         New Point(860, 1280), New Point(1060, 1280), New Point(1260, 1280), New Point(1460, 1280),
                                       New Point(1060, 1480), New Point(1260, 1480)})

                    Game_04_Locations.Add({New Point(660, 480), New Point(860, 480), New Point(1060, 480), New Point(1260, 480), New Point(1460, 480), New Point(1660, 480),
                                       New Point(660, 680), New Point(860, 680), New Point(1060, 680), New Point(1260, 680), New Point(1460, 680), New Point(1660, 680),
                                       New Point(660, 880), New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880), New Point(1660, 880),
                                       New Point(660, 1080), New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080), New Point(1660, 1080),
                                       New Point(660, 1280), New Point(860, 1280), New Point(1060, 1280), New Point(1260, 1280), New Point(1460, 1280), New Point(1660, 1280),
                                         New Point(660, 1480), New Point(860, 1480), New Point(1060, 1480), New Point(1260, 1480), New Point(1460, 1480), New Point(1660, 1480)})

                    Game_04_Locations.Add({New Point(460, 480), New Point(660, 480), New Point(860, 480), New Point(1060, 480), New Point(1260, 480), New Point(1460, 480), New Point(1660, 480), New Point(1860, 480),
                                       New Point(460, 680), New Point(660, 680), New Point(860, 680), New Point(1060, 680), New Point(1260, 680), New Point(1460, 680), New Point(1660, 680), New Point(1860, 680),
                                       New Point(460, 880), New Point(660, 880), New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880), New Point(1660, 880), New Point(1860, 880),
                                       New Point(460, 1080), New Point(660, 1080), New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080), New Point(1660, 1080), New Point(1860, 1080),
                                       New Point(460, 1280), New Point(660, 1280), New Point(860, 1280), New Point(1060, 1280), New Point(1260, 1280), New Point(1460, 1280), New Point(1660, 1280), New Point(1860, 1280),
                                       New Point(460, 1480), New Point(660, 1480), New Point(860, 1480), New Point(1060, 1480), New Point(1260, 1480), New Point(1460, 1480), New Point(1660, 1480), New Point(1860, 1480)})

                    Game_04_Locations.Add({New Point(860, 280), New Point(1060, 280), New Point(1260, 280), New Point(1460, 280),
                                       New Point(460, 480), New Point(660, 480), New Point(860, 480), New Point(1060, 480), New Point(1260, 480), New Point(1460, 480), New Point(1660, 480), New Point(1860, 480),
                                       New Point(260, 680), New Point(460, 680), New Point(660, 680), New Point(860, 680), New Point(1060, 680), New Point(1260, 680), New Point(1460, 680), New Point(1660, 680), New Point(1860, 680), New Point(2060, 680),
                                       New Point(260, 880), New Point(460, 880), New Point(660, 880), New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880), New Point(1660, 880), New Point(1860, 880), New Point(2060, 880),
                                       New Point(260, 1080), New Point(460, 1080), New Point(660, 1080), New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080), New Point(1660, 1080), New Point(1860, 1080), New Point(2060, 1080),
                                       New Point(260, 1280), New Point(460, 1280), New Point(660, 1280), New Point(860, 1280), New Point(1060, 1280), New Point(1260, 1280), New Point(1460, 1280), New Point(1660, 1280), New Point(1860, 1280), New Point(2060, 1280),
                                       New Point(460, 1480), New Point(660, 1480), New Point(860, 1480), New Point(1060, 1480), New Point(1260, 1480), New Point(1460, 1480), New Point(1660, 1480), New Point(1860, 1480),
                                       New Point(860, 1680), New Point(1060, 1680), New Point(1260, 1680), New Point(1460, 1680)})

                    Game_04_Locations.Add({New Point(260, 280), New Point(460, 280), New Point(660, 280), New Point(860, 280), New Point(1060, 280), New Point(1260, 280), New Point(1460, 280), New Point(1660, 280), New Point(1860, 280), New Point(2060, 280),
                                       New Point(260, 480), New Point(460, 480), New Point(660, 480), New Point(860, 480), New Point(1060, 480), New Point(1260, 480), New Point(1460, 480), New Point(1660, 480), New Point(1860, 480), New Point(2060, 480),
                                       New Point(260, 680), New Point(460, 680), New Point(660, 680), New Point(860, 680), New Point(1060, 680), New Point(1260, 680), New Point(1460, 680), New Point(1660, 680), New Point(1860, 680), New Point(2060, 680),
                                       New Point(260, 880), New Point(460, 880), New Point(660, 880), New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880), New Point(1660, 880), New Point(1860, 880), New Point(2060, 880),
                                       New Point(260, 1080), New Point(460, 1080), New Point(660, 1080), New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080), New Point(1660, 1080), New Point(1860, 1080), New Point(2060, 1080),
                                       New Point(260, 1280), New Point(460, 1280), New Point(660, 1280), New Point(860, 1280), New Point(1060, 1280), New Point(1260, 1280), New Point(1460, 1280), New Point(1660, 1280), New Point(1860, 1280), New Point(2060, 1280),
                                       New Point(260, 1480), New Point(460, 1480), New Point(660, 1480), New Point(860, 1480), New Point(1060, 1480), New Point(1260, 1480), New Point(1460, 1480), New Point(1660, 1480), New Point(1860, 1480), New Point(2060, 1480),
                                       New Point(260, 1680), New Point(460, 1680), New Point(660, 1680), New Point(860, 1680), New Point(1060, 1680), New Point(1260, 1680), New Point(1460, 1680), New Point(1660, 1680), New Point(1860, 1680), New Point(2060, 1680)})

                    Game_04_Locations.Add({New Point(860, 80), New Point(1060, 80), New Point(1260, 80), New Point(1460, 80),
                                       New Point(260, 280), New Point(460, 280), New Point(660, 280), New Point(860, 280), New Point(1060, 280), New Point(1260, 280), New Point(1460, 280), New Point(1660, 280), New Point(1860, 280), New Point(2060, 280),
                                       New Point(260, 480), New Point(460, 480), New Point(660, 480), New Point(860, 480), New Point(1060, 480), New Point(1260, 480), New Point(1460, 480), New Point(1660, 480), New Point(1860, 480), New Point(2060, 480),
                                        New Point(60, 680), New Point(260, 680), New Point(460, 680), New Point(660, 680), New Point(860, 680), New Point(1060, 680), New Point(1260, 680), New Point(1460, 680), New Point(1660, 680), New Point(1860, 680), New Point(2060, 680), New Point(2260, 680),
                                        New Point(60, 880), New Point(260, 880), New Point(460, 880), New Point(660, 880), New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880), New Point(1660, 880), New Point(1860, 880), New Point(2060, 880), New Point(2260, 880),
                                        New Point(60, 1080), New Point(260, 1080), New Point(460, 1080), New Point(660, 1080), New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080), New Point(1660, 1080), New Point(1860, 1080), New Point(2060, 1080), New Point(2260, 1080),
                                       New Point(60, 1280), New Point(260, 1280), New Point(460, 1280), New Point(660, 1280), New Point(860, 1280), New Point(1060, 1280), New Point(1260, 1280), New Point(1460, 1280), New Point(1660, 1280), New Point(1860, 1280), New Point(2060, 1280), New Point(2260, 1280),
                                       New Point(260, 1480), New Point(460, 1480), New Point(660, 1480), New Point(860, 1480), New Point(1060, 1480), New Point(1260, 1480), New Point(1460, 1480), New Point(1660, 1480), New Point(1860, 1480), New Point(2060, 1480),
                                         New Point(260, 1680), New Point(460, 1680), New Point(660, 1680), New Point(860, 1680), New Point(1060, 1680), New Point(1260, 1680), New Point(1460, 1680), New Point(1660, 1680), New Point(1860, 1680), New Point(2060, 1680),
                                       New Point(860, 1880), New Point(1060, 1880), New Point(1260, 1880), New Point(1460, 1880)})

                    Game_04_Locations.Add({New Point(60, 80), New Point(260, 80), New Point(460, 80), New Point(660, 80), New Point(860, 80), New Point(1060, 80), New Point(1260, 80), New Point(1460, 80), New Point(1660, 80), New Point(1860, 80), New Point(2060, 80), New Point(2260, 80),
                                       New Point(60, 280), New Point(260, 280), New Point(460, 280), New Point(660, 280), New Point(860, 280), New Point(1060, 280), New Point(1260, 280), New Point(1460, 280), New Point(1660, 280), New Point(1860, 280), New Point(2060, 280), New Point(2260, 280),
                                       New Point(60, 480), New Point(260, 480), New Point(460, 480), New Point(660, 480), New Point(860, 480), New Point(1060, 480), New Point(1260, 480), New Point(1460, 480), New Point(1660, 480), New Point(1860, 480), New Point(2060, 480), New Point(2260, 480),
                                        New Point(60, 680), New Point(260, 680), New Point(460, 680), New Point(660, 680), New Point(860, 680), New Point(1060, 680), New Point(1260, 680), New Point(1460, 680), New Point(1660, 680), New Point(1860, 680), New Point(2060, 680), New Point(2260, 680),
                                        New Point(60, 880), New Point(260, 880), New Point(460, 880), New Point(660, 880), New Point(860, 880), New Point(1060, 880), New Point(1260, 880), New Point(1460, 880), New Point(1660, 880), New Point(1860, 880), New Point(2060, 880), New Point(2260, 880),
                                        New Point(60, 1080), New Point(260, 1080), New Point(460, 1080), New Point(660, 1080), New Point(860, 1080), New Point(1060, 1080), New Point(1260, 1080), New Point(1460, 1080), New Point(1660, 1080), New Point(1860, 1080), New Point(2060, 1080), New Point(2260, 1080),
                                       New Point(60, 1280), New Point(260, 1280), New Point(460, 1280), New Point(660, 1280), New Point(860, 1280), New Point(1060, 1280), New Point(1260, 1280), New Point(1460, 1280), New Point(1660, 1280), New Point(1860, 1280), New Point(2060, 1280), New Point(2260, 1280),
                                       New Point(60, 1480), New Point(260, 1480), New Point(460, 1480), New Point(660, 1480), New Point(860, 1480), New Point(1060, 1480), New Point(1260, 1480), New Point(1460, 1480), New Point(1660, 1480), New Point(1860, 1480), New Point(2060, 1480), New Point(2260, 1480),
                                        New Point(60, 1680), New Point(260, 1680), New Point(460, 1680), New Point(660, 1680), New Point(860, 1680), New Point(1060, 1680), New Point(1260, 1680), New Point(1460, 1680), New Point(1660, 1680), New Point(1860, 1680), New Point(2060, 1680), New Point(2260, 1680),
                                        New Point(60, 1880), New Point(260, 1880), New Point(460, 1880), New Point(660, 1880), New Point(860, 1880), New Point(1060, 1880), New Point(1260, 1880), New Point(1460, 1880), New Point(1660, 1880), New Point(1860, 1880), New Point(2060, 1880), New Point(2260, 1880)})

                End If
                TheCode.CurrentGameLevel = 1

                ' Clears any half-made pair left from an earlier run.
                FlippedCard = Nothing

                ' 248 is the sum of Game_04_Levels, the number of matched pairs needed to clear
                ' all ten levels.
                TheCode.ComboControl.TotalObjects = 248
                TheCode.ComboControl.StartSession(2000, 10000)

                TheCode.BGM.PlayP(TheCode.game04)
                TheCode.ComboControl.Visible = True
                Visible = True

                RefreshLevel()

        End Select

    End Sub

    ''' <summary>
    ''' Advances each visible game 2 number by one step per MovingTimer tick; numbers hidden by a
    ''' correct click stay where they are.
    ''' </summary>
    Private Sub NumberMover(ByVal sender As Object, ByVal e As EventArgs) Handles MovingTimer.Tick

        For Each MyNumber As FloatingNumbersClass In Game_02_Numbers
            If MyNumber.Visible Then
                MyNumber.Move()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds the objects of the current game for TheCode.CurrentGameLevel, which must lie
    ''' between 1 and 10 because the level tables read here are indexed by level minus 1.
    ''' ComboControl's timer is paused before the rebuild and resumed after it. At the end the
    ''' level-up sound plays and LevelPreparing is cleared, so the next paint draws the new layout.
    ''' </summary>
    Private Sub RefreshLevel()

        ModificationInProgress = True
        TheCode.ComboControl.PauseTimer()

        Select Case TheCode.CurrentGameNo
            Case 1
                ' Registry of picture choices already used this round, stored as
                ' "x<index>:<variant>x" entries so InStr can test for a repeat. The x delimiters
                ' keep "x1:2x" from matching inside "x11:2x".
                Dim GeneratedOptions As String = "x"
                Dim ObjIndex As Integer
                Dim ObjVariant As Integer

                ' Game_01_Visible_Options is rebuilt from scratch in the loop below, so options
                ' hidden at this level drop out of it.
                Game_01_Visible_Options.Clear()
                For Each MyOption As GameObjectClass In Game_01_Options
                    ' Bitmaps from the previous round are released before new ones are fetched.
                    If MyOption.NormalBitmap IsNot Nothing Then
                        MyOption.NormalBitmap.Dispose()
                    End If
                    MyOption.IsMarked = False
                    MyOption.IsClicked = False
                    MyOption.Name = ""
                    ' Options whose Visible is false get no new picture and are left out of
                    ' Game_01_Visible_Options, so they are neither drawn nor clickable this round.
                    If MyOption.Visible Then
                        Do
                            ' Draws a picture index from 0 to 3161 and a variant from 1 to 9, and
                            ' repeats until that pair is not yet in GeneratedOptions. As a result
                            ' no two visible options in a round share a picture.
                            ObjIndex = TheCode.MyRandom.Next(0, 10000) Mod 3162
                            ObjVariant = TheCode.MyRandom.Next(0, 10000) Mod 9
                            ObjVariant = ObjVariant + 1
                        Loop While InStr(GeneratedOptions, "x" & ObjIndex & ":" & ObjVariant & "x") <> 0

                        MyOption.NormalBitmap = BitmapProvider.GetNumberedObject(ObjIndex, ObjVariant)
                        GeneratedOptions &= "x" & ObjIndex & ":" & ObjVariant & "x"
                        Game_01_Visible_Options.Add(MyOption)
                        Invalidate(MyOption.HotRegion)
                    End If
                Next

                ' Question marks from the previous round are cleared before the new picks are
                ' copied in.
                For Each MyQuestion As GameObjectClass In Game_01_Questions

                    MyQuestion.IsMarked = False
                    MyQuestion.IsClicked = False

                Next

                ' Marks TrueOptionCount distinct visible options by retrying random indexes until
                ' an unmarked one comes up. The loop needs at least that many visible options at
                ' the current level to finish.
                Dim TrueOptionCount As Integer = Game_01_TrueOptions(TheCode.CurrentGameLevel - 1)
                For Order As Integer = 1 To TrueOptionCount
                    Do
                        ObjIndex = TheCode.MyRandom.Next(0, 1000) Mod Game_01_Visible_Options.Count
                    Loop While Game_01_Visible_Options(ObjIndex).IsMarked

                    Game_01_Visible_Options(ObjIndex).IsMarked = True
                    ' The shared name "obj" & Order is how HandleMouseDown finds the question slot
                    ' that belongs to a clicked option. The slot is given the very same Bitmap
                    ' object as the option.
                    Game_01_Visible_Options(ObjIndex).Name = "obj" & Order
                    Game_01_Questions(Order - 1).NormalBitmap = Game_01_Visible_Options(ObjIndex).NormalBitmap
                    Game_01_Questions(Order - 1).Name = "obj" & Order
                    Invalidate(Game_01_Questions(Order - 1).HotRegion)

                Next


            Case 2


                ' Old numbers are disposed and the list emptied, so the new level starts from a
                ' fresh set sized for it.
                For Each MyNUmber As FloatingNumbersClass In Game_02_Numbers
                    MyNUmber.Dispose()
                Next

                Game_02_Numbers.Clear() 'so the existing numbers would be regenerated based on the next level

                ' The count comes from the level table, for example 100 numbers at level 10.
                Dim StageNumberCount As Integer = Game_02_Levels(TheCode.CurrentGameLevel - 1)
                ' One random colour per level, passed to every number of that level.
                Dim Theme As Color = Color.FromArgb(255,
                                                    TheCode.MyRandom.Next(64, 232),
                                                    TheCode.MyRandom.Next(64, 232),
                                                    TheCode.MyRandom.Next(64, 232))

                ' Numbers 1 to StageNumberCount are created in ascending order, so list index i
                ' holds number i + 1. The 2520 by 2160 rectangle matches the width Painter's game
                ' 1 background covers (360 + 2160). The last argument is False here and True for
                ' game 3, whose numbers stay at fixed positions.
                For i As Integer = 1 To StageNumberCount
                    Game_02_Numbers.Add(New FloatingNumbersClass(Me, 1, StageNumberCount, i, Theme, New Rectangle(0, 0, 2520, 2160), False))
                Next

                Game_02_NextNumber = 1

            Case 3


                For Each MyNUmber As FloatingNumbersClass In Game_03_Numbers
                    MyNUmber.Dispose()
                Next

                Game_03_Numbers.Clear() 'so the existing numbers would be regenerated based on the next level

                ' Game 3 takes its count from its own table, which here holds the same values as
                ' game 2's.
                Dim StageNumberCount As Integer = Game_03_Levels(TheCode.CurrentGameLevel - 1)
                Dim Theme As Color = Color.FromArgb(255,
                                                    TheCode.MyRandom.Next(64, 232),
                                                    TheCode.MyRandom.Next(64, 232),
                                                    TheCode.MyRandom.Next(64, 232))

                For i As Integer = 1 To StageNumberCount
                    Game_03_Numbers.Add(New FloatingNumbersClass(Me, 1, StageNumberCount, i, Theme, New Rectangle(0, 0, 2520, 2160), True))
                Next

                ' Shuffle is applied to the stored array for this level, and the loop reads
                ' positions back from that array, so number i + 1 takes whatever point sits at
                ' entry i afterwards. The array's length equals the level's number count, so each
                ' number gets its own point, scaled by TheCode.GlobalScale.
                TheCode.MyRandom.Shuffle(Game_03_Locations(TheCode.CurrentGameLevel - 1))
                For i As Integer = 0 To Game_03_Numbers.Count - 1
                    Game_03_Numbers(i).Location = New PointF(Game_03_Locations(TheCode.CurrentGameLevel - 1)(i).X * TheCode.GlobalScale, Game_03_Locations(TheCode.CurrentGameLevel - 1)(i).Y * TheCode.GlobalScale)
                Next

                ' The player must start at 1; HandleMouseDown compares each clicked number against
                ' this counter.
                Game_03_NextNumber = 1

                Invalidate()

            Case 4

                ' Game 4 objects from the previous level are disposed before the new pairs are
                ' made.
                For Each MyNUmber As FloatingNumbersClass In Game_04_Objects
                    MyNUmber.Dispose()
                Next

                Game_04_Objects.Clear()

                ' StageNumberCount is the number of pairs; twice as many objects are created.
                Dim StageNumberCount As Integer = Game_04_Levels(TheCode.CurrentGameLevel - 1)

                Dim RealityNumber As Integer = Game_04_Levels(TheCode.CurrentGameLevel - 1)

                Dim GeneratedOptions As String = "x"
                Dim ObjIndex As Integer
                Dim ObjVariant As Integer
                ' Each pair gets a picture index from 0 to 3161 and a variant from 0 to 9 that no
                ' earlier pair of this level used. The dot separator and x delimiters in
                ' GeneratedOptions keep "x1.2x" from matching inside "x11.2x".
                For i As Integer = 1 To StageNumberCount
                    Do
                        ObjIndex = TheCode.MyRandom.Next(0, 100000) Mod 3162
                        ObjVariant = TheCode.MyRandom.Next(0, 10000) Mod 10
                    Loop While InStr(GeneratedOptions, "x" & ObjIndex & "." & ObjVariant & "x") <> 0

                    GeneratedOptions &= "x" & ObjIndex & "." & ObjVariant & "x"
                    ' Both objects of the pair are built from the same index and variant and added
                    ' back to back. HandleMouseDown counts a match when two clicked objects have
                    ' equal ObjName.
                    Game_04_Objects.Add(New FloatingNumbersClass(Me, ObjIndex, ObjVariant))
                    Game_04_Objects.Add(New FloatingNumbersClass(Me, ObjIndex, ObjVariant))
                Next


                ' Counts matched pairs plus one; the level ends once it exceeds the level's pair
                ' count.
                Game_04_NextNumber = 1


                ' Partners take their positions from the shuffled level array, which holds exactly
                ' twice the pair count. Where partners end up therefore depends on the shuffle,
                ' not on their adjacent places in the list.
                TheCode.MyRandom.Shuffle(Game_04_Locations(TheCode.CurrentGameLevel - 1))
                For i As Integer = 0 To Game_04_Objects.Count - 1
                    Game_04_Objects(i).Location = New PointF(Game_04_Locations(TheCode.CurrentGameLevel - 1)(i).X * TheCode.GlobalScale, Game_04_Locations(TheCode.CurrentGameLevel - 1)(i).Y * TheCode.GlobalScale)
                Next

                ' No pending pair carries over into the new level.
                FlippedCard = Nothing

                Invalidate()
        End Select

        ' Runs for every game after the rebuild. Clearing LevelPreparing lets the following
        ' Invalidate draw the new level.
        TheCode.BGM.PlayFx("sfx_LevelUp", 1000, -1)
        LevelPreparing = False
        Invalidate()
        ' The timer resumes only after the new layout is in place.
        TheCode.ComboControl.ResumeTimer()
        ModificationInProgress = False

    End Sub

    Private Sub PainterTimer(ByVal sender As Object, ByVal e As EventArgs)

        Invalidate()

    End Sub

    ''' <summary>
    ''' Handles clicks for the current game, dropping any click that comes within 100 ms of the last
    ''' accepted one before any game logic runs. A correct click calls GoSuccess with a
    ''' game-specific value and a wrong one calls GoFail. Completing a level raises
    ''' TheCode.CurrentGameLevel and then either rebuilds through RefreshLevel or, past level 10 or
    ''' with no lives left, clamps the level to 10 and calls FinishGame.
    ''' </summary>
    Private Sub HandleMouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        ' LastClickedAt is updated only for accepted clicks, so in a rapid series the 100 ms is
        ' measured from the last click that got through, not from the last attempt.
        If (Now - LastClickedAt).TotalMilliseconds < 100 Then Exit Sub
        LastClickedAt = Now

        Select Case TheCode.CurrentGameNo
            Case 1

                ' Options already clicked are skipped, so clicking a found picture again neither
                ' scores nor counts as a failure. A click on a visible, not-yet-clicked option
                ' that is not marked calls GoFail.
                For Each MyOption As GameObjectClass In Game_01_Visible_Options
                    If MyOption.Visible AndAlso Not MyOption.IsClicked AndAlso MyOption.HotRegion.IsVisible(e.Location) Then

                        ' And binds tighter than Or, so the first three conditions form one group
                        ' and IsMarked on its own is enough to accept the click.
                        If (TheCode.UserInfo.Rows(0).Item(2) = 10009 AndAlso My.Computer.Keyboard.AltKeyDown) And My.Computer.Keyboard.CtrlKeyDown And My.Computer.Keyboard.ShiftKeyDown Or MyOption.IsMarked Then
                            ' The value comes from the level's combo-timer array at CurrentClick.
                            ' CurrentClick stays below the level's pick count because it resets on
                            ' reaching it; at level 3 it runs 0, 1, 2.
                            TheCode.ComboControl.GoSuccess(Game_01_ComboTimers(TheCode.CurrentGameLevel - 1)(CurrentClick))

                            MyOption.IsClicked = True

                            Invalidate(MyOption.HotRegion)

                            ' Finds the question slot with the same "objN" name and sets its
                            ' clicked and marked flags, so the slot's state follows its option.
                            For Each MyQuestion As GameObjectClass In Game_01_Questions
                                If MyOption.Name = MyQuestion.Name Then

                                    MyQuestion.IsClicked = True
                                    MyQuestion.IsMarked = True
                                    Invalidate(MyQuestion.HotRegion)
                                    Exit For

                                End If
                            Next


                            CurrentClick += 1

                            ' Once the round's picks are complete the round counter rises, and
                            ' after Game_01_Repeats rounds the level rises. At level 1 that means
                            ' 4 rounds of 1 pick; at level 5, 5 rounds of 5 picks.
                            If Game_01_TrueOptions(TheCode.CurrentGameLevel - 1) <= CurrentClick Then

                                CurrentClick = 0

                                CurrentRepeat += 1

                                If CurrentRepeat >= Game_01_Repeats(TheCode.CurrentGameLevel - 1) Then
                                    CurrentRepeat = 0
                                    TheCode.CurrentGameLevel += 1
                                    ' Lives are checked only when the level changes. A level of 11
                                    ' is clamped back to 10 before FinishGame, so the level tables
                                    ' and the review stay in range.
                                    If TheCode.CurrentGameLevel > 10 Or TheCode.ComboControl.LiveCount <= 0 Then
                                        TheCode.CurrentGameLevel = Math.Min(TheCode.CurrentGameLevel, 10)
                                        FinishGame()
                                        Exit Sub
                                    End If
                                End If

                                ' Reached both for a new round within the same level and for a new
                                ' level; either way RefreshLevel draws a fresh set of pictures and
                                ' marks.
                                LevelPreparing = True
                                Invalidate()
                                RefreshLevel()

                            End If

                            ' Leaves the loop at the first accepted option; RefreshLevel may just
                            ' have rebuilt Game_01_Visible_Options, and continuing the For Each
                            ' over the changed collection would fail.
                            Exit For

                        Else

                            TheCode.ComboControl.GoFail() 'no need to recalculate the levels ...

                        End If

                    End If
                Next


            Case 2

                ' Any exception raised while handling the click is caught and discarded, and the
                ' click has no further effect.
                Try
                    For Each MyNumber As FloatingNumbersClass In Game_02_Numbers
                        ' The search starts at index 0, the number Painter draws last and so on
                        ' top. Where numbers overlap, the click goes to the one the player sees.
                        If MyNumber.Visible AndAlso MyNumber.InRange(e.Location) Then

                            If MyNumber.ThisNumber = Game_02_NextNumber Then

                                MyNumber.Visible = False
                                ' The repainted area is the number's box widened by one pixel left
                                ' and above and three pixels right and below, so its edges are
                                ' redrawn too.
                                Invalidate(New Rectangle(MyNumber.Location.X - 1, MyNumber.Location.Y - 1, MyNumber.Size.Width + 4, MyNumber.Size.Height + 4))

                                ' The value rises with the level: 1100 at level 1, 2000 at level
                                ' 10.
                                TheCode.ComboControl.GoSuccess(1000 + TheCode.CurrentGameLevel * 100) 'recalculates the current level number and progression no...

                                Game_02_NextNumber += 1

                                ' After the last number of the level the counter exceeds the
                                ' level's count. At level 1, clicking 7 makes it 8 > 7 and the
                                ' level advances.
                                If Game_02_NextNumber > Game_02_Levels(TheCode.CurrentGameLevel - 1) Then

                                    TheCode.CurrentGameLevel += 1

                                    If TheCode.CurrentGameLevel > 10 Or TheCode.ComboControl.LiveCount <= 0 Then
                                        TheCode.CurrentGameLevel = Math.Min(TheCode.CurrentGameLevel, 10)
                                        FinishGame()
                                        Exit Sub
                                    End If

                                    ' RefreshLevel replaces the contents of Game_02_Numbers while
                                    ' the For Each is still open; the Exit For below leaves the
                                    ' loop before the enumerator is used again.
                                    LevelPreparing = True
                                    RefreshLevel()

                                End If

                            Else

                                ' Clicking a visible number out of order counts as a failure and
                                ' hides nothing.
                                TheCode.ComboControl.GoFail()
                            End If
                            Exit For
                        End If
                    Next

                Catch ex As Exception

                End Try

            Case 3

                ' Game 3 follows the same order-clicking rules as game 2, but its numbers sit at
                ' the shuffled grid positions and do not move.
                Try
                    For Each MyNumber As FloatingNumbersClass In Game_03_Numbers
                        If MyNumber.Visible AndAlso MyNumber.InRange(e.Location) Then

                            If MyNumber.ThisNumber = Game_03_NextNumber Then

                                MyNumber.Visible = False
                                Invalidate(New Rectangle(MyNumber.Location.X - 1, MyNumber.Location.Y - 1, MyNumber.Size.Width + 4, MyNumber.Size.Height + 4))

                                TheCode.ComboControl.GoSuccess(1000 + TheCode.CurrentGameLevel * 100) 'recalculates the current level number and progression no...

                                Game_03_NextNumber += 1

                                ' Level 4 needs numbers 1 to 16: clicking 16 makes the counter 17
                                ' and the level advances.
                                If Game_03_NextNumber > Game_03_Levels(TheCode.CurrentGameLevel - 1) Then

                                    TheCode.CurrentGameLevel += 1

                                    If TheCode.CurrentGameLevel > 10 Or TheCode.ComboControl.LiveCount <= 0 Then
                                        TheCode.CurrentGameLevel = Math.Min(TheCode.CurrentGameLevel, 10)
                                        FinishGame()
                                        Exit Sub
                                    End If

                                    LevelPreparing = True
                                    RefreshLevel()

                                End If

                            Else

                                TheCode.ComboControl.GoFail()
                            End If
                            Exit For
                        End If
                    Next

                Catch ex As Exception

                End Try

            Case 4

                ' Same exception handling as games 2 and 3: anything thrown is caught and ignored.
                Try
                    For Each MyNumber As FloatingNumbersClass In Game_04_Objects
                        ' Only visible objects with IsFlipped set react to clicks.
                        If MyNumber.Visible AndAlso MyNumber.IsFlipped AndAlso MyNumber.InRange(e.Location) Then

                            ' With no pending object, the clicked one becomes the first of a pair
                            ' and FlipShow is called with 0 and no partner.
                            If FlippedCard Is Nothing Then
                                FlippedCard = MyNumber
                                MyNumber.FlipShow(0, Nothing, False)
                                Invalidate(New Rectangle(MyNumber.Location.X - 1, MyNumber.Location.Y - 1, MyNumber.Size.Width + 4, MyNumber.Size.Height + 4))
                            Else
                                ' A second object with the same ObjName completes a pair. FlipShow
                                ' gets 1000, the pending object and True, the score value is 2000
                                ' + level × 500 (2500 at level 1), and the pending slot is cleared
                                ' for the next pair.
                                If MyNumber.ObjName = FlippedCard.ObjName Then

                                    MyNumber.FlipShow(1000, FlippedCard, True)

                                    TheCode.ComboControl.GoSuccess(2000 + TheCode.CurrentGameLevel * 500) 'recalculates the current level number and progression no...

                                    FlippedCard = Nothing

                                    ' Level 1 has 2 pairs: after the second match the counter is 3
                                    ' > 2 and the level advances.
                                    Game_04_NextNumber += 1

                                    If Game_04_NextNumber > Game_04_Levels(TheCode.CurrentGameLevel - 1) Then

                                        TheCode.CurrentGameLevel += 1

                                        If TheCode.CurrentGameLevel > 10 Or TheCode.ComboControl.LiveCount <= 0 Then
                                            TheCode.CurrentGameLevel = Math.Min(TheCode.CurrentGameLevel, 10)
                                            ' Application.DoEvents lets the queued repaint run
                                            ' before FinishGame switches panels.
                                            Invalidate()
                                            Application.DoEvents()
                                            FinishGame()
                                            Exit Sub
                                        End If

                                        ' The combo timer is paused before pending messages are
                                        ' processed; RefreshLevel pauses it again and resumes it
                                        ' once the new layout is ready.
                                        TheCode.ComboControl.PauseTimer()

                                        Invalidate()
                                        Application.DoEvents()
                                        ' LevelPreparing is set only after DoEvents, so the
                                        ' repaint processed there still draws the old board with
                                        ' its last pair.
                                        LevelPreparing = True
                                        RefreshLevel()

                                    End If

                                Else

                                    ' A mismatch passes 1000, the pending object and False to
                                    ' FlipShow and clears the pending slot. GoFail is called only
                                    ' when the second object's WasSeen is true, so a mismatch on
                                    ' an object whose WasSeen is false is not counted as a
                                    ' failure.
                                    MyNumber.FlipShow(1000, FlippedCard, False)
                                    FlippedCard = Nothing

                                    If MyNumber.WasSeen Then
                                        TheCode.ComboControl.GoFail()
                                    End If
                                    Invalidate()
                                End If
                            End If
                            Exit For
                        End If
                    Next

                Catch ex As Exception

                End Try

        End Select
    End Sub

    ''' <summary>
    ''' Ends the current game. It stops the session and game 2 movement, reads the session
    ''' statistics and, when at least one object was found, computes AttScore and FocusScore and
    ''' writes a performance record through DataProvider. It then refreshes ranks, fills the score
    ''' panel and switches to it. The callers in HandleMouseDown clamp CurrentGameLevel to 10 first,
    ''' and the level reached decides which stage and section numbers are recorded.
    ''' </summary>
    Public Sub FinishGame()

        TheCode.ComboControl.StopSession()
        MovingTimer.Enabled = False

        ' Each statistic is turned into a string for the database call; ToString followed by
        ' Replace swaps any NUL character for "0".
        Dim t As Long = TheCode.ComboControl.SessionLength
        Dim tt As String = t.ToString.Replace(ChrW(0), "0")
        Dim gfou As String = TheCode.ComboControl.FoundObjects.ToString.Replace(ChrW(0), "0")
        Dim gc As String = TheCode.ComboControl.FailureCount.ToString.Replace(ChrW(0), "0")
        Dim min As String = TheCode.ComboControl.BestFindingTimeMS.ToString
        Dim max As String = TheCode.ComboControl.WorstFindingTimeMS.ToString.Replace(ChrW(0), "0")
        Dim avg As String = TheCode.ComboControl.AvgFindingTimeMS.ToString.Replace(ChrW(0), "0")
        Dim cAchi As String = TheCode.ComboControl.CombosAchieved.ToString.Replace(ChrW(0), "0")
        Dim cmax As String = TheCode.ComboControl.LongestCombo.ToString.Replace(ChrW(0), "0")
        Dim cavg As String = TheCode.ComboControl.AvgComboLentgh.ToString.Replace(ChrW(0), "0")
        Dim cHist As String = TheCode.ComboControl.ClickHistory
        Dim TotalScore As String = TheCode.ComboControl.TotalScore.ToString.Replace(ChrW(0), "0")

        Dim ScoreA As String
        Dim ScoreF As String

        Dim StageNO As String
        Dim SectionNo As String

        Dim AttValue As Single
        Dim FocusValue As Single

        AttScore = 0
        FocusScore = 0

        ' This guard keeps the divisions by FoundObjects above from dividing by zero. When nothing
        ' was found, nothing is recorded and AttScore and FocusScore stay at zero for ShowReview.
        If TheCode.ComboControl.FoundObjects > 0 Then
            ' Attention index: the share of objects found, in ten-thousandths, times a multiplier
            ' of 11 minus the failure count (never below 1), divided by 10. With 100 of 395 found
            ' and 3 failures: 100 / 395 × 10000 ≈ 2531.6, × 8 ≈ 20253, / 10 ≈ 2025.3. With 10 or
            ' more failures the multiplier is 1.
            AttValue = CType(CType((CType(TheCode.ComboControl.FoundObjects, Double) / CType(TheCode.ComboControl.TotalObjects, Double) * 10000), Double) * Math.Max(10 - Val(gc) + 1, 1), Double) / 10

            ' Focus index: a weighted sum of four ratios scaled by 10000, with weights 0.3, 0.3,
            ' 0.2 and 0.2. For AvgClearRun 5, 100 of 395 found, a longest combo of 20 and an
            ' average combo of 4 the parts are 150 + 759.49 + 400 + 80 ≈ 1389.49.
            FocusValue = TheCode.ComboControl.AvgClearRun / TheCode.ComboControl.FoundObjects * 10000 * 0.3
            FocusValue = CType(FocusValue, Double) + CType(CType(TheCode.ComboControl.FoundObjects, Double) / CType(TheCode.ComboControl.TotalObjects, Double) * 10000, Double) * 0.3
            FocusValue = CType(FocusValue, Double) + CType(CType(TheCode.ComboControl.LongestCombo, Double) / CType(TheCode.ComboControl.FoundObjects, Double) * 10000, Double) * 0.2
            FocusValue = CType(FocusValue, Double) + CType(CType(TheCode.ComboControl.AvgComboLentgh, Double) / CType(TheCode.ComboControl.FoundObjects, Double) * 10000, Double) * 0.2

            ' Assigning the Single results to the Long fields rounds them to whole numbers, so the
            ' example values become 2025 and 1389.
            AttScore = AttValue
            FocusScore = FocusValue

            ScoreA = AttScore.ToString.Replace(ChrW(0), "0")
            ScoreF = FocusScore.ToString.Replace(ChrW(0), "0")

            ' Below level 6 the record is filed under stage "0" and section "9" followed by the
            ' game number, for example "93" for game 3. From level 6 on, the current stage and
            ' section are used.
            If TheCode.CurrentGameLevel < 6 Then
                StageNO = "0"
                SectionNo = "9" & TheCode.CurrentGameNo
            Else
                StageNO = TheCode.CurrentStage.ToString.Replace(ChrW(0), "0")
                SectionNo = TheCode.CurrentSection
            End If

            If cHist <> "" Then
                cHist = ""
            End If

            'Record the game result into the database...
            Using DataProvider.DB_RetrievePostPerformance(tt, tt, "0", "0", "0", "0", "0", "", "0", "0", "0", TheCode.CurrentGameLevel, gfou, gc, "10", "0", gc, min, max, avg, cAchi, cmax, "5", cavg, cHist.Replace("'", "''"), ScoreA, ScoreF, TotalScore, tt, tt, StageNO, SectionNo)
            End Using

        End If

        ' Ranks are fetched after the database write above.
        TheCode.GameRankControl.GetRanks()

        Dim rk As FlexControl

        rk = TheCode.GameScorePanel("db score")
        ' The total score is shown with thousands separators, for example 12345 as "12,345" in a
        ' culture that uses commas. The three location fields show at most the first 20 characters
        ' of their user-info columns.
        rk.SetText(TheCode.ComboControl.TotalScore.ToString("#,##0"))
        rk.ApplyChanges()

        rk = TheCode.GameScorePanel("country")
        rk.SetText(Mid$(TheCode.UserInfo.Rows(0).Item(5), 1, 20))
        rk.ApplyChanges()

        rk = TheCode.GameScorePanel("state")
        rk.SetText(Mid$(TheCode.UserInfo.Rows(0).Item(6), 1, 20))
        rk.ApplyChanges()

        rk = TheCode.GameScorePanel("city")
        rk.SetText(Mid$(TheCode.UserInfo.Rows(0).Item(7), 1, 20))
        rk.ApplyChanges()

        ' For the user-info category values "adult" and "k12" the school and class fields are
        ' hidden; any other value leaves their visibility as it was.
        Select Case TheCode.UserInfo.Rows(0).Item(11)

            Case "adult"

                TheCode.GameScorePanel("school").Visible = False
                TheCode.GameScorePanel("class").Visible = False

            Case "k12"

                TheCode.GameScorePanel("school").Visible = False
                TheCode.GameScorePanel("class").Visible = False

        End Select


        TheCode.SwitchTo(TheCode.GameScorePanel)

    End Sub

    ''' <summary>
    ''' Fills the result panel from the last game and starts the timed reveal. Stars, objectives and
    ''' the motivation message are all computed here and all hidden; NextReviewPhase shows them over
    ''' 65 ticks of 100 ms and plays the sound named in each control's AccessibleName. AttScore and
    ''' FocusScore come from the last FinishGame, so that must run first.
    ''' </summary>
    Public Sub ShowReview()

        Dim EC As FlexControl
        Dim StarCount As Integer = 0

        EC = TheCode.GameResultPanel("db stage no")
        EC.SetText(TheCode.CurrentStage.ToString.Replace(ChrW(0), "0"))
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db episode no")
        EC.SetText(TheCode.CurrentSection)
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db game duration")
        EC.SetText(TextProvider.GoalText(TheCode.ComboControl.SessionLength, "t"))
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db found objects")
        EC.SetText(TheCode.ComboControl.FoundObjects.ToString.Replace(ChrW(0), "0") & "/" & TheCode.ComboControl.TotalObjects.ToString)
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db longest combo")
        EC.SetText(TheCode.ComboControl.LongestCombo.ToString.Replace(ChrW(0), "0"))
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db achieved level")
        EC.SetText(TheCode.CurrentGameLevel.ToString)
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db attention index")
        EC.SetText(AttScore.ToString.Replace(ChrW(0), "0"))
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db focusing index")
        EC.SetText(FocusScore.ToString.Replace(ChrW(0), "0"))
        EC.ApplyChanges()

        ' Stars 1 to 4 need levels 7, 8, 9 and 10. StarCount is assigned, not incremented, so
        ' after these four blocks it equals how many of those levels were reached; level 8 gives
        ' 2.
        EC = TheCode.GameResultPanel("db star o1")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 7 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
            StarCount = 1
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db star o2")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 8 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
            StarCount = 2
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db star o3")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 9 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
            StarCount = 3
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db star o4")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 10 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
            StarCount = 4
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db star o5")
        EC.Visible = False
        ' The fifth star needs level 6 or more and a longest combo of at least 10, and it is added
        ' on top: level 9 with a combo of 12 gives 4.
        If TheCode.CurrentGameLevel >= 6 And TheCode.ComboControl.LongestCombo >= 10 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_On_Icon)
            StarCount = StarCount + 1
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Star_Off_Icon)
        End If
        EC.ApplyChanges()

        ' AccessibleName holds the sound effect that NextReviewPhase plays when it reveals this
        ' control: one name for a reached objective, another for a missed one.
        EC = TheCode.GameResultPanel("mandatory objective")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 6 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
            EC.AccessibleName = "review_star_pop"
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
            EC.AccessibleName = "review_star_bell"
        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db optional objective 1")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 7 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
            EC.AccessibleName = "review_star_pop"
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
            EC.AccessibleName = "review_star_bell"

        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db optional objective 2")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 8 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
            EC.AccessibleName = "review_star_pop"
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
            EC.AccessibleName = "review_star_bell"

        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db optional objective 3")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 9 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
            EC.AccessibleName = "review_star_pop"
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
            EC.AccessibleName = "review_star_bell"

        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db optional objective 4")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 10 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
            EC.AccessibleName = "review_star_pop"
        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
            EC.AccessibleName = "review_star_bell"

        End If
        EC.ApplyChanges()

        EC = TheCode.GameResultPanel("db optional objective 5")
        EC.Visible = False
        If TheCode.CurrentGameLevel >= 6 And TheCode.ComboControl.LongestCombo >= 10 Then
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Check_Icon)
            EC.AccessibleName = "review_star_pop"

        Else
            EC.SetIconImage(FlexControl.ControlStateEnum.All, BitmapProvider.IconEnum.Review_Cross_Icon)
            EC.AccessibleName = "review_star_bell"
        End If
        EC.ApplyChanges()

        ' Below level 6 the mandatory objective is missed and StarCount becomes -1 regardless of
        ' the combo, which selects the failure background and message.
        If TheCode.CurrentGameLevel < 6 Then
            StarCount = -1
        End If

        EC = TheCode.GameResultPanel("db motivation message")

        ' Only -1 differs in background and episode text (TextID 162 instead of 161). The values 0
        ' to 5 share the success look and differ in AccessibleName, the sound played with the
        ' motivation message.
        Select Case StarCount

            Case -1

                EC.AccessibleName = "review_applauses_fail"
                TheCode.GameResultPanel.BackgroundImage = My.Resources.review_fail_bg
                Dim EM As FlexControl = TheCode.GameResultPanel("db episode message")
                EM.TextID = 162
                EM.ApplyChanges()

            Case 0

                EC.AccessibleName = "review_applauses_0"
                TheCode.GameResultPanel.BackgroundImage = My.Resources.review_success_bg
                Dim EM As FlexControl = TheCode.GameResultPanel("db episode message")
                EM.TextID = 161
                EM.ApplyChanges()

            Case 1

                EC.AccessibleName = "review_applauses_1"
                TheCode.GameResultPanel.BackgroundImage = My.Resources.review_success_bg
                Dim EM As FlexControl = TheCode.GameResultPanel("db episode message")
                EM.TextID = 161
                EM.ApplyChanges()

            Case 2

                EC.AccessibleName = "review_applauses_2"
                TheCode.GameResultPanel.BackgroundImage = My.Resources.review_success_bg
                Dim EM As FlexControl = TheCode.GameResultPanel("db episode message")
                EM.TextID = 161
                EM.ApplyChanges()

            Case 3

                EC.AccessibleName = "review_applauses_3"
                TheCode.GameResultPanel.BackgroundImage = My.Resources.review_success_bg
                Dim EM As FlexControl = TheCode.GameResultPanel("db episode message")
                EM.TextID = 161
                EM.ApplyChanges()

            Case 4

                EC.AccessibleName = "review_applauses_4"
                TheCode.GameResultPanel.BackgroundImage = My.Resources.review_success_bg
                Dim EM As FlexControl = TheCode.GameResultPanel("db episode message")
                EM.TextID = 161
                EM.ApplyChanges()

            Case 5

                EC.AccessibleName = "review_applauses_5"
                TheCode.GameResultPanel.BackgroundImage = My.Resources.review_success_bg
                Dim EM As FlexControl = TheCode.GameResultPanel("db episode message")
                EM.TextID = 161
                EM.ApplyChanges()

        End Select

        EC.Visible = False
        EC.SetText(TextProvider.GetParameteredText(170, Nothing).Split({vbCrLf}, StringSplitOptions.None)(StarCount + 1))
        EC.ApplyChanges()
        TheCode.SwitchTo(TheCode.GameResultPanel)

        ' Review music plays only for 3, 4 or 5 stars.
        If StarCount = 5 Then
            TheCode.PlayMusic(TheCode.Review_5_Stars)
        ElseIf StarCount = 4 Then
            TheCode.PlayMusic(TheCode.Review_4_Stars)
        ElseIf StarCount = 3 Then
            TheCode.PlayMusic(TheCode.Review_3_Stars)
        End If

        ' Restarts the reveal sequence from zero. The handler is attached here and detached by
        ' NextReviewPhase at its last phase.
        LastReviewPhase = 0

        AddHandler ExcResultShowTimer.Tick, AddressOf NextReviewPhase
        ExcResultShowTimer.Enabled = True

    End Sub

    ''' <summary>
    ''' Drives the review reveal; its Tick handler is attached in ShowReview instead of through
    ''' Handles.
    ''' </summary>
    Dim WithEvents ExcResultShowTimer As New Timer With {.Interval = 100, .Enabled = False}
    Dim LastReviewPhase As Long = 0

    ''' <summary>
    ''' Advances the reveal by 100 per tick, matching the timer interval, so the counter tracks
    ''' elapsed milliseconds in tick steps. Growing in exact steps of 100 from 0, it hits every Case
    ''' value once: percussion at 1000, the mandatory objective at 3000, and the five optional
    ''' objectives with their stars every 500 from 4000 to 6000. At 6500 the timer stops, the
    ''' handler is removed and the motivation message appears.
    ''' </summary>
    Private Sub NextReviewPhase(sender As Object, e As EventArgs)

        LastReviewPhase += 100
        Dim AC As FlexControl = Nothing
        Dim acn As String = ""

        Select Case LastReviewPhase

            Case 1000

                TheCode.BGM.PlayFx("review_percussion", 1000, 51)

            Case 3000

                AC = TheCode.GameResultPanel("mandatory objective")
                AC.Visible = True
                TheCode.BGM.PlayFx(AC.AccessibleName, 1000, -1)

            Case 4000

                AC = TheCode.GameResultPanel("db optional objective 1")
                AC.Visible = True
                acn = AC.AccessibleName
                AC = TheCode.GameResultPanel("db star o1")
                AC.Visible = True
                TheCode.BGM.PlayFx(acn, 1000, -1)

            Case 4500

                AC = TheCode.GameResultPanel("db optional objective 2")
                AC.Visible = True
                acn = AC.AccessibleName
                AC = TheCode.GameResultPanel("db star o2")
                AC.Visible = True
                TheCode.BGM.PlayFx(acn, 1000, -1)

            Case 5000

                AC = TheCode.GameResultPanel("db optional objective 3")
                AC.Visible = True
                acn = AC.AccessibleName
                AC = TheCode.GameResultPanel("db star o3")
                AC.Visible = True
                TheCode.BGM.PlayFx(acn, 1000, -1)

            Case 5500

                AC = TheCode.GameResultPanel("db optional objective 4")
                AC.Visible = True
                acn = AC.AccessibleName
                AC = TheCode.GameResultPanel("db star o4")
                AC.Visible = True
                TheCode.BGM.PlayFx(acn, 1000, -1)

            Case 6000

                AC = TheCode.GameResultPanel("db optional objective 5")
                AC.Visible = True
                acn = AC.AccessibleName
                AC = TheCode.GameResultPanel("db star o5")
                AC.Visible = True
                TheCode.BGM.PlayFx(acn, 1000, -1)
                ' Effect channel 51, started with the percussion at 1000, is stopped once the last
                ' star is shown.
                TheCode.BGM.StopFx(51)

            Case Is >= 6500

                ExcResultShowTimer.Enabled = False
                RemoveHandler ExcResultShowTimer.Tick, AddressOf NextReviewPhase

                AC = TheCode.GameResultPanel("db motivation message")
                AC.Visible = True
                TheCode.BGM.PlayFx(AC.AccessibleName, 1000, -1)

        End Select

    End Sub

    ''' <summary>
    ''' Draws the current game, handing the Graphics to BitmapProvider before the LevelPreparing
    ''' check. The game 1 background uses design units times MyScale, while game objects carry
    ''' positions already scaled by TheCode.GlobalScale when they were built.
    ''' </summary>
    Private Sub Painter(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint

        BitmapProvider.SetGraphics(e.Graphics)

        If LevelPreparing Then Exit Sub

        Select Case TheCode.CurrentGameNo

            Case 1

                ' Game 1 background: a 360-unit strip on the left in one colour and a 2160-unit
                ' square to its right in another, each overlaid with the main form's background
                ' image inset by 30 units. The question column at x = 80 sits inside the left
                ' panel (30 to 330), and the grid from x = 440 to 2440 inside the right one (390
                ' to 2490).
                Using BrushA As New SolidBrush(Color.FromArgb(255, 255, 102, 51)), BrushB As New SolidBrush(Color.FromArgb(255, 102, 153, 255))
                    Using TextA As New TextureBrush(TheCode.MainForm.BackgroundImage)
                        e.Graphics.FillRectangle(BrushA, 0, 0, 360 * MyScale, 2160 * MyScale)
                        e.Graphics.FillRectangle(BrushB, 360 * MyScale, 0, 2160 * MyScale, 2160 * MyScale)
                        e.Graphics.FillRectangle(TextA, 30 * MyScale, 30 * MyScale, 300 * MyScale, 2100 * MyScale)
                        e.Graphics.FillRectangle(TextA, 390 * MyScale, 30 * MyScale, 2100 * MyScale, 2100 * MyScale)
                    End Using
                End Using

                ' Options are drawn before questions, and both loops skip entries that have no
                ' bitmap.
                For Each MyOption As GameObjectClass In Game_01_Visible_Options
                    If MyOption.Visible AndAlso MyOption.NormalBitmap IsNot Nothing Then
                        e.Graphics.DrawImage(MyOption.NormalBitmap, MyOption.EllipseBounds)
                    End If
                Next

                For Each MyQuestion As GameObjectClass In Game_01_Questions
                    If MyQuestion.Visible AndAlso MyQuestion.NormalBitmap IsNot Nothing Then
                        e.Graphics.DrawImage(MyQuestion.NormalBitmap, MyQuestion.EllipseBounds)
                    End If
                Next

            Case 2
                ' Drawn from the last index to the first, so lower-numbered entries end up on top;
                ' this matches the forward search in HandleMouseDown, which gives the click to the
                ' first entry hit.
                For i As Integer = Game_02_Numbers.Count - 1 To 0 Step -1
                    If Game_02_Numbers(i).Visible Then
                        e.Graphics.DrawImage(Game_02_Numbers(i).Bitmap, Game_02_Numbers(i).Location)
                    End If
                Next

            Case 3
                For i As Integer = Game_03_Numbers.Count - 1 To 0 Step -1
                    If Game_03_Numbers(i).Visible Then
                        e.Graphics.DrawImage(Game_03_Numbers(i).Bitmap, Game_03_Numbers(i).Location)
                    End If
                Next

            Case 4
                For i As Integer = Game_04_Objects.Count - 1 To 0 Step -1
                    If Game_04_Objects(i).Visible Then
                        e.Graphics.DrawImage(Game_04_Objects(i).Bitmap, Game_04_Objects(i).Location)
                    End If
                Next

        End Select

    End Sub

End Class
