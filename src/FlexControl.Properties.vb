' Holds the setters, read-only flags and sizing logic of a custom-drawn Windows Forms control
' whose look is kept in separate fields for each pairing of state (normal, down, checked,
' disabled) with hover or not. Most setters only store values, so callers set a batch of them and
' then call ApplyChanges, which runs ChangeScale and then ReDraw. ToDraw picks the prepared bitmap
' that matches the current flags. ChangeScale maps the design rectangle MyBounds, laid out on a
' 3840 by 2160 canvas, onto the parent form's current client size. ApplyTemplateTo copies one
' control's styling onto another through these same setters, so the order of those setter calls
' matters.
Option Explicit On
Imports System.Resources
Imports System.Drawing.Text

Partial Public Class FlexControl
    Inherits System.Windows.Forms.UserControl

#Region "--------Properties -----------"

    ''' <summary>
    ''' Stores one texture in the font texture slots chosen by controlstate. The broad cases
    ''' (Normal, Down, Checked, Disabled) write both the _no and _ho variant of that state. The
    ''' NonHover_ cases write only the first and the Hover_ cases only the second, while All writes
    ''' all eight. The same bitmap object goes into every chosen slot, and the previous contents are
    ''' overwritten, not disposed. An enum value matching no case leaves every slot unchanged.
    ''' </summary>
    Public Sub SetFontTexture(ByVal controlstate As ControlStateEnum, ByVal texture As Drawing.Bitmap)

        Select Case controlstate

            Case ControlStateEnum.All

                FontTxture_nono = texture
                FontTxture_noho = texture
                FontTxture_dono = texture
                FontTxture_doho = texture
                FontTxture_chno = texture
                FontTxture_chho = texture
                FontTxture_dino = texture
                FontTxture_diho = texture

            Case ControlStateEnum.Normal

                FontTxture_nono = texture
                FontTxture_noho = texture

            Case ControlStateEnum.Down

                FontTxture_dono = texture
                FontTxture_doho = texture

            Case ControlStateEnum.Checked

                FontTxture_chno = texture
                FontTxture_chho = texture

            Case ControlStateEnum.Disabled

                FontTxture_dino = texture
                FontTxture_diho = texture

                '--not hover
            Case ControlStateEnum.NonHover_All

                FontTxture_nono = texture
                FontTxture_dono = texture
                FontTxture_chno = texture
                FontTxture_dino = texture

            Case ControlStateEnum.NonHover_Normal

                FontTxture_nono = texture

            Case ControlStateEnum.NonHover_Down

                FontTxture_dono = texture

            Case ControlStateEnum.NonHover_Checked

                FontTxture_chno = texture

            Case ControlStateEnum.NonHover_Disabled

                FontTxture_dino = texture

                '-- is hover
            Case ControlStateEnum.Hover_All

                FontTxture_noho = texture
                FontTxture_doho = texture
                FontTxture_chho = texture
                FontTxture_diho = texture

            Case ControlStateEnum.Hover_Normal

                FontTxture_noho = texture

            Case ControlStateEnum.Hover_Down

                FontTxture_doho = texture

            Case ControlStateEnum.Hover_Checked

                FontTxture_chho = texture

            Case ControlStateEnum.Hover_Disabled

                FontTxture_diho = texture

        End Select

    End Sub
    ''' <summary>
    ''' Only stores the caption; nothing here repaints, so follow it with ApplyChanges or another
    ''' redraw.
    ''' </summary>
    Public Sub SetText(ByVal value As String)
        MyText = value
    End Sub
    ''' <summary>
    ''' Records text padding, alignment, scaling and paragraph spacing; paragraphspace is 0 when
    ''' omitted.
    ''' </summary>
    Public Sub SetTextOrientation(ByVal textpadding As Padding, ByVal horizontal As TextProvider.TextHorizontalAlignEnum,
                                  ByVal vertical As TextProvider.TextVerticalAlignEnum,
                                  ByVal scaling As TextProvider.TextScalingEnum, Optional ByVal paragraphspace As Single = 0)
        MyTextPadding = textpadding
        ' The text area is computed now from the current unscaled MyBounds, so the bounds must be
        ' set before this call; changing them later leaves the area stale until this runs again.
        ' Example: bounds 400 by 200 with padding 10 on every side gives Rectangle(10, 10, 380,
        ' 180). Padding larger than the bounds yields a negative width or height.
        MyTextArea = New Rectangle(textpadding.Left, textpadding.Top, MyBounds.Width - textpadding.Left - textpadding.Right, MyBounds.Height - textpadding.Top - textpadding.Bottom)
        MyTextHalign = horizontal
        MyTextValign = vertical
        MyTextScale = scaling
        MyParagraphSpace = paragraphspace
    End Sub
    Public Sub SetLensEffect(ByVal value As Boolean)
        ApplyLensEffect = value
    End Sub
    ''' <summary>
    ''' Sets the upper lens gradient for the states chosen by ControlState: Color1 goes to each
    ''' chosen _UpColor field and Color2 to the matching _DnColor. Cases map to fields as in
    ''' SetFontTexture: broad cases cover both hover variants, NonHover_ and Hover_ cases one each,
    ''' and All covers all eight pairs.
    ''' </summary>
    Public Sub SetLensUpperGradient(ByVal ControlState As ControlStateEnum, ByVal Color1 As Color, ByVal Color2 As Color)
        Select Case ControlState

            Case ControlStateEnum.All

                LensUp_NoNo_UpColor = Color1
                LensUp_NoNo_DnColor = Color2
                LensUp_NoHo_UpColor = Color1
                LensUp_NoHo_DnColor = Color2
                LensUp_DoNo_UpColor = Color1
                LensUp_DoNo_DnColor = Color2
                LensUp_DoHo_UpColor = Color1
                LensUp_DoHo_DnColor = Color2
                LensUp_ChNo_UpColor = Color1
                LensUp_ChNo_DnColor = Color2
                LensUp_ChHo_UpColor = Color1
                LensUp_ChHo_DnColor = Color2
                LensUp_DiNo_UpColor = Color1
                LensUp_DiNo_DnColor = Color2
                LensUp_DiHo_UpColor = Color1
                LensUp_DiHo_DnColor = Color2

            Case ControlStateEnum.Normal

                LensUp_NoNo_UpColor = Color1
                LensUp_NoNo_DnColor = Color2
                LensUp_NoHo_UpColor = Color1
                LensUp_NoHo_DnColor = Color2

            Case ControlStateEnum.Down

                LensUp_DoNo_UpColor = Color1
                LensUp_DoNo_DnColor = Color2
                LensUp_DoHo_UpColor = Color1
                LensUp_DoHo_DnColor = Color2

            Case ControlStateEnum.Checked

                LensUp_ChNo_UpColor = Color1
                LensUp_ChNo_DnColor = Color2
                LensUp_ChHo_UpColor = Color1
                LensUp_ChHo_DnColor = Color2

            Case ControlStateEnum.Disabled

                LensUp_DiNo_UpColor = Color1
                LensUp_DiNo_DnColor = Color2
                LensUp_DiHo_UpColor = Color1
                LensUp_DiHo_DnColor = Color2

                '--not hover
            Case ControlStateEnum.NonHover_All

                LensUp_NoNo_UpColor = Color1
                LensUp_NoNo_DnColor = Color2
                LensUp_DoNo_UpColor = Color1
                LensUp_DoNo_DnColor = Color2
                LensUp_ChNo_UpColor = Color1
                LensUp_ChNo_DnColor = Color2
                LensUp_DiNo_UpColor = Color1
                LensUp_DiNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Normal

                LensUp_NoNo_UpColor = Color1
                LensUp_NoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Down

                LensUp_DoNo_UpColor = Color1
                LensUp_DoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Checked

                LensUp_ChNo_UpColor = Color1
                LensUp_ChNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Disabled

                LensUp_DiNo_UpColor = Color1
                LensUp_DiNo_DnColor = Color2

                '-- is hover
            Case ControlStateEnum.Hover_All

                LensUp_NoHo_UpColor = Color1
                LensUp_NoHo_DnColor = Color2
                LensUp_DoHo_UpColor = Color1
                LensUp_DoHo_DnColor = Color2
                LensUp_ChHo_UpColor = Color1
                LensUp_ChHo_DnColor = Color2
                LensUp_DiHo_UpColor = Color1
                LensUp_DiHo_DnColor = Color2

            Case ControlStateEnum.Hover_Normal

                LensUp_NoHo_UpColor = Color1
                LensUp_NoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Down

                LensUp_DoHo_UpColor = Color1
                LensUp_DoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Checked

                LensUp_ChHo_UpColor = Color1
                LensUp_ChHo_DnColor = Color2

            Case ControlStateEnum.Hover_Disabled

                LensUp_DiHo_UpColor = Color1
                LensUp_DiHo_DnColor = Color2

        End Select
    End Sub
    ''' <summary>
    ''' Same state-to-field mapping as SetLensUpperGradient, but writes the LensDn_ fields of the
    ''' lower gradient.
    ''' </summary>
    Public Sub SetLensLowerGradient(ByVal ControlState As ControlStateEnum, ByVal Color1 As Color, ByVal Color2 As Color)
        Select Case ControlState

            Case ControlStateEnum.All

                LensDn_NoNo_UpColor = Color1
                LensDn_NoNo_DnColor = Color2
                LensDn_NoHo_UpColor = Color1
                LensDn_NoHo_DnColor = Color2
                LensDn_DoNo_UpColor = Color1
                LensDn_DoNo_DnColor = Color2
                LensDn_DoHo_UpColor = Color1
                LensDn_DoHo_DnColor = Color2
                LensDn_ChNo_UpColor = Color1
                LensDn_ChNo_DnColor = Color2
                LensDn_ChHo_UpColor = Color1
                LensDn_ChHo_DnColor = Color2
                LensDn_DiNo_UpColor = Color1
                LensDn_DiNo_DnColor = Color2
                LensDn_DiHo_UpColor = Color1
                LensDn_DiHo_DnColor = Color2

            Case ControlStateEnum.Normal

                LensDn_NoNo_UpColor = Color1
                LensDn_NoNo_DnColor = Color2
                LensDn_NoHo_UpColor = Color1
                LensDn_NoHo_DnColor = Color2

            Case ControlStateEnum.Down

                LensDn_DoNo_UpColor = Color1
                LensDn_DoNo_DnColor = Color2
                LensDn_DoHo_UpColor = Color1
                LensDn_DoHo_DnColor = Color2

            Case ControlStateEnum.Checked

                LensDn_ChNo_UpColor = Color1
                LensDn_ChNo_DnColor = Color2
                LensDn_ChHo_UpColor = Color1
                LensDn_ChHo_DnColor = Color2

            Case ControlStateEnum.Disabled

                LensDn_DiNo_UpColor = Color1
                LensDn_DiNo_DnColor = Color2
                LensDn_DiHo_UpColor = Color1
                LensDn_DiHo_DnColor = Color2

                '--not hover
            Case ControlStateEnum.NonHover_All

                LensDn_NoNo_UpColor = Color1
                LensDn_NoNo_DnColor = Color2
                LensDn_DoNo_UpColor = Color1
                LensDn_DoNo_DnColor = Color2
                LensDn_ChNo_UpColor = Color1
                LensDn_ChNo_DnColor = Color2
                LensDn_DiNo_UpColor = Color1
                LensDn_DiNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Normal

                LensDn_NoNo_UpColor = Color1
                LensDn_NoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Down

                LensDn_DoNo_UpColor = Color1
                LensDn_DoNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Checked

                LensDn_ChNo_UpColor = Color1
                LensDn_ChNo_DnColor = Color2

            Case ControlStateEnum.NonHover_Disabled

                LensDn_DiNo_UpColor = Color1
                LensDn_DiNo_DnColor = Color2

                '-- is hover
            Case ControlStateEnum.Hover_All

                LensDn_NoHo_UpColor = Color1
                LensDn_NoHo_DnColor = Color2
                LensDn_DoHo_UpColor = Color1
                LensDn_DoHo_DnColor = Color2
                LensDn_ChHo_UpColor = Color1
                LensDn_ChHo_DnColor = Color2
                LensDn_DiHo_UpColor = Color1
                LensDn_DiHo_DnColor = Color2

            Case ControlStateEnum.Hover_Normal

                LensDn_NoHo_UpColor = Color1
                LensDn_NoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Down

                LensDn_DoHo_UpColor = Color1
                LensDn_DoHo_DnColor = Color2

            Case ControlStateEnum.Hover_Checked

                LensDn_ChHo_UpColor = Color1
                LensDn_ChHo_DnColor = Color2

            Case ControlStateEnum.Hover_Disabled

                LensDn_DiHo_UpColor = Color1
                LensDn_DiHo_DnColor = Color2

        End Select
    End Sub

    ''' <summary>
    ''' Plain wrapper around _HotRegion; the setter neither disposes the old region nor triggers a
    ''' redraw.
    ''' </summary>
    Private Property HotRegion As Drawing.Region
        Get
            Return _HotRegion
        End Get
        Set(ByVal value As Drawing.Region)
            _HotRegion = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the Radius property, this does not raise MyRadiusChanged.
    ''' </summary>
    Public Sub SetRadius(ByVal value As RadiusClass)
        MyRadius = value
    End Sub
    ''' <summary>
    ''' Stores the design-space rectangle without raising MyBoundsChanged or moving the control; the
    ''' on-screen bounds change only when ChangeScale or Relocate runs.
    ''' </summary>
    Public Sub SetFlexBounds(ByVal value As Rectangle)
        MyBounds = value
    End Sub
    Public Sub SetCheckedShift(ByVal value As Single)
        CheckedShift = value
    End Sub
    Public Sub SetDownedShift(ByVal value As Single)
        DownedShift = value
    End Sub
    ''' <summary>
    ''' Stored inverted as IsDisabled, which IsEnabled inverts back; the base Control.Enabled is not
    ''' touched here.
    ''' </summary>
    Public Sub SetEnabled(ByVal value As Boolean)
        IsDisabled = Not value
    End Sub
    Public Sub SetChecked(ByVal value As Boolean)
        IsChecked = value
        ' UnCheckOtherRadios runs only when a Radio-type control is being checked, so
        ' SetControlType must come first. Unchecking never touches other controls.
        If MyControlType = ControlTypeEnum.Radio And IsChecked = True Then UnCheckOtherRadios()
    End Sub
    Public Sub SetControlType(ByVal value As ControlTypeEnum)
        MyControlType = value
    End Sub
    Public Sub SetRadioGroup(ByVal GroupName As String)
        ' AccessibleName gets the fixed radio marker only if MyControlType is already Radio at
        ' call time, so SetControlType must come before this. Other types get an empty name but
        ' still keep the group name in AccessibleDescription.
        If MyControlType = ControlTypeEnum.Radio Then Me.AccessibleName = "flexradiocontrol" Else Me.AccessibleName = ""
        Me.AccessibleDescription = GroupName
    End Sub
    ''' <summary>
    ''' Call after a batch of setters. ChangeScale recomputes the scale and on-screen bounds from
    ''' MyBounds, then ReDraw runs with null arguments. ChangeScale returns early when there is no
    ''' parent, but ReDraw is still called.
    ''' </summary>
    Public Sub ApplyChanges()
        ChangeScale(Nothing, Nothing)
        ReDraw(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Stores an image name only; it neither touches nor clears LabelBitmap, which the overload
    ''' below sets.
    ''' </summary>
    Public Sub SetLabelImage(ByVal ImageName As String)
        LabelImage = ImageName
    End Sub
    Public Sub SetLabelImage(ByVal ImageBitmap As Drawing.Bitmap)
        ' The bitmap held before is disposed on replacement, so the control owns each bitmap it is
        ' given. The caller must not dispose it, and must not keep using one it passed in earlier.
        ' Passing Nothing disposes the old bitmap and clears the field.
        If LabelBitmap IsNot Nothing Then LabelBitmap.Dispose()
        LabelBitmap = ImageBitmap
    End Sub
    Public Sub SetMultiLanguage(ByVal value As Boolean)
        MultiLanguage = value
    End Sub

    Public ReadOnly Property IsMultiLanguage As Boolean
        Get
            Return MultiLanguage
        End Get
    End Property
    Public ReadOnly Property Checked As Boolean
        Get
            Return IsChecked
        End Get
    End Property
    Public ReadOnly Property IsEnabled As Boolean
        Get
            Return Not IsDisabled
        End Get
    End Property
    ''' <summary>
    ''' Copies this control's styling onto Fc through Fc's own setters. For each gradient the broad
    ''' state call (Normal, Down, Checked, Disabled) runs first and fills both hover variants from
    ''' the non-hover fields. The Hover_ call then overwrites the hover variant; reversing that
    ''' order would lose the hover colours. Bounds, text, font textures, label images, checked and
    ''' enabled state, multi-language and tab stop are not copied.
    ''' </summary>
    Public Sub ApplyTemplateTo(ByVal Fc As FlexControl) 'flexcontrol template to a control
        'copy this template to Fc
        Fc.SetRadius(MyRadius)
        Fc.SetCheckedShift(CheckedShift)
        Fc.SetDownedShift(DownedShift)
        Fc.SetControlType(MyControlType)
        ' Must follow SetControlType so that Fc receives the radio marker when this control is a
        ' radio.
        Fc.SetRadioGroup(Me.AccessibleDescription)
        Fc.SetLensEffect(ApplyLensEffect)
        Fc.SetLensUpperGradient(ControlStateEnum.Normal, LensUp_NoNo_UpColor, LensUp_NoNo_DnColor)
        Fc.SetLensUpperGradient(ControlStateEnum.Down, LensUp_DoNo_UpColor, LensUp_DoNo_DnColor)
        Fc.SetLensUpperGradient(ControlStateEnum.Checked, LensUp_ChNo_UpColor, LensUp_ChNo_DnColor)
        Fc.SetLensUpperGradient(ControlStateEnum.Disabled, LensUp_DiNo_UpColor, LensUp_DiNo_DnColor)
        Fc.SetLensUpperGradient(ControlStateEnum.Hover_Normal, LensUp_NoHo_UpColor, LensUp_NoHo_DnColor)
        Fc.SetLensUpperGradient(ControlStateEnum.Hover_Down, LensUp_DoHo_UpColor, LensUp_DoHo_DnColor)
        Fc.SetLensUpperGradient(ControlStateEnum.Hover_Checked, LensUp_ChHo_UpColor, LensUp_ChHo_DnColor)
        Fc.SetLensUpperGradient(ControlStateEnum.Hover_Disabled, LensUp_DiHo_UpColor, LensUp_DiHo_DnColor)
        Fc.SetLensLowerGradient(ControlStateEnum.Normal, LensDn_NoNo_UpColor, LensDn_NoNo_DnColor)
        Fc.SetLensLowerGradient(ControlStateEnum.Down, LensDn_DoNo_UpColor, LensDn_DoNo_DnColor)
        Fc.SetLensLowerGradient(ControlStateEnum.Checked, LensDn_ChNo_UpColor, LensDn_ChNo_DnColor)
        Fc.SetLensLowerGradient(ControlStateEnum.Disabled, LensDn_DiNo_UpColor, LensDn_DiNo_DnColor)
        Fc.SetLensLowerGradient(ControlStateEnum.Hover_Normal, LensDn_NoHo_UpColor, LensDn_NoHo_DnColor)
        Fc.SetLensLowerGradient(ControlStateEnum.Hover_Down, LensDn_DoHo_UpColor, LensDn_DoHo_DnColor)
        Fc.SetLensLowerGradient(ControlStateEnum.Hover_Checked, LensDn_ChHo_UpColor, LensDn_ChHo_DnColor)
        Fc.SetLensLowerGradient(ControlStateEnum.Hover_Disabled, LensDn_DiHo_UpColor, LensDn_DiHo_DnColor)
        ' Fc computes its text area from its own MyBounds, so set Fc's bounds before applying the
        ' template, or call SetTextOrientation on it again afterwards.
        Fc.SetTextOrientation(MyTextPadding, MyTextHalign, MyTextValign, MyTextScale, MyParagraphSpace)
        Fc.SetFont(MyFontFamily, MyFontSize, MyFontStyle)
        Fc.SetFontGradient(ControlStateEnum.Normal, FontBr_NoNo_UpColor, FontBr_NoNo_DnColor)
        Fc.SetFontGradient(ControlStateEnum.Down, FontBr_DoNo_UpColor, FontBr_DoNo_DnColor)
        Fc.SetFontGradient(ControlStateEnum.Checked, FontBr_ChNo_UpColor, FontBr_ChNo_DnColor)
        Fc.SetFontGradient(ControlStateEnum.Disabled, FontBr_DiNo_UpColor, FontBr_DiNo_DnColor)
        Fc.SetFontGradient(ControlStateEnum.Hover_Normal, FontBr_NoHo_UpColor, FontBr_NoHo_DnColor)
        Fc.SetFontGradient(ControlStateEnum.Hover_Down, FontBr_DoHo_UpColor, FontBr_DoHo_DnColor)
        Fc.SetFontGradient(ControlStateEnum.Hover_Checked, FontBr_ChHo_UpColor, FontBr_ChHo_DnColor)
        Fc.SetFontGradient(ControlStateEnum.Hover_Disabled, FontBr_DiHo_UpColor, FontBr_DiHo_DnColor)
        Fc.SetIconBounds(IconBounds)
        Fc.SetFaceGradient(ControlStateEnum.Normal, Face_NoNo_UpColor, Face_NoNo_DnColor)
        Fc.SetFaceGradient(ControlStateEnum.Down, Face_DoNo_UpColor, Face_DoNo_DnColor)
        Fc.SetFaceGradient(ControlStateEnum.Checked, Face_ChNo_UpColor, Face_ChNo_DnColor)
        Fc.SetFaceGradient(ControlStateEnum.Disabled, Face_DiNo_UpColor, Face_DiNo_DnColor)
        Fc.SetFaceGradient(ControlStateEnum.Hover_Normal, Face_NoHo_UpColor, Face_NoHo_DnColor)
        Fc.SetFaceGradient(ControlStateEnum.Hover_Down, Face_DoHo_UpColor, Face_DoHo_DnColor)
        Fc.SetFaceGradient(ControlStateEnum.Hover_Checked, Face_ChHo_UpColor, Face_ChHo_DnColor)
        Fc.SetFaceGradient(ControlStateEnum.Hover_Disabled, Face_DiHo_UpColor, Face_DiHo_DnColor)
        Fc.SetFaceBedWidth(FaceBedWidth)
        Fc.SetFaceBedGradient(ControlStateEnum.Normal, FaceBed_NoNo_UpColor, FaceBed_NoNo_DnColor)
        Fc.SetFaceBedGradient(ControlStateEnum.Down, FaceBed_DoNo_UpColor, FaceBed_DoNo_DnColor)
        Fc.SetFaceBedGradient(ControlStateEnum.Checked, FaceBed_ChNo_UpColor, FaceBed_ChNo_DnColor)
        Fc.SetFaceBedGradient(ControlStateEnum.Disabled, FaceBed_DiNo_UpColor, FaceBed_DiNo_DnColor)
        Fc.SetFaceBedGradient(ControlStateEnum.Hover_Normal, FaceBed_NoHo_UpColor, FaceBed_NoHo_DnColor)
        Fc.SetFaceBedGradient(ControlStateEnum.Hover_Down, FaceBed_DoHo_UpColor, FaceBed_DoHo_DnColor)
        Fc.SetFaceBedGradient(ControlStateEnum.Hover_Checked, FaceBed_ChHo_UpColor, FaceBed_ChHo_DnColor)
        Fc.SetFaceBedGradient(ControlStateEnum.Hover_Disabled, FaceBed_DiHo_UpColor, FaceBed_DiHo_DnColor)
        Fc.SetFrameBedWidth(FrameBedWidth)
        Fc.SetFrameBedGradient(ControlStateEnum.Normal, FrBed_NoNo_UpColor, FrBed_NoNo_DnColor)
        Fc.SetFrameBedGradient(ControlStateEnum.Down, FrBed_DoNo_UpColor, FrBed_DoNo_DnColor)
        Fc.SetFrameBedGradient(ControlStateEnum.Checked, FrBed_ChNo_UpColor, FrBed_ChNo_DnColor)
        Fc.SetFrameBedGradient(ControlStateEnum.Disabled, FrBed_DiNo_UpColor, FrBed_DiNo_DnColor)
        Fc.SetFrameBedGradient(ControlStateEnum.Hover_Normal, FrBed_NoHo_UpColor, FrBed_NoHo_DnColor)
        Fc.SetFrameBedGradient(ControlStateEnum.Hover_Down, FrBed_DoHo_UpColor, FrBed_DoHo_DnColor)
        Fc.SetFrameBedGradient(ControlStateEnum.Hover_Checked, FrBed_ChHo_UpColor, FrBed_ChHo_DnColor)
        Fc.SetFrameBedGradient(ControlStateEnum.Hover_Disabled, FrBed_DiHo_UpColor, FrBed_DiHo_DnColor)
        Fc.SetFrameChromeEffect(ApplyChromeEffect)
        Fc.SetChromeGradient(ControlStateEnum.Normal, ChBr_NoNo_UpColor, ChBr_NoNo_DnColor)
        Fc.SetChromeGradient(ControlStateEnum.Down, ChBr_DoNo_UpColor, ChBr_DoNo_DnColor)
        Fc.SetChromeGradient(ControlStateEnum.Checked, ChBr_ChNo_UpColor, ChBr_ChNo_DnColor)
        Fc.SetChromeGradient(ControlStateEnum.Disabled, ChBr_DiNo_UpColor, ChBr_DiNo_DnColor)
        Fc.SetChromeGradient(ControlStateEnum.Hover_Normal, ChBr_NoHo_UpColor, ChBr_NoHo_DnColor)
        Fc.SetChromeGradient(ControlStateEnum.Hover_Down, ChBr_DoHo_UpColor, ChBr_DoHo_DnColor)
        Fc.SetChromeGradient(ControlStateEnum.Hover_Checked, ChBr_ChHo_UpColor, ChBr_ChHo_DnColor)
        Fc.SetChromeGradient(ControlStateEnum.Hover_Disabled, ChBr_DiHo_UpColor, ChBr_DiHo_DnColor)
        Fc.SetFrameWidth(FrameWidth)
        Fc.SetFrameGradient(ControlStateEnum.Normal, FrBr_NoNo_UpColor, FrBr_NoNo_DnColor)
        Fc.SetFrameGradient(ControlStateEnum.Down, FrBr_DoNo_UpColor, FrBr_DoNo_DnColor)
        Fc.SetFrameGradient(ControlStateEnum.Checked, FrBr_ChNo_UpColor, FrBr_ChNo_DnColor)
        Fc.SetFrameGradient(ControlStateEnum.Disabled, FrBr_DiNo_UpColor, FrBr_DiNo_DnColor)
        Fc.SetFrameGradient(ControlStateEnum.Hover_Normal, FrBr_NoHo_UpColor, FrBr_NoHo_DnColor)
        Fc.SetFrameGradient(ControlStateEnum.Hover_Down, FrBr_DoHo_UpColor, FrBr_DoHo_DnColor)
        Fc.SetFrameGradient(ControlStateEnum.Hover_Checked, FrBr_ChHo_UpColor, FrBr_ChHo_DnColor)
        Fc.SetFrameGradient(ControlStateEnum.Hover_Disabled, FrBr_DiHo_UpColor, FrBr_DiHo_DnColor)
    End Sub

