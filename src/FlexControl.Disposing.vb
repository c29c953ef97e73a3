' Extends FlexControl, a UserControl, with an explicit teardown routine plus the delegates and
' enums the control's events and settings use. StartDispose works depth-first: it disposes every
' child control, recursing into nested FlexControl children first, and only then clears its own
' settings. It resets the appearance fields to their defaults and disposes the font family, the
' font textures and the bitmaps it holds. StartDispose is public and separate from Dispose, so it
' runs only when a caller invokes it.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Partial Public Class FlexControl


    Inherits UserControl

#Disable Warning IDE1006 ' Naming Styles
#Disable Warning IDE0066 ' Convert switch statement to expression
#Disable Warning IDE0044 ' Add readonly modifier

#Region "Disposing FrameColorEnum"

    ''' <summary>
    ''' Must be called explicitly before the control is dropped, since nothing shown here ties it to
    ''' Dispose. Children are handled before this control's own fields, so a nested tree is released
    ''' from the leaves upward.
    ''' </summary>
    Public Sub StartDispose()
        ' The children are copied into an array before the loop because disposing a control
        ' removes it from its parent's Controls collection, and enumerating that collection
        ' directly would then change it mid-loop. With no children the bound is -1, giving an
        ' empty array, and the loop does nothing.
        Dim children(Me.Controls.Count - 1) As Control
        Me.Controls.CopyTo(children, 0)
        For Each c As Control In children
            ' The match is on the exact full type name, so only a child whose runtime type is
            ' exactly Bribetro.FlexControl goes through StartDispose; a type derived from it has
            ' another name and is only disposed. The nested call runs before c.Dispose so that the
            ' child's bitmaps are released first.
            If c.GetType.ToString = "Bribetro.FlexControl" Then CType(c, FlexControl).StartDispose()
            ' Every child is disposed whatever its type, including FlexControl children after
            ' their own StartDispose has run.
            c.Dispose()
        Next

        ' Assigning Nothing gives each field its type's default value: a reference field drops its
        ' object, while a value-type field is only reset (a Boolean becomes False, a number 0).
        ' None of these lines release unmanaged resources; only the explicit Dispose calls further
        ' down do that.
        Me.FrameWidth = Nothing
        ' Each of these appearance groups has sixteen fields, an Up and a Dn entry for each of
        ' eight two-part suffixes, and every one is cleared the same way.
        Me.FrBr_NoNo_UpColor = Nothing
        Me.FrBr_NoNo_DnColor = Nothing
        Me.FrBr_NoHo_UpColor = Nothing
        Me.FrBr_NoHo_DnColor = Nothing
        Me.FrBr_DoNo_UpColor = Nothing
        Me.FrBr_DoNo_DnColor = Nothing
        Me.FrBr_DoHo_UpColor = Nothing
        Me.FrBr_DoHo_DnColor = Nothing
        Me.FrBr_ChNo_UpColor = Nothing
        Me.FrBr_ChNo_DnColor = Nothing
        Me.FrBr_ChHo_UpColor = Nothing
        Me.FrBr_ChHo_DnColor = Nothing
        Me.FrBr_DiNo_UpColor = Nothing
        Me.FrBr_DiNo_DnColor = Nothing
        Me.FrBr_DiHo_UpColor = Nothing
        Me.FrBr_DiHo_DnColor = Nothing
        Me.ApplyChromeEffect = Nothing
        Me.ChBr_NoNo_UpColor = Nothing
        Me.ChBr_NoNo_DnColor = Nothing
        Me.ChBr_NoHo_UpColor = Nothing
        Me.ChBr_NoHo_DnColor = Nothing
        Me.ChBr_DoNo_UpColor = Nothing
        Me.ChBr_DoNo_DnColor = Nothing
        Me.ChBr_DoHo_UpColor = Nothing
        Me.ChBr_DoHo_DnColor = Nothing
        Me.ChBr_ChNo_UpColor = Nothing
        Me.ChBr_ChNo_DnColor = Nothing
        Me.ChBr_ChHo_UpColor = Nothing
        Me.ChBr_ChHo_DnColor = Nothing
        Me.ChBr_DiNo_UpColor = Nothing
        Me.ChBr_DiNo_DnColor = Nothing
        Me.ChBr_DiHo_UpColor = Nothing
        Me.ChBr_DiHo_DnColor = Nothing
        Me.FrameBedWidth = Nothing
        Me.FrBed_NoNo_UpColor = Nothing
        Me.FrBed_NoNo_DnColor = Nothing
        Me.FrBed_NoHo_UpColor = Nothing
        Me.FrBed_NoHo_DnColor = Nothing
        Me.FrBed_DoNo_UpColor = Nothing
        Me.FrBed_DoNo_DnColor = Nothing
        Me.FrBed_DoHo_UpColor = Nothing
        Me.FrBed_DoHo_DnColor = Nothing
        Me.FrBed_ChNo_UpColor = Nothing
        Me.FrBed_ChNo_DnColor = Nothing
        Me.FrBed_ChHo_UpColor = Nothing
        Me.FrBed_ChHo_DnColor = Nothing
        Me.FrBed_DiNo_UpColor = Nothing
        Me.FrBed_DiNo_DnColor = Nothing
        Me.FrBed_DiHo_UpColor = Nothing
        Me.FrBed_DiHo_DnColor = Nothing
        Me.FaceBedWidth = Nothing
        Me.FaceBed_NoNo_UpColor = Nothing
        Me.FaceBed_NoNo_DnColor = Nothing
        Me.FaceBed_NoHo_UpColor = Nothing
        Me.FaceBed_NoHo_DnColor = Nothing
        Me.FaceBed_DoNo_UpColor = Nothing
        Me.FaceBed_DoNo_DnColor = Nothing
        Me.FaceBed_DoHo_UpColor = Nothing
        Me.FaceBed_DoHo_DnColor = Nothing
        Me.FaceBed_ChNo_UpColor = Nothing
        Me.FaceBed_ChNo_DnColor = Nothing
        Me.FaceBed_ChHo_UpColor = Nothing
        Me.FaceBed_ChHo_DnColor = Nothing
        Me.FaceBed_DiNo_UpColor = Nothing
        Me.FaceBed_DiNo_DnColor = Nothing
        Me.FaceBed_DiHo_UpColor = Nothing
        Me.FaceBed_DiHo_DnColor = Nothing
        Me.Face_NoNo_UpColor = Nothing
        Me.Face_NoNo_DnColor = Nothing
        Me.Face_NoHo_UpColor = Nothing
        Me.Face_NoHo_DnColor = Nothing
        Me.Face_DoNo_UpColor = Nothing
        Me.Face_DoNo_DnColor = Nothing
        Me.Face_DoHo_UpColor = Nothing
        Me.Face_DoHo_DnColor = Nothing
        Me.Face_ChNo_UpColor = Nothing
        Me.Face_ChNo_DnColor = Nothing
        Me.Face_ChHo_UpColor = Nothing
        Me.Face_ChHo_DnColor = Nothing
        Me.Face_DiNo_UpColor = Nothing
        Me.Face_DiNo_DnColor = Nothing
        Me.Face_DiHo_UpColor = Nothing
        Me.Face_DiHo_DnColor = Nothing
        ' The icon images are set to Nothing here rather than disposed.
        Me.IconBounds = Nothing
        Me.IconImage_nono = Nothing
        Me.IconImage_noho = Nothing
        Me.IconImage_dono = Nothing
        Me.IconImage_doho = Nothing
        Me.IconImage_chno = Nothing
        Me.IconImage_chho = Nothing
        Me.IconImage_dino = Nothing
        Me.IconImage_diho = Nothing
        ' The font family is disposed, not just dropped. Unlike the texture and bitmap fields
        ' below, this call has no IsNot Nothing guard, so StartDispose expects MyFontFamily to be
        ' set when it runs.
        Me.MyFontFamily.Dispose()
        Me.MyFontSize = 0
        Me.MyFontStyle = Nothing
        Me.FontBr_NoNo_UpColor = Nothing
        Me.FontBr_NoNo_DnColor = Nothing
        Me.FontBr_NoHo_UpColor = Nothing
        Me.FontBr_NoHo_DnColor = Nothing
        Me.FontBr_DoNo_UpColor = Nothing
        Me.FontBr_DoNo_DnColor = Nothing
        Me.FontBr_DoHo_UpColor = Nothing
        Me.FontBr_DoHo_DnColor = Nothing
        Me.FontBr_ChNo_UpColor = Nothing
        Me.FontBr_ChNo_DnColor = Nothing
        Me.FontBr_ChHo_UpColor = Nothing
        Me.FontBr_ChHo_DnColor = Nothing
        Me.FontBr_DiNo_UpColor = Nothing
        Me.FontBr_DiNo_DnColor = Nothing
        Me.FontBr_DiHo_UpColor = Nothing
        Me.FontBr_DiHo_DnColor = Nothing
        ' Each texture is disposed only if one was created, so unset states are skipped. The
        ' fields still reference the disposed objects afterwards, so they must not be used once
        ' StartDispose has run.
        If Me.FontTxture_nono IsNot Nothing Then Me.FontTxture_nono.Dispose()
        If Me.FontTxture_noho IsNot Nothing Then Me.FontTxture_noho.Dispose()
        If Me.FontTxture_dono IsNot Nothing Then Me.FontTxture_dono.Dispose()
        If Me.FontTxture_doho IsNot Nothing Then Me.FontTxture_doho.Dispose()
        If Me.FontTxture_chno IsNot Nothing Then Me.FontTxture_chno.Dispose()
        If Me.FontTxture_chho IsNot Nothing Then Me.FontTxture_chho.Dispose()
        If Me.FontTxture_dino IsNot Nothing Then Me.FontTxture_dino.Dispose()
        If Me.FontTxture_diho IsNot Nothing Then Me.FontTxture_diho.Dispose()
        Me.MyText = Nothing
        Me.MyTextArea = Nothing
        Me.MyTextValign = Nothing
        Me.MyTextHalign = Nothing
        Me.MyTextScale = Nothing
        Me.MyParagraphSpace = Nothing
        Me.ApplyLensEffect = Nothing
        Me.LensUp_NoNo_UpColor = Nothing
        Me.LensUp_NoNo_DnColor = Nothing
        Me.LensUp_NoHo_UpColor = Nothing
        Me.LensUp_NoHo_DnColor = Nothing
        Me.LensUp_DoNo_UpColor = Nothing
        Me.LensUp_DoNo_DnColor = Nothing
        Me.LensUp_DoHo_UpColor = Nothing
        Me.LensUp_DoHo_DnColor = Nothing
        Me.LensUp_ChNo_UpColor = Nothing
        Me.LensUp_ChNo_DnColor = Nothing
        Me.LensUp_ChHo_UpColor = Nothing
        Me.LensUp_ChHo_DnColor = Nothing
        Me.LensUp_DiNo_UpColor = Nothing
        Me.LensUp_DiNo_DnColor = Nothing
        Me.LensUp_DiHo_UpColor = Nothing
        Me.LensUp_DiHo_DnColor = Nothing
        Me.LensDn_NoNo_UpColor = Nothing
        Me.LensDn_NoNo_DnColor = Nothing
        Me.LensDn_NoHo_UpColor = Nothing
        Me.LensDn_NoHo_DnColor = Nothing
        Me.LensDn_DoNo_UpColor = Nothing
        Me.LensDn_DoNo_DnColor = Nothing
        Me.LensDn_DoHo_UpColor = Nothing
        Me.LensDn_DoHo_DnColor = Nothing
        Me.LensDn_ChNo_UpColor = Nothing
        Me.LensDn_ChNo_DnColor = Nothing
        Me.LensDn_ChHo_UpColor = Nothing
        Me.LensDn_ChHo_DnColor = Nothing
        Me.LensDn_DiNo_UpColor = Nothing
        Me.LensDn_DiNo_DnColor = Nothing
        Me.LensDn_DiHo_UpColor = Nothing
        Me.LensDn_DiHo_DnColor = Nothing
        ' The same guarded disposal covers the eight per-state bitmaps and the separate label
        ' bitmap. These fields also keep their references after disposal.
        If Me.B_nono IsNot Nothing Then Me.B_nono.Dispose()
        If Me.B_noho IsNot Nothing Then Me.B_noho.Dispose()
        If Me.B_dono IsNot Nothing Then Me.B_dono.Dispose()
        If Me.B_doho IsNot Nothing Then Me.B_doho.Dispose()
        If Me.B_chno IsNot Nothing Then Me.B_chno.Dispose()
        If Me.B_chho IsNot Nothing Then Me.B_chho.Dispose()
        If Me.B_dino IsNot Nothing Then Me.B_dino.Dispose()
        If Me.B_diho IsNot Nothing Then Me.B_diho.Dispose()
        If Me.b_label IsNot Nothing Then Me.b_label.Dispose()
        ' The geometry, state flags and control type are reset last. By this point every
        ' disposable resource above has already been released.
        Me.MyRadius = Nothing
        Me.MyBounds = Nothing
        Me.CheckedShift = Nothing
        Me.DownedShift = Nothing
        Me.HotRegion = Nothing
        Me.IsDown = Nothing
        Me.IsHover = Nothing
        Me.IsChecked = Nothing
        Me.IsDisabled = Nothing
        Me.MyControlType = Nothing
        Me.LabelImage = Nothing
        Me.MultiLanguage = Nothing
    End Sub

#End Region ' Disposing FrameColorEnum

    ''' <summary>
    ''' Both delegates take the same sender-and-EventArgs signature as the standard EventHandler, so
    ''' any handler written for EventHandler fits them.
    ''' </summary>
    Public Delegate Sub CheckedChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub ClickedEventHandler(sender As Object, e As EventArgs)

    ''' <summary>
    ''' The values come in three blocks of five. Each block repeats the five base states (All,
    ''' Normal, Down, Checked, Disabled), offset by 0 for the plain block, 5 for the NonHover block
    ''' and 10 for the Hover block. For example, Hover_Checked = 3 + 10 = 13 and NonHover_Disabled =
    ''' 4 + 5 = 9.
    ''' </summary>
    Public Enum ControlStateEnum As Integer
        All = 0
        Normal = 1
        Down = 2
        Checked = 3
        Disabled = 4
        NonHover_All = 5
        NonHover_Normal = 6
        NonHover_Down = 7
        NonHover_Checked = 8
        NonHover_Disabled = 9
        Hover_All = 10
        Hover_Normal = 11
        Hover_Down = 12
        Hover_Checked = 13
        Hover_Disabled = 14
    End Enum

    ''' <summary>
    ''' These four kinds are the values MyControlType takes. It is reset to Nothing in StartDispose,
    ''' which for this enum means 0, Button.
    ''' </summary>
    Public Enum ControlTypeEnum As Integer
        Button = 0
        Check = 1
        Radio = 2
        Label = 3
    End Enum

    ''' <summary>
    ''' These delegates share the same sender-and-EventArgs shape as the two above, covering the
    ''' left mouse button going down and up and changes to the bounds, the radius and the scale.
    ''' </summary>
    Public Delegate Sub LeftMouseButtonDownEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub LeftMouseButtonUpEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub MyBoundsChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub MyRadiusChangedEventHandler(sender As Object, e As EventArgs)
    Public Delegate Sub MyScaleChangedEventHandler(sender As Object, e As EventArgs)

#Enable Warning IDE1006 ' Naming Styles
#Enable Warning IDE0066 ' Convert switch statement to expression
#Enable Warning IDE0044 ' Add readonly modifier

End Class
