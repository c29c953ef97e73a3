' Rebuilds the cached bitmaps a FlexControl paints from, and runs when the control raises
' MyBoundsChanged, MyScaleChanged or MyRadiusChanged. Unless the DNA string matches the one last
' applied, it disposes the old images and paints up to eight new ones of control size, one per
' variant. Each is built from stacked frame, frame bed, face bed and face layers, then vector
' shapes, an icon, the bitmaps of embedded child FlexControls and rendered text. The B_do* and
' B_ch* variants draw their face, icon, children and text offset by DownedShift or CheckedShift.
' It also rebuilds HotRegion from the face path, rescales hosted text boxes and combo boxes, and
' finally calls Invalidate; each embedded child has ApplyChanges called before its bitmaps are
' copied into the parent.
Imports System.Drawing.Drawing2D
Partial Public Class FlexControl
  Inherits UserControl
  ''' <summary>
  ''' There are four ways out of this method. Pop-question controls only refresh HotRegion. An
  ''' unchanged DNA skips everything after the TabStop update. The Label type hands off to
  ''' DrawLabel. Every other case rebuilds the bitmaps, lays out hosted boxes and invalidates.
  ''' Because it is Public with an event-handler signature, it can also be called directly.
  ''' </summary>
  Public Sub ReDraw(sender As Object, e As EventArgs) Handles Me.MyBoundsChanged, Me.MyScaleChanged, Me.MyRadiusChanged
    'do not change the following line
    If IsPopQuestion Then
      Using Q As Drawing2D.GraphicsPath = RoundedRectangle(0.0F, 0.0F)
        ' The previous Region is disposed before it is replaced, so its native handle is released
        ' now rather than left for the finalizer.
        If HotRegion IsNot Nothing Then HotRegion.Dispose()
        HotRegion = New Region(Q)
      End Using
      Exit Sub
    End If
    ' TabStop is refreshed from HasTabStop on every non-pop-question call, even when the DNA check
    ' below skips the rebuild.
    TabStop = HasTabStop
    'variables used to hold region setups
    Dim G_i As Single
    ' G_p and G_q record G_i, rounded by CInt, after the frame layers and after the face bed
    ' respectively.
    Dim G_p As Single
    Dim G_q As Single

    ' there are too many resources needed and they expire, so do not dispose them if they are not chanaged

    'here we create NONO images moved from old code
    Dim newDNA As String = DNA()
    ' The empty Then branch is the cache hit. The rebuild is skipped only when the DNA is
    ' unchanged, the control is not of Label type and ForceAlwaysRedraw is off, so Label-type and
    ' forced controls rebuild on every call.
    If LastAppliedDna = newDNA And MyControlType <> ControlTypeEnum.Label And Not ForceAlwaysRedraw Then
    Else
      ' The new DNA is stored before painting starts, so the next call with the same DNA takes the
      ' cache-hit branch.
      LastAppliedDna = newDNA
      'dispose objects that are present to save memory
      If B_nono IsNot Nothing Then DirectCast(B_nono, System.Drawing.Image).Dispose()
      If B_noho IsNot Nothing Then DirectCast(B_noho, System.Drawing.Image).Dispose()
      If B_dono IsNot Nothing Then DirectCast(B_dono, System.Drawing.Image).Dispose()
      If B_doho IsNot Nothing Then DirectCast(B_doho, System.Drawing.Image).Dispose()
      If B_chno IsNot Nothing Then DirectCast(B_chno, System.Drawing.Image).Dispose()
      If B_chho IsNot Nothing Then DirectCast(B_chho, System.Drawing.Image).Dispose()
      If B_dino IsNot Nothing Then DirectCast(B_dino, System.Drawing.Image).Dispose()
      If B_diho IsNot Nothing Then DirectCast(B_diho, System.Drawing.Image).Dispose()
      ' the first 1 is to avoid width and height zero

      If MyControlType = ControlTypeEnum.Label Then
        ' The Label type is painted entirely by DrawLabel and returns here. On this path the text
        ' box and combo box rescaling and the final Invalidate below are not reached.
        DrawLabel()
        Exit Sub
      End If

      ' Controls acting as labels get only B_dino, which is created below. The other seven bitmaps
      ' are made only when ActAsLabel is off, which is why a parent reads only B_dino from such
      ' children.
      If Not ActAsLabel Then
        ' Math.Max(1, …) keeps each bitmap at least 1×1, because a Bitmap with zero width or
        ' height throws ArgumentException and a control can be sized to zero. 32bpp ARGB keeps
        ' alpha, so pixels left unpainted stay transparent when the bitmap is drawn elsewhere.
        B_nono = New Bitmap(Math.Max(1, Width), Math.Max(1, Height), Imaging.PixelFormat.Format32bppArgb)
        B_noho = New Bitmap(Math.Max(1, Width), Math.Max(1, Height), Imaging.PixelFormat.Format32bppArgb)
        B_dono = New Bitmap(Math.Max(1, Width), Math.Max(1, Height), Imaging.PixelFormat.Format32bppArgb)
        B_doho = New Bitmap(Math.Max(1, Width), Math.Max(1, Height), Imaging.PixelFormat.Format32bppArgb)
        B_chno = New Bitmap(Math.Max(1, Width), Math.Max(1, Height), Imaging.PixelFormat.Format32bppArgb)
        B_chho = New Bitmap(Math.Max(1, Width), Math.Max(1, Height), Imaging.PixelFormat.Format32bppArgb)
        B_diho = New Bitmap(Math.Max(1, Width), Math.Max(1, Height), Imaging.PixelFormat.Format32bppArgb)
      End If

      B_dino = New Bitmap(Math.Max(1, Width), Math.Max(1, Height), Imaging.PixelFormat.Format32bppArgb)

      If Not ActAsLabel Then
        ' One Graphics is opened per bitmap, and all are disposed together at End Using. Every
        ' drawing step below is repeated on all eight, so the variants share one layout and differ
        ' only in colours and offsets.
        Using G_nono As Graphics = Graphics.FromImage(B_nono), G_noho As Graphics = Graphics.FromImage(B_noho), G_dono As Graphics = Graphics.FromImage(B_dono), G_doho As Graphics = Graphics.FromImage(B_doho), G_chno As Graphics = Graphics.FromImage(B_chno), G_chho As Graphics = Graphics.FromImage(B_chho), G_dino As Graphics = Graphics.FromImage(B_dino), G_diho As Graphics = Graphics.FromImage(B_diho)
          ' Each Graphics goes through BitmapProvider.SetGraphics before anything is drawn, so
          ' whatever it configures holds for every fill and image below.
          BitmapProvider.SetGraphics(G_nono)
          BitmapProvider.SetGraphics(G_noho)
          BitmapProvider.SetGraphics(G_dono)
          BitmapProvider.SetGraphics(G_doho)
          BitmapProvider.SetGraphics(G_chno)
          BitmapProvider.SetGraphics(G_chho)
          BitmapProvider.SetGraphics(G_diho)
          BitmapProvider.SetGraphics(G_dino)

          G_i = 0.0F
          ' The frame layer is painted at inset 0. A FrameWidth of 0 or less skips it and leaves
          ' G_i at 0, so the next drawn layer starts at the outer edge.
          If FrameWidth > 0 Then
            ' With ApplyChromeEffect the frame is two LensPath fills: the path flagged True, True
            ' with the FrBr colours, then the path flagged True, False with the ChBr colours
            ' painted over it. Without chrome, a single rounded rectangle uses the FrBr colours.
            If ApplyChromeEffect Then
              Using ItemPath = LensPath(G_i, 0, True, True)
                ' Eight brushes share one path, and each takes the up and down colours named for
                ' its own bitmap. All brushes and the path are disposed when the Using blocks end.
                Using BR_nono As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_NoNo_UpColor, FrBr_NoNo_DnColor), BR_noho As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_NoHo_UpColor, FrBr_NoHo_DnColor), BR_dono As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DoNo_UpColor, FrBr_DoNo_DnColor), BR_doho As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DoHo_UpColor, FrBr_DoHo_DnColor), BR_chno As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_ChNo_UpColor, FrBr_ChNo_DnColor), BR_chho As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_ChHo_UpColor, FrBr_ChHo_DnColor), BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DiNo_UpColor, FrBr_DiNo_DnColor), BR_diho As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DiHo_UpColor, FrBr_DiHo_DnColor)
                  G_nono.FillPath(BR_nono, ItemPath)
                  G_noho.FillPath(BR_noho, ItemPath)
                  G_dono.FillPath(BR_dono, ItemPath)
                  G_doho.FillPath(BR_doho, ItemPath)
                  G_chno.FillPath(BR_chno, ItemPath)
                  G_chho.FillPath(BR_chho, ItemPath)
                  G_diho.FillPath(BR_diho, ItemPath)
                  G_dino.FillPath(BR_dino, ItemPath)
                End Using
              End Using

              Using ItemPath = LensPath(G_i, 0, True, False)
                Using BR_nono As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_NoNo_UpColor, ChBr_NoNo_DnColor), BR_noho As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_NoHo_UpColor, ChBr_NoHo_DnColor), BR_dono As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_DoNo_UpColor, ChBr_DoNo_DnColor), BR_doho As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_DoHo_UpColor, ChBr_DoHo_DnColor), BR_chno As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_ChNo_UpColor, ChBr_ChNo_DnColor), BR_chho As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_ChHo_UpColor, ChBr_ChHo_DnColor), BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_DiNo_UpColor, ChBr_DiNo_DnColor), BR_diho As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_DiHo_UpColor, ChBr_DiHo_DnColor)
                  G_nono.FillPath(BR_nono, ItemPath)
                  G_noho.FillPath(BR_noho, ItemPath)
                  G_dono.FillPath(BR_dono, ItemPath)
                  G_doho.FillPath(BR_doho, ItemPath)
                  G_chno.FillPath(BR_chno, ItemPath)
                  G_chho.FillPath(BR_chho, ItemPath)
                  G_diho.FillPath(BR_diho, ItemPath)
                  G_dino.FillPath(BR_dino, ItemPath)
                End Using
              End Using
            Else
              Using ItemPath = RoundedRectangle(G_i, 0.0F)
                Using BR_nono As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_NoNo_UpColor, FrBr_NoNo_DnColor), BR_noho As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_NoHo_UpColor, FrBr_NoHo_DnColor), BR_dono As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DoNo_UpColor, FrBr_DoNo_DnColor), BR_doho As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DoHo_UpColor, FrBr_DoHo_DnColor), BR_chno As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_ChNo_UpColor, FrBr_ChNo_DnColor), BR_chho As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_ChHo_UpColor, FrBr_ChHo_DnColor), BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DiNo_UpColor, FrBr_DiNo_DnColor), BR_diho As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DiHo_UpColor, FrBr_DiHo_DnColor)
                  G_nono.FillPath(BR_nono, ItemPath)
                  G_noho.FillPath(BR_noho, ItemPath)
                  G_dono.FillPath(BR_dono, ItemPath)
                  G_doho.FillPath(BR_doho, ItemPath)
                  G_chno.FillPath(BR_chno, ItemPath)
                  G_chho.FillPath(BR_chho, ItemPath)
                  G_diho.FillPath(BR_diho, ItemPath)
                  G_dino.FillPath(BR_dino, ItemPath)
                End Using
              End Using
            End If
            ' Advances the inset past the frame, so the frame bed is built from G_i = FrameWidth.
            G_i += FrameWidth
          End If
          ' The frame bed keeps zero shift in every variant, so on B_do* and B_ch* the outer rings
          ' stay in place and only the face bed and face move.
          If FrameBedWidth > 0 Then
            Using ItemPath = RoundedRectangle(G_i, 0.0F)
              Using BR_nono As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_NoNo_UpColor, FrBed_NoNo_DnColor), BR_noho As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_NoHo_UpColor, FrBed_NoHo_DnColor), BR_dono As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_DoNo_UpColor, FrBed_DoNo_DnColor), BR_doho As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_DoHo_UpColor, FrBed_DoHo_DnColor), BR_chno As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_ChNo_UpColor, FrBed_ChNo_DnColor), BR_chho As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_ChHo_UpColor, FrBed_ChHo_DnColor), BR_dino As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_DiNo_UpColor, FrBed_DiNo_DnColor), BR_diho As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_DiHo_UpColor, FrBed_DiHo_DnColor)
                G_nono.FillPath(BR_nono, ItemPath)
                G_noho.FillPath(BR_noho, ItemPath)
                G_dono.FillPath(BR_dono, ItemPath)
                G_doho.FillPath(BR_doho, ItemPath)
                G_chno.FillPath(BR_chno, ItemPath)
                G_chho.FillPath(BR_chho, ItemPath)
                G_diho.FillPath(BR_diho, ItemPath)
                G_dino.FillPath(BR_dino, ItemPath)
              End Using
            End Using
            G_i += FrameBedWidth
          End If
          G_p = CInt(G_i)
          ' From the face bed inward, B_no* and B_di* use shift 0, B_do* use DownedShift and B_ch*
          ' use CheckedShift. Each shifted path is paired with a brush built from the same shift.
          If FaceBedWidth > 0 Then
            Using ItemPath = RoundedRectangle(G_i, 0.0F)
              Using BR_nono As LinearGradientBrush = LinearBrush(G_i, 0, FaceBed_NoNo_UpColor, FaceBed_NoNo_DnColor), BR_noho As LinearGradientBrush = LinearBrush(G_i, 0, FaceBed_NoHo_UpColor, FaceBed_NoHo_DnColor), BR_dino As LinearGradientBrush = LinearBrush(G_i, 0, FaceBed_DiNo_UpColor, FaceBed_DiNo_DnColor), BR_diho As LinearGradientBrush = LinearBrush(G_i, 0, FaceBed_DiHo_UpColor, FaceBed_DiHo_DnColor)
                G_nono.FillPath(BR_nono, ItemPath)
                G_noho.FillPath(BR_noho, ItemPath)
                G_diho.FillPath(BR_diho, ItemPath)
                G_dino.FillPath(BR_dino, ItemPath)
              End Using
            End Using
            Using ItemPath = RoundedRectangle(G_i, DownedShift)
              Using BR_dono As LinearGradientBrush = LinearBrush(G_i, DownedShift, FaceBed_DoNo_UpColor, FaceBed_DoNo_DnColor), BR_doho As LinearGradientBrush = LinearBrush(G_i, DownedShift, FaceBed_DoHo_UpColor, FaceBed_DoHo_DnColor)
                G_dono.FillPath(BR_dono, ItemPath)
                G_doho.FillPath(BR_doho, ItemPath)
              End Using
            End Using
            Using ItemPath = RoundedRectangle(G_i, CheckedShift)
              Using BR_chno As LinearGradientBrush = LinearBrush(G_i, CheckedShift, FaceBed_ChNo_UpColor, FaceBed_ChNo_DnColor), BR_chho As LinearGradientBrush = LinearBrush(G_i, CheckedShift, FaceBed_ChHo_UpColor, FaceBed_ChHo_DnColor)
                G_chno.FillPath(BR_chno, ItemPath)
                G_chho.FillPath(BR_chho, ItemPath)
              End Using
            End Using
            ' Advances past the face bed. G_i now equals the sum of the frame, frame bed and face
            ' bed widths that were drawn, and the face is built from that value.
            G_i += FaceBedWidth
          End If
          G_q = CInt(G_i)
          ' The face is always drawn, whatever the widths. The zero-shift face goes to B_nono,
          ' B_noho, B_dino and B_diho.
          Using ItemPath = RoundedRectangle(G_i, 0.0F)
            Using BR_nono As LinearGradientBrush = LinearBrush(G_i, 0.0F, Face_NoNo_UpColor, Face_NoNo_DnColor), BR_noho As LinearGradientBrush = LinearBrush(G_i, 0.0F, Face_NoHo_UpColor, Face_NoHo_DnColor), BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, Face_DiNo_UpColor, Face_DiNo_DnColor), BR_diho As LinearGradientBrush = LinearBrush(G_i, 0.0F, Face_DiHo_UpColor, Face_DiHo_DnColor)
              G_nono.FillPath(BR_nono, ItemPath)
              G_noho.FillPath(BR_noho, ItemPath)
              G_diho.FillPath(BR_diho, ItemPath)
              G_dino.FillPath(BR_dino, ItemPath)
              ' HotRegion is taken from the zero-shift face path, so it does not move with
              ' DownedShift or CheckedShift.
              If HotRegion IsNot Nothing Then HotRegion.Dispose()
              HotRegion = New Region(ItemPath)
            End Using
          End Using
          Using ItemPath = RoundedRectangle(G_i, DownedShift)
            Using BR_dono As LinearGradientBrush = LinearBrush(G_i, DownedShift, Face_DoNo_UpColor, Face_DoNo_DnColor), BR_doho As LinearGradientBrush = LinearBrush(G_i, DownedShift, Face_DoHo_UpColor, Face_DoHo_DnColor)
              G_dono.FillPath(BR_dono, ItemPath)
              G_doho.FillPath(BR_doho, ItemPath)
            End Using
          End Using
          Using ItemPath = RoundedRectangle(G_i, CheckedShift)
            Using BR_chno As LinearGradientBrush = LinearBrush(G_i, CheckedShift, Face_ChNo_UpColor, Face_ChNo_DnColor), BR_chho As LinearGradientBrush = LinearBrush(G_i, CheckedShift, Face_ChHo_UpColor, Face_ChHo_DnColor)
              G_chno.FillPath(BR_chno, ItemPath)
              G_chho.FillPath(BR_chho, ItemPath)
            End Using
          End Using

          ' Background vectors are filled with the same brush and path on every bitmap, with no
          ' shift, so they do not move in the shifted variants. V.Path(MyScale) gives a path per
          ' vector that is disposed after the eight fills; V.Brush is not disposed here.
          For Each V As VectorClass In BgVectors
            Using ItemPath = V.Path(MyScale)
              G_nono.FillPath(V.Brush, ItemPath)
              G_noho.FillPath(V.Brush, ItemPath)
              G_dono.FillPath(V.Brush, ItemPath)
              G_doho.FillPath(V.Brush, ItemPath)
              G_chno.FillPath(V.Brush, ItemPath)
              G_chho.FillPath(V.Brush, ItemPath)
              G_diho.FillPath(V.Brush, ItemPath)
              G_dino.FillPath(V.Brush, ItemPath)
            End Using
          Next
          If IconImage_nono <> BitmapProvider.IconEnum.None Then
            ' The icon is stretched from its full source size into IconBounds scaled by MyScale.
            ' Example: IconBounds (4, 4, 16, 16) at MyScale 1.5 is drawn into (6, 6, 24, 24). Each
            ' variant has its own icon field, and IconEnum.None leaves that variant without an
            ' icon.
            G_nono.DrawImage(BitmapProvider.GetIcon(IconImage_nono), New RectangleF(CSng(IconBounds.X * MyScale), CSng(IconBounds.Y * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_nono).Width, BitmapProvider.GetIcon(IconImage_nono).Height), GraphicsUnit.Pixel)
          End If

          If IconImage_noho <> BitmapProvider.IconEnum.None Then
            G_noho.DrawImage(BitmapProvider.GetIcon(IconImage_noho), New RectangleF(CSng(IconBounds.X * MyScale), CSng(IconBounds.Y * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_noho).Width, BitmapProvider.GetIcon(IconImage_noho).Height), GraphicsUnit.Pixel)
          End If

          If IconImage_dono <> BitmapProvider.IconEnum.None Then
            ' Down variants add DownedShift before scaling. With DownedShift 1 and the example
            ' above, the icon lands at (7.5, 7.5) and its size is unchanged.
            G_dono.DrawImage(BitmapProvider.GetIcon(IconImage_dono), New RectangleF(CSng((IconBounds.X + DownedShift) * MyScale), CSng((IconBounds.Y + DownedShift) * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_dono).Width, BitmapProvider.GetIcon(IconImage_dono).Height), GraphicsUnit.Pixel)
          End If

          If IconImage_doho <> BitmapProvider.IconEnum.None Then
            G_doho.DrawImage(BitmapProvider.GetIcon(IconImage_doho), New RectangleF(CSng((IconBounds.X + DownedShift) * MyScale), CSng((IconBounds.Y + DownedShift) * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_doho).Width, BitmapProvider.GetIcon(IconImage_doho).Height), GraphicsUnit.Pixel)
          End If

          If IconImage_chno <> BitmapProvider.IconEnum.None Then
            ' Checked variants offset the icon the same way, using CheckedShift.
            G_chno.DrawImage(BitmapProvider.GetIcon(IconImage_chno), New RectangleF(CSng((IconBounds.X + CheckedShift) * MyScale), CSng((IconBounds.Y + CheckedShift) * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_chno).Width, BitmapProvider.GetIcon(IconImage_chno).Height), GraphicsUnit.Pixel)
          End If

          If IconImage_chho <> BitmapProvider.IconEnum.None Then
            G_chho.DrawImage(BitmapProvider.GetIcon(IconImage_chho), New RectangleF(CSng((IconBounds.X + CheckedShift) * MyScale), CSng((IconBounds.Y + CheckedShift) * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_chho).Width, BitmapProvider.GetIcon(IconImage_chho).Height), GraphicsUnit.Pixel)
          End If

          If IconImage_diho <> BitmapProvider.IconEnum.None Then
            ' B_diho and B_dino use the unshifted position, like B_nono and B_noho.
            G_diho.DrawImage(BitmapProvider.GetIcon(IconImage_diho), New RectangleF(CSng(IconBounds.X * MyScale), CSng(IconBounds.Y * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_diho).Width, BitmapProvider.GetIcon(IconImage_diho).Height), GraphicsUnit.Pixel)
          End If

          If IconImage_dino <> BitmapProvider.IconEnum.None Then
            G_dino.DrawImage(BitmapProvider.GetIcon(IconImage_dino), New RectangleF(CSng(IconBounds.X * MyScale), CSng(IconBounds.Y * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_dino).Width, BitmapProvider.GetIcon(IconImage_dino).Height), GraphicsUnit.Pixel)
          End If

          ' Only child controls whose runtime type name is exactly "Bribetro.FlexControl" are
          ' composited. A subclass reports a different name, so it is neither hidden nor drawn
          ' into these bitmaps.
          For Each C As Control In Controls
            If C.GetType.ToString = "Bribetro.FlexControl" Then
              Dim Z As FlexControl = DirectCast(C, FlexControl)
              ' Each embedded child is hidden, then ApplyChanges is called on it before its
              ' bitmaps are read. Disabled embedded children stay hidden and are not drawn into
              ' the parent at all.
              If Z.Embedded = True Then
                Z.Visible = False ' this is to hide subcontrols inside from being drawn against it later
                Z.ApplyChanges()
                If Z.Enabled Then
                  ' ActAsLabel children only own a B_dino bitmap, so that one image is copied into
                  ' all eight parent bitmaps. It still shifts with the parent's down and checked
                  ' offsets.
                  If Z.ActAsLabel Then
                    'Do not draw chained bitmaps for label likecontrols becuase they look the same

                    G_nono.DrawImage(Z.B_dino, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)
                    G_noho.DrawImage(Z.B_dino, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)
                    G_dono.DrawImage(Z.B_dino, (DownedShift + Z.MyBounds.X) * MyScale, (DownedShift + Z.MyBounds.Y) * MyScale)
                    G_doho.DrawImage(Z.B_dino, (DownedShift + Z.MyBounds.X) * MyScale, (DownedShift + Z.MyBounds.Y) * MyScale)
                    G_chno.DrawImage(Z.B_dino, (CheckedShift + Z.MyBounds.X) * MyScale, (CheckedShift + Z.MyBounds.Y) * MyScale)
                    G_chho.DrawImage(Z.B_dino, (CheckedShift + Z.MyBounds.X) * MyScale, (CheckedShift + Z.MyBounds.Y) * MyScale)
                    'note above 4 lines dino is not a mistake
                    G_diho.DrawImage(Z.B_dino, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)
                    G_dino.DrawImage(Z.B_dino, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)

                  Else

                    ' Other children map variant to variant: the parent's B_nono gets the child's
                    ' B_nono, and so on. The position is the child's MyBounds times the parent's
                    ' MyScale, with the parent's shift added first for B_do* and B_ch*. Example:
                    ' MyBounds.X 10, DownedShift 2 and MyScale 1.5 put the child at x = 18 in
                    ' B_dono.
                    G_nono.DrawImage(Z.B_nono, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)
                    G_noho.DrawImage(Z.B_noho, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)
                    G_dono.DrawImage(Z.B_dono, (DownedShift + Z.MyBounds.X) * MyScale, (DownedShift + Z.MyBounds.Y) * MyScale)
                    G_doho.DrawImage(Z.B_doho, (DownedShift + Z.MyBounds.X) * MyScale, (DownedShift + Z.MyBounds.Y) * MyScale)
                    G_chno.DrawImage(Z.B_chno, (CheckedShift + Z.MyBounds.X) * MyScale, (CheckedShift + Z.MyBounds.Y) * MyScale)
                    G_chho.DrawImage(Z.B_chho, (CheckedShift + Z.MyBounds.X) * MyScale, (CheckedShift + Z.MyBounds.Y) * MyScale)
                    G_diho.DrawImage(Z.B_diho, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)
                    G_dino.DrawImage(Z.B_dino, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)
                  End If
                End If
              End If
            End If
          Next

          ' Text is drawn when MyText is non-empty or TextID is 0 or more, and GetMyText supplies
          ' the string. Eight text bitmaps are rendered at MyTextArea.Size and MyScale, each with
          ' its own colour pair and texture, and all are disposed once drawn.
          If MyText <> "" Or TextID >= 0 Then
            Using TopText As Bitmap = TextProvider.GetText(GetMyText(), MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_NoNo_UpColor, FontBr_NoNo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_noho), LowText As Bitmap = TextProvider.GetText(GetMyText(), MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_NoHo_UpColor, FontBr_NoHo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_nono), ShadowText As Bitmap = TextProvider.GetText(GetMyText(), MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_DoNo_UpColor, FontBr_DoNo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_doho), ShadowHoText As Bitmap = TextProvider.GetText(GetMyText(), MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_DoHo_UpColor, FontBr_DoHo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_dono), CheckHoText As Bitmap = TextProvider.GetText(GetMyText(), MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_ChNo_UpColor, FontBr_ChNo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_chho), CheckNoText As Bitmap = TextProvider.GetText(GetMyText(), MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_ChHo_UpColor, FontBr_ChHo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_chno), DisabledText As Bitmap = TextProvider.GetText(GetMyText(), MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_DiNo_UpColor, FontBr_DiNo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_dino), DisabledHoText As Bitmap = TextProvider.GetText(GetMyText(), MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_DiHo_UpColor, FontBr_DiHo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_diho)
              ' Each text bitmap is placed at MyTextArea's scaled origin. For the shifted
              ' variants, DownedShift or CheckedShift is added before scaling, matching the face
              ' and icon offsets.
              G_nono.DrawImage(LowText, MyTextArea.X * MyScale, MyTextArea.Y * MyScale)
              G_noho.DrawImage(TopText, MyTextArea.X * MyScale, MyTextArea.Y * MyScale)
              G_dono.DrawImage(ShadowHoText, (MyTextArea.X + DownedShift) * MyScale, (MyTextArea.Y + DownedShift) * MyScale)
              G_doho.DrawImage(ShadowText, (MyTextArea.X + DownedShift) * MyScale, (MyTextArea.Y + DownedShift) * MyScale)
              G_chno.DrawImage(CheckNoText, (MyTextArea.X + CheckedShift) * MyScale, (MyTextArea.Y + CheckedShift) * MyScale)
              G_chho.DrawImage(CheckHoText, (MyTextArea.X + CheckedShift) * MyScale, (MyTextArea.Y + CheckedShift) * MyScale)
              G_diho.DrawImage(DisabledHoText, MyTextArea.X * MyScale, MyTextArea.Y * MyScale)
              G_dino.DrawImage(DisabledText, MyTextArea.X * MyScale, MyTextArea.Y * MyScale)
            End Using
          End If

        End Using
      Else
        ' With ActAsLabel only B_dino exists, so the same layer sequence runs on that one bitmap
        ' using the DiNo colours. Children are composited unshifted, and a lens overlay may be
        ' added after the text.
        Using G_dino As Graphics = Graphics.FromImage(B_dino)
          BitmapProvider.SetGraphics(G_dino)
          G_i = 0.0F
          If FrameWidth > 0 Then
            If ApplyChromeEffect Then
              Using ItemPath = LensPath(G_i, 0, True, True)
                Using BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DiNo_UpColor, FrBr_DiNo_DnColor)
                  G_dino.FillPath(BR_dino, ItemPath)
                End Using
              End Using
              Using ItemPath = LensPath(G_i, 0, True, False)
                Using BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, ChBr_DiNo_UpColor, ChBr_DiNo_DnColor)
                  G_dino.FillPath(BR_dino, ItemPath)
                End Using
              End Using
            Else
              Using ItemPath = RoundedRectangle(G_i, 0.0F)
                Using BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, FrBr_DiNo_UpColor, FrBr_DiNo_DnColor)
                  G_dino.FillPath(BR_dino, ItemPath)
                End Using
              End Using
            End If
            ' Advances the inset past the frame, as in the full branch.
            G_i += FrameWidth
          End If
          If FrameBedWidth > 0 Then
            Using ItemPath = RoundedRectangle(G_i, 0.0F)
              Using BR_dino As LinearGradientBrush = LinearBrush(G_i, 0, FrBed_DiNo_UpColor, FrBed_DiNo_DnColor)
                G_dino.FillPath(BR_dino, ItemPath)
              End Using
            End Using
            G_i += FrameBedWidth
          End If
          G_p = CInt(G_i)
          If FaceBedWidth > 0 Then
            Using ItemPath = RoundedRectangle(G_i, 0.0F)
              Using BR_dino As LinearGradientBrush = LinearBrush(G_i, 0, FaceBed_DiNo_UpColor, FaceBed_DiNo_DnColor)
                G_dino.FillPath(BR_dino, ItemPath)
              End Using
            End Using
            G_i += FaceBedWidth
          End If
          G_q = CInt(G_i)
          ' HotRegion is rebuilt here too, from the face path at zero shift.
          Using ItemPath = RoundedRectangle(G_i, 0.0F)
            Using BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, Face_DiNo_UpColor, Face_DiNo_DnColor)
              G_dino.FillPath(BR_dino, ItemPath)
              If HotRegion IsNot Nothing Then HotRegion.Dispose()
              HotRegion = New Region(ItemPath)
            End Using
          End Using
          For Each V As VectorClass In BgVectors
            Using ItemPath = V.Path(MyScale)
              G_dino.FillPath(V.Brush, ItemPath)
            End Using
          Next
          If IconImage_dino <> BitmapProvider.IconEnum.None Then
            G_dino.DrawImage(BitmapProvider.GetIcon(IconImage_dino), New RectangleF(CSng(IconBounds.X * MyScale), CSng(IconBounds.Y * MyScale), CSng(IconBounds.Width * MyScale), CSng(IconBounds.Height * MyScale)), New Rectangle(0, 0, BitmapProvider.GetIcon(IconImage_dino).Width, BitmapProvider.GetIcon(IconImage_dino).Height), GraphicsUnit.Pixel)
          End If

          For Each C As Control In Controls
            If C.GetType.ToString = "Bribetro.FlexControl" Then
              Dim Z As FlexControl = DirectCast(C, FlexControl)
              If Z.Embedded = True Then
                Z.Visible = False ' this is to hide subcontrols inside from being drawn against it later
                Z.ApplyChanges()
                If Z.Enabled Then
                  ' Every enabled embedded child contributes its B_dino, whether or not it acts as
                  ' a label, since only that variant is kept on this branch.
                  G_dino.DrawImage(Z.B_dino, Z.MyBounds.X * MyScale, Z.MyBounds.Y * MyScale)
                End If
              End If
            End If
          Next
          If MyText <> "" Or TextID >= 0 Then
            Using DisabledText As Bitmap = TextProvider.GetText(GetMyText, MyTextArea.Size, MyScale, MyParagraphSpace, MyFontFamily, MyFontSize, MyFontStyle, FontBr_DiNo_UpColor, FontBr_DiNo_DnColor, MyTextValign, MyTextHalign, MyTextScale, FontTxture_dino)
              G_dino.DrawImage(DisabledText, MyTextArea.X * MyScale, MyTextArea.Y * MyScale)
            End Using
          End If
          ' ApplyLensEffect paints two LensPath fills last, above the text and children, using the
          ' LensUp colour pair and then the LensDn pair. G_i still holds the face inset, so the
          ' lens paths are built from the same inset as the face. This overlay is applied only on
          ' this ActAsLabel branch.
          If ApplyLensEffect Then
            Using S As GraphicsPath = LensPath(G_i, 0.0F, False, True)
              Using BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, LensUp_DiNo_UpColor, LensUp_DiNo_DnColor)
                G_dino.FillPath(BR_dino, S)
              End Using
            End Using
            Using S As GraphicsPath = LensPath(G_i, 0.0F, False, False)
              Using BR_dino As LinearGradientBrush = LinearBrush(G_i, 0.0F, LensDn_DiNo_UpColor, LensDn_DiNo_DnColor)
                G_dino.FillPath(BR_dino, S)
              End Using
            End Using
          End If
        End Using
      End If

      ' Each hosted text box must carry a TagClass in Tag holding its unscaled bounds, font and
      ' colour; a Tag of another type makes DirectCast throw InvalidCastException. The bounds are
      ' multiplied by MyScale and rounded by CInt.
      For Each TX As TextBox In TextBoxCollection
        With DirectCast(TX.Tag, TagClass)
          TX.SetBounds(CInt(.Bounds.X * MyScale), CInt(.Bounds.Y * MyScale), CInt(.Bounds.Width * MyScale), CInt(.Bounds.Height * MyScale))
          Dim oldFont As Font = TX.Font
          ' The font is first set at its design size, so TX.Height is read while that font
          ' applies. The ratio of the target height to that height then scales the font. Example:
          ' Bounds.Height 20 at MyScale 1.5 gives a target of 30; if TX.Height is 20 at 10 pt, the
          ' new size is 30 / 20 × 10 = 15 pt.
          TX.Font = New Font(.FontFamily, .FontSize, .FontStyle)
          Dim resetFont As Font = TX.Font
          Dim newFontSize As Single = ((.Bounds.Height * MyScale) / (TX.Height)) * .FontSize
          TX.Font = New Font(.FontFamily, newFontSize, .FontStyle)
          ' The temporary design-size font is disposed once it has been replaced. The previous
          ' font is disposed only when it is neither Control.DefaultFont nor the parent's Font,
          ' because those are shared with other controls that still draw with them.
          resetFont.Dispose()
          If oldFont IsNot Control.DefaultFont AndAlso (TX.Parent Is Nothing OrElse oldFont IsNot TX.Parent.Font) Then oldFont.Dispose()
          TX.ForeColor = .FontColor
        End With

      Next
      ' Combo boxes get the same bounds scaling and font resizing from their TagClass. After both
      ' loops the control is invalidated, so the rebuilt bitmaps are painted.
      For Each CX As ComboBox In ComboBoxCollection
        With DirectCast(CX.Tag, TagClass)
          CX.SetBounds(CInt(.Bounds.X * MyScale), CInt(.Bounds.Y * MyScale), CInt(.Bounds.Width * MyScale), CInt(.Bounds.Height * MyScale))
          Dim oldFont As Font = CX.Font
          CX.Font = New Font(.FontFamily, .FontSize, .FontStyle)
          Dim resetFont As Font = CX.Font
          Dim newFontSize As Single = ((.Bounds.Height * MyScale) / (CX.Height)) * .FontSize
          CX.Font = New Font(.FontFamily, newFontSize, .FontStyle)
          resetFont.Dispose()
          If oldFont IsNot Control.DefaultFont AndAlso (CX.Parent Is Nothing OrElse oldFont IsNot CX.Parent.Font) Then oldFont.Dispose()
          CX.ForeColor = .FontColor
        End With
      Next
      ' this line is important: do not change it
      Invalidate()
    End If
  End Sub

End Class