#End Region
#Region "-------------- ..... =:-)))) .....------------"

#End Region
#Region "--------Initialisation-----------"

    ''' <summary>
    ''' Chooses the prepared bitmap by fixed priority. ActAsLabel wins first, then the Label type,
    ''' then disabled, checked, down and finally normal, each taking its hover variant when IsHover
    ''' is set. Example: a control that is both checked and down while hovered returns B_chho,
    ''' because checked is tested before down. A Label-type control returns b_label whatever its
    ''' other flags, unless ActAsLabel is set.
    ''' </summary>
    Private ReadOnly Property ToDraw As Drawing.Bitmap
        Get
            If ActAsLabel Then Return B_dino

            If MyControlType = ControlTypeEnum.Label Then Return b_label

            If IsDisabled And IsHover Then Return B_diho
            If IsDisabled Then Return B_dino

            If IsChecked And IsHover Then Return B_chho
            If IsChecked Then Return B_chno

            If IsDown And IsHover Then Return B_doho
            If IsDown Then Return B_dono

            If IsHover Then Return B_noho
            Return B_nono

        End Get
    End Property
    ''' <summary>
    ''' Runs on the control's Load, and Me.ParentForm must already be set then, or the second and
    ''' third AddHandler lines throw. Scaling is then recomputed whenever the parent changes or the
    ''' form is resized. BeginInitialisation is wired both to the form's Load and through
    ''' WhenFirstShown.
    ''' </summary>
    Private Sub Initialisator(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        AddHandler Me.ParentChanged, AddressOf ChangeScale
        AddHandler Me.ParentForm.SizeChanged, AddressOf ChangeScale
        AddHandler Me.ParentForm.Load, AddressOf BeginInitialisation

        AddHandler Me.PreviewKeyDown, AddressOf TheCode.PreviewKeyHandler

        Me.WhenFirstShown(AddressOf BeginInitialisation)
    End Sub
    Private Sub ChangeScale(ByVal sender As Object, ByVal e As EventArgs)
        ' Without a parent there is nothing to scale against, which also covers early calls from
        ' ApplyChanges or ParentChanged.
        If Me.Parent Is Nothing Then Exit Sub
        Me.BackColor = Color.Transparent
        ' Scale is measured against a 3840 by 2160 design canvas, and taking the smaller ratio
        ' keeps the aspect so the layout fits both dimensions. The / operator divides in floating
        ' point. Example: a client area of 1920 by 1200 gives ratios 0.5 and about 0.556, so
        ' MyScale is 0.5.
        MyScale = Math.Min(Me.ParentForm.ClientSize.Width / 3840, Me.ParentForm.ClientSize.Height / 2160)
        ' GlobalScale is shared, so the last control to rescale sets it; controls on the same form
        ' compute the same value.
        TheCode.GlobalScale = MyScale

        ' Maps the design rectangle to pixels: at scale 0.5, MyBounds (100, 200, 400, 100) becomes
        ' (50, 100, 200, 50). CInt rounds halves to even, so 101 times 0.5, which is 50.5, becomes
        ' 50.
        Me.Bounds = New Rectangle(CInt(MyBounds.X * MyScale), CInt(MyBounds.Y * MyScale), CInt(MyBounds.Width * MyScale), CInt(MyBounds.Height * MyScale))

        ' Raised after the new bounds are applied, with Nothing as the event arguments.
        RaiseEvent MyScaleChanged(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Reapplies the last computed MyScale to MyBounds without rereading the form size, for example
    ''' after SetFlexBounds. Before the first ChangeScale, MyScale still holds its initial value.
    ''' </summary>
    Public Sub Relocate()
        Me.Bounds = New Rectangle(CInt(MyBounds.X * MyScale), CInt(MyBounds.Y * MyScale), CInt(MyBounds.Width * MyScale), CInt(MyBounds.Height * MyScale))
    End Sub
    ''' <summary>
    ''' Parameterless so it can be passed to WhenFirstShown and also handle the form's Load event
    ''' through relaxed delegate conversion.
    ''' </summary>
    Private Sub BeginInitialisation()
        ChangeScale(Nothing, Nothing)
    End Sub

#End Region
#Region "--------Events-----------"
    ''' <summary>
    ''' Unlike SetRadius, setting this raises MyRadiusChanged; neither path redraws directly.
    ''' </summary>
    Public Property Radius As RadiusClass
        Set(ByVal value As RadiusClass)
            MyRadius = value
            RaiseEvent MyRadiusChanged(Me, Nothing)
        End Set
        Get
            Return MyRadius
        End Get
    End Property
    ''' <summary>
    ''' Setting stores the unscaled design rectangle and raises MyBoundsChanged. It does not move
    ''' the control until ChangeScale or Relocate runs, and it does not refresh MyTextArea.
    ''' </summary>
    Public Property ControlBounds As Rectangle
        Set(ByVal value As Rectangle)
            MyBounds = value
            RaiseEvent MyBoundsChanged(Me, Nothing)
        End Set
        Get
            Return MyBounds
        End Get
    End Property
    ''' <summary>
    ''' Write-only; it stores HasTabStop and leaves the base TabStop property untouched.
    ''' </summary>
    Public WriteOnly Property SetTabStop As Boolean
        Set(ByVal value As Boolean)
            HasTabStop = value
        End Set
    End Property
    Private _ForceAlwaysRedraw As Boolean
    ''' <summary>
    ''' Plain flag over _ForceAlwaysRedraw; setting it here does nothing beyond storing the value.
    ''' </summary>
    Public Property ForceAlwaysRedraw As Boolean
        Get
            Return _ForceAlwaysRedraw
        End Get
        Set(ByVal value As Boolean)
            _ForceAlwaysRedraw = value
        End Set
    End Property

#End Region

End Class
