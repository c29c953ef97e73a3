' Builds and tracks the on-screen pieces of the games: picture tiles cut from resource sheets,
' numbered or picture tokens that drift, flip and are hit-tested, and clickable areas that appear
' per level. Bitmaps are rendered once in the constructors, sized by GlobalScale, and kept until
' Dispose. A caller drives FloatingNumbersClass by calling Move each frame and FlipShow when a
' token is picked. Afterwards the token's own timer, or a call to FlipHide, turns it face down
' again, and FlipHide also acts on its partner. GameObjectClass stores bounds and a hit Region
' whose shape comes from whichever bounds property was set last.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

''' <summary>
''' Holds the images of one object cut from a sheet. Slot 0 is the unchecked image, slot 1 the
''' checked image, and slots 2 onward each hold a randomly chosen colour variant.
''' </summary>
Public Class BmpObjectClass : Implements IDisposable

    Public Property Name As String
    Public ReadOnly Property PuzzleBitmap As Bitmap
        Get
            ' Each read picks a random variant slot from 2 to Length-1. For example, Length 5
            ' gives (r mod 3) + 2, which is 2, 3 or 4. With three images, slot 2 is the only
            ' variant.
            If Bitmaps.Length < 4 Then
                Return Bitmaps(2)
            Else
                Return Bitmaps(MyRandom.Next(1, 100000) Mod (Bitmaps.Length - 2) + 2)
            End If
        End Get
    End Property
    Public ReadOnly Property BitmapUnChecked As Bitmap
        Get
            Return Bitmaps(0)
        End Get
    End Property
    Public ReadOnly Property BitmapChecked As Bitmap
        Get
            Return Bitmaps(1)
        End Get
    End Property
    ''' <summary>
    ''' Holds ColorCount + 2 entries because of the ReDim to ColorCount + 1.
    ''' </summary>
    Public Bitmaps() As Bitmap
    Public Location As PointF
    Public Size As Drawing.SizeF
    ''' <summary>
    ''' ObjectNo picks the sheet objcoll_ plus (ObjectNo / 34 rounded down) in two digits.
    ''' Remainders 0-16 use the left half and 17-33 the right half (x offset 2000), and the row is
    ''' ObjectNo mod 17. For example, 40 gives sheet 01, remainder 6, left half, row 6, so its cells
    ''' start at x 0, y 1200.
    ''' </summary>
    Public Sub New(ObjectNo As Integer, ColorCount As Integer)
        Dim ObjectU As Integer = Int(ObjectNo / 34)
        Dim ObjectV = If((ObjectNo Mod 34) < 17, 0, 1)
        Dim ObjectW = (ObjectNo Mod 17)
        ' Records used variant columns as x-separated numbers, for example x3x7x, so that the
        ' InStr test can reject repeats.
        Dim myOccupied As String = "x"
        ReDim Bitmaps(ColorCount + 1)
        Dim bx As Integer
        Using BitmapBase As Bitmap = My.Resources.ResourceManager.GetObject("objcoll_" & ObjectU.ToString("00"))
            Bitmaps(0) = New Bitmap(200 * GlobalScale, 200 * GlobalScale, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(Bitmaps(0))
                SetGraphics(g)
                ' The source cell is 200 sheet pixels and the target is 200 * GlobalScale, so
                ' DrawImage rescales it. Column 0 of a half is the unchecked image and column 1
                ' the checked image.
                g.DrawImage(BitmapBase, New Rectangle(0, 0, Bitmaps(0).Width, Bitmaps(0).Height), New Rectangle(ObjectV * 2000, ObjectW * 200, 200, 200), GraphicsUnit.Pixel)
            End Using
            Bitmaps(1) = New Bitmap(200 * GlobalScale, 200 * GlobalScale, Imaging.PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(Bitmaps(1))
                SetGraphics(g)
                g.DrawImage(BitmapBase, New Rectangle(0, 0, Bitmaps(1).Width, Bitmaps(1).Height), New Rectangle(ObjectV * 2000 + 200, ObjectW * 200, 200, 200), GraphicsUnit.Pixel)
            End Using

            ' Variant columns 2 to 9 are chosen at random without repeats. Only eight columns
            ' exist and the loop runs until it finds an unused one, so ColorCount must be 8 or
            ' less.
            For n = 2 To ColorCount + 1
                Do
                    bx = (MyRandom.Next(1, 10000) Mod 8) + 2
                Loop While InStr(myOccupied, "x" & bx & "x") <> 0
                myOccupied &= (bx & "x")
                Bitmaps(n) = New Bitmap(200 * GlobalScale, 200 * GlobalScale, Imaging.PixelFormat.Format32bppArgb)
                Using g As Graphics = Graphics.FromImage(Bitmaps(n))
                    SetGraphics(g)
                    If bx < 2 Then Debugger.Break()
                    g.DrawImage(BitmapBase, New Rectangle(0, 0, Bitmaps(n).Width, Bitmaps(n).Height), New Rectangle(ObjectV * 2000 + (bx * 200), ObjectW * 200, 200, 200), GraphicsUnit.Pixel)
                End Using
            Next
        End Using
        Name = "obj:" & ObjectNo
    End Sub

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                ' Every bitmap is disposed only when called with disposing True. Otherwise the
                ' references are just dropped.
                For Each b As Bitmap In Bitmaps
                    b.Dispose()
                Next
            End If
            Name = Nothing
            Bitmaps = Nothing
            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub
End Class


''' <summary>
''' A token that either shows a coloured number and bounces around the game area, or shows an object
''' picture that starts face down.
''' </summary>
Public Class FloatingNumbersClass : Implements IDisposable
    Public FirstNumber As Integer = 1
    Public LastNumber As Integer = 100
    Public ThisNumber As Integer = 1
    Private myBitmap As Bitmap
    Public Location As PointF
    Public Movement As PointF
    Public Size As Size
    Public Radius As Single
    Public Visible As Boolean = True
    Public Parent As System.Windows.Forms.Control
    Public MaxW As Single
    Public MaxH As Single
    Public WasSeen As Boolean = False
    Public IsFlipped As Boolean = False
    Public ObjName As String
    Private ReadOnly MyFont As Font = New Font("Arial", 1)
    Private ReadOnly SquareObjects As Boolean = False

    Public ReadOnly Property Bitmap As Bitmap
        Get
            ' A face-down token returns the shared background image for seen or unseen tokens, and
            ' a face-up token returns its own rendered image.
            If IsFlipped Then
                If WasSeen Then
                    Return SeenGameObjBg
                Else
                    Return UnSeenGameObjBg
                End If
            Else
                Return myBitmap
            End If
        End Get
    End Property

    Public Sub New(Owner As Control, MinNumber As Integer, MaxNumber As Integer, CurrentNumber As Integer, ColorBase As Color, GameArea As Rectangle, Optional IsSquare As Boolean = False)
        Parent = Owner
        ' Square tokens are 236 by 200 and round ones 200 by 200, both multiplied by GlobalScale.
        ' Radius, half the width less one, is used only by the round hit test.
        If IsSquare Then
            Size = New Size(236 * GlobalScale, 200 * GlobalScale)
        Else
            Size = New Size(200 * GlobalScale, 200 * GlobalScale)
        End If
        SquareObjects = IsSquare
        Radius = Size.Width / 2 - 1
        FirstNumber = MinNumber
        LastNumber = MaxNumber
        ThisNumber = CurrentNumber
        Location = New PointF(MyRandom.Next(10, GameArea.Width * GlobalScale - Size.Width - 10), MyRandom.Next(10, GameArea.Height * GlobalScale - Size.Height - 10))
        ' Each velocity component is 0.5 to 2.9, from Next(5, 30) / 10. Its sign is (-1) raised to
        ' a random integer, which is 1 or -1.
        Movement = New PointF(MyRandom.Next(5, 30) / 10.0F * ((-1) ^ MyRandom.Next(1, 100)), MyRandom.Next(5, 30) / 10.0F * ((-1) ^ MyRandom.Next(1, 100)))

        ' The furthest top-left position that keeps the whole token inside the area, used by Move
        ' for bouncing.
        MaxW = GameArea.Width * GlobalScale - Size.Width
        MaxH = GameArea.Height * GlobalScale - Size.Height
        ' Each colour channel is scaled by ThisNumber / (LastNumber - FirstNumber) and clamped to
        ' 0..255. For example, R 200 with range 1..101 and number 50 gives 200 / 100 * 50 = 100.
        ' FirstNumber must differ from LastNumber, because a zero divisor makes the Single
        ' infinite or NaN and CInt then throws.
        Dim Red As Integer = Math.Min(255, Math.Max(0, CInt((CSng(ColorBase.R) / (LastNumber - FirstNumber)) * ThisNumber)))
        Dim Green As Integer = Math.Min(255, Math.Max(0, CInt((CSng(ColorBase.G) / (LastNumber - FirstNumber)) * ThisNumber)))
        Dim Blue As Integer = Math.Min(255, Math.Max(0, CInt((CSng(ColorBase.B) / (LastNumber - FirstNumber)) * ThisNumber)))
        myBitmap = New Bitmap(Size.Width, Size.Height, Imaging.PixelFormat.Format32bppArgb)
        Using g = Graphics.FromImage(myBitmap), Brsh As New SolidBrush(Color.FromArgb(255, Red, Green, Blue))
            SetGraphics(g)
            If IsSquare Then
                Using BaseBmp As Image = My.Resources.square_base
                    g.DrawImage(BaseBmp, New Rectangle(0, 0, Size.Width, Size.Height), New Rectangle(0, 0, 236, 200), GraphicsUnit.Pixel)
                End Using
                Using brdr As GraphicsPath = RoundedRectangle(New Size(236, 200), New RadiusClass(35, 35, 35, 35), 31, 0, GlobalScale)
                    g.FillPath(Brsh, brdr)
                End Using
                Using TextBmp As Image = GetText(ThisNumber, New Size(164 * GlobalScale, 128 * GlobalScale), 1, 0, MyFont.FontFamily, 12, FontStyle.Bold, Color.White, Color.White, TextVerticalAlignEnum.Middle, TextHorizontalAlignEnum.Center, TextScalingEnum.ScaleToFitSingleLine, Nothing)
                    g.DrawImage(TextBmp, 41 * GlobalScale, 41 * GlobalScale)
                End Using
            Else
                Using BaseBmp As Image = My.Resources.number_base
                    g.DrawImage(BaseBmp, New Rectangle(0, 0, Size.Width, Size.Height), New Rectangle(0, 0, 200, 200), GraphicsUnit.Pixel)
                End Using
                ' The coloured disc is inset 31 pixels into the 200-pixel cell and is 138 across,
                ' scaled like the cell.
                g.FillEllipse(Brsh, 31 * GlobalScale, 31 * GlobalScale, 138 * GlobalScale, 138 * GlobalScale)
                Using TextBmp As Image = GetText(ThisNumber, New Size(128 * GlobalScale, 128 * GlobalScale), 1, 0, MyFont.FontFamily, 12, FontStyle.Bold, Color.White, Color.White, TextVerticalAlignEnum.Middle, TextHorizontalAlignEnum.Center, TextScalingEnum.ScaleToFitSingleLine, Nothing)
                    g.DrawImage(TextBmp, 41 * GlobalScale, 41 * GlobalScale)
                End Using
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Picture token: Location, Movement and the bounce limits are left at their defaults for the
    ''' caller to set. ObjName joins the object and colour numbers, for example 12.3, and the token
    ''' starts face down and unseen.
    ''' </summary>
    Public Sub New(Owner As Control, ObjNo As Integer, ColorNo As Integer)
        Parent = Owner
        SquareObjects = False
        Size = New Size(200 * GlobalScale, 200 * GlobalScale)
        Radius = Size.Width / 2 - 1
        ThisNumber = ObjNo
        ObjName = ObjNo & "." & ColorNo
        myBitmap = GetNumberedObject(ObjNo, ColorNo)
        IsFlipped = True
        WasSeen = False
    End Sub

    Public Sub Move()
        ' Invalidating the union of the old and new rectangles repaints both the spot the token
        ' left and the spot it moved to.
        Using MyReg As New Region(New RectangleF(Location, Size))
            ' A component is reversed before stepping if the step would leave 0..MaxW or 0..MaxH.
            ' For example, X 995, MaxW 1000 and Movement.X 8 give 1003, so Movement.X becomes -8
            ' and X moves to 987.
            If Location.X + Movement.X < 0 Or Location.X + Movement.X > MaxW Then Movement.X = -Movement.X
            If Location.Y + Movement.Y < 0 Or Location.Y + Movement.Y > MaxH Then Movement.Y = -Movement.Y
            Location.X += Movement.X
            Location.Y += Movement.Y
            MyReg.Union(New RectangleF(Location, Size))
            Parent.Invalidate(MyReg)
        End Using
    End Sub

    ''' <summary>
    ''' The partner that FlipHide turns back, or hides, along with this token.
    ''' </summary>
    Private PairedObject As FloatingNumbersClass
    Private ToHideAfterFlip As Boolean
    ''' <summary>
    ''' A WinForms timer, so Tick runs on the UI thread. It is used here as a one-shot.
    ''' </summary>
    Private WithEvents FlipTimer As Timer = New Timer With {.Enabled = False}
    ''' <summary>
    ''' Turns the token face up. A positive WaitTime arms the timer to call FlipHide after that many
    ''' milliseconds, while zero or less leaves it face up until FlipHide is called. ToHide True
    ''' makes that later FlipHide hide this token and PairObj.
    ''' </summary>
    Public Sub FlipShow(WaitTime As Long, PairObj As FloatingNumbersClass, ToHide As Boolean)
        IsFlipped = False
        Using MyReg As New Region(New RectangleF(Location, Size))
            Parent.Invalidate(MyReg)
        End Using
        PairedObject = PairObj
        ToHideAfterFlip = ToHide
        If WaitTime > 0 Then
            FlipTimer.Interval = WaitTime
            FlipTimer.Enabled = True
        End If
    End Sub

    Public Sub FlipHide()
        IsFlipped = True
        WasSeen = True
        ' The hide path needs PairedObject to be set, and it clears both the pairing and the flag
        ' so a later flip starts clean.
        If ToHideAfterFlip Then
            Visible = False
            PairedObject.Visible = False
            Parent.Invalidate()
            PairedObject = Nothing
            ToHideAfterFlip = False
        Else
            Using MyReg As New Region(New RectangleF(Location, Size))
                Parent.Invalidate(MyReg)
            End Using
            ' Without a partner, only this token is turned back.
            If PairedObject Is Nothing Then Return
            PairedObject.FlipHide()
            Parent.Invalidate()
        End If
    End Sub

    Private Sub Flippper(sender As Object, e As EventArgs) Handles FlipTimer.Tick
        ' Disabled before FlipHide runs, so each FlipShow produces one tick at most.
        FlipTimer.Enabled = False
        FlipHide()
    End Sub

    Public Function InRange(P As Point) As Boolean
        If SquareObjects Then
            ' For a square token, the point must lie inside the rectangle, including its edges.
            Return (P.X >= Location.X And P.X <= Location.X + Size.Width And P.Y >= Location.Y And P.Y <= Location.Y + Size.Height)
        Else
            Dim CenterX As Single = Location.X + Size.Width / 2
            Dim CenterY As Single = Location.Y + Size.Height / 2
            ' For a round token, the point must lie within Radius of the centre. For example, at
            ' Location 0,0 with width 200, the centre is 100,100 and the radius 99, so 199,100 is
            ' inside and 200,100 is outside.
            Return ((P.X - CenterX) ^ 2 + (P.Y - CenterY) ^ 2) <= Radius ^ 2
        End If
    End Function

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                ' Only this token's own image is disposed, not the shared face-down images that
                ' Bitmap can return.
                If myBitmap IsNot Nothing Then myBitmap.Dispose()
                FlipTimer.Enabled = False
                FlipTimer.Dispose()
                MyFont.Dispose()
            End If
            myBitmap = Nothing
            Location = Nothing
            Movement = Nothing
            Size = Nothing
            Radius = Nothing
            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in 'Dispose(disposing As Boolean)' method
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub
End Class

''' <summary>
''' A clickable area with a visibility flag for each of the levels 1 to 10 and a Region used for hit
''' tests.
''' </summary>
Public Class GameObjectClass
    Public Levels As Boolean()
    Public ReadOnly Property Visible As Boolean
        Get
            ' Levels outside 1 to 10 are never visible. Inside that range, Levels is read at
            ' CurrentGameLevel - 1, so it needs that many entries, and an object that is both
            ' clicked and marked is hidden.
            If (CurrentGameLevel < 1 Or CurrentGameLevel > 10) Then Return False
            Return Levels(CurrentGameLevel - 1) And Not (IsClicked And IsMarked)
        End Get
    End Property
    Public IsMarked As Boolean = False
    Public Name As String
    Public NormalBitmap As Bitmap
    Public IsClicked As Boolean = False
    ''' <summary>
    ''' EllipseBounds and RectangleBounds share MyBounds, so the one set last decides whether
    ''' HotRegion is an ellipse or a rectangle. Each set disposes the previous region.
    ''' </summary>
    Public Property EllipseBounds As Rectangle
        Set(value As Rectangle)
            MyBounds = value
            If HotRegion IsNot Nothing Then HotRegion.Dispose()
            Using grPth As New GraphicsPath
                grPth.AddEllipse(MyBounds)
                HotRegion = New Region(grPth)
            End Using
        End Set
        Get
            Return MyBounds
        End Get
    End Property
    Public Property RectangleBounds As Rectangle
        Set(value As Rectangle)
            MyBounds = value
            If HotRegion IsNot Nothing Then HotRegion.Dispose()
            HotRegion = New Region(MyBounds)
        End Set
        Get
            Return MyBounds
        End Get
    End Property
    Private MyBounds As Rectangle = New Rectangle(0, 0, 10, 10)
    ''' <summary>
    ''' Field initialisers run in declaration order, so this uses MyBounds already set to the 10 by
    ''' 10 rectangle at the origin.
    ''' </summary>
    Public HotRegion As Region = New Region(MyBounds)
End Class
