' Declares the visual state of FlexControl, a UserControl that keeps, for each drawing layer, an
' Up and a Dn color under each of eight suffixes (NoNo through DiHo), with matching icon,
' font-texture and bitmap slots under the same suffixes. The layers are frame, inner chrome frame,
' frame bedding, face bedding, face, text and lens, each with its own width or enable flag. State
' flags, events and public collections start from the defaults given here. The constructor runs
' InitializeComponent once field initializers are done, and Dispose releases the component
' container before handing off to the base class.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FlexControl
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Image interpreter DNA
    Private LastAppliedDna As String = ""

    ''' <summary>
    ''' Created empty with every instance, so callers can add to it without a null check;
    ''' Collection(Of T) keeps insertion order and accepts duplicates.
    ''' </summary>
    Public BgVectors As New Collection(Of VectorClass)
    ''' <summary>
    ''' These are plain public fields, not properties, so assigning them runs no code and triggers
    ''' no repaint or event.
    ''' </summary>
    Public IsMarked As Boolean
    Public ObjectName As String = ""
    Public IsPopQuestion As Boolean = False
    ''' <summary>
    ''' Padding is a structure, so until it is assigned this is zero on all four sides.
    ''' </summary>
    Private MyTextPadding As Padding
    Public ActAsLabel As Boolean = False

    'events
    Public Event Clicked As ClickedEventHandler
    ''' <summary>
    ''' Each event uses its own named delegate type rather than EventHandler, so handlers must match
    ''' those signatures.
    ''' </summary>
    Public Event CheckedChanged As CheckedChangedEventHandler
    Public Event LeftMouseButtonDown As LeftMouseButtonDownEventHandler
    Public Event LeftMouseButtonUp As LeftMouseButtonUpEventHandler
    ''' <summary>
    ''' These three share names with the MyBounds, MyRadius and MyScale fields below, but writing
    ''' those fields directly raises nothing, since fields have no setter code.
    ''' </summary>
    Public Event MyBoundsChanged As MyBoundsChangedEventHandler
    Public Event MyRadiusChanged As MyRadiusChangedEventHandler
    Public Event MyScaleChanged As MyScaleChangedEventHandler

    ''' <summary>
    ''' Both start empty. Collection(Of T) does not dispose its items, so TextBox and ComboBox
    ''' instances placed here are not released by clearing the collection.
    ''' </summary>
    Public TextBoxCollection As New Collection(Of TextBox)
    Public ComboBoxCollection As New Collection(Of ComboBox)
    ''' <summary>
    ''' Stays Nothing until an array is assigned, so reading its Length before then throws.
    ''' </summary>
    Private _TextParameters() As String
    ''' <summary>
    ''' Single-precision factor where 1.0F leaves sizes unchanged.
    ''' </summary>
    Private MyScale As Single = 1.0F 'Default is 1
    Public HoverSound As String = "sfx_hover"
    Public ClickSound As String = "sfx_accept"

    'Standard property visibility, for embedding purposes
    Private IsEmbedded As Boolean = False

#Region "Frame"
    ''' <summary>
    ''' Frame width in whole pixels, 30 by default.
    ''' </summary>
    Private FrameWidth As Integer = 30
    ''' <summary>
    ''' Each of the eight suffixes gets an Up and a Dn color. By default every frame Up is
    ''' 250,250,250 and every Dn is 230,230,230, so the suffixes look identical until changed.
    ''' </summary>
    Private FrBr_NoNo_UpColor As Color = Color.FromArgb(255, 250, 250, 250)
    Private FrBr_NoNo_DnColor As Color = Color.FromArgb(255, 230, 230, 230)
    Private FrBr_NoHo_UpColor As Color = Color.FromArgb(255, 250, 250, 250)
    Private FrBr_NoHo_DnColor As Color = Color.FromArgb(255, 230, 230, 230)
    Private FrBr_DoNo_UpColor As Color = Color.FromArgb(255, 250, 250, 250)
    Private FrBr_DoNo_DnColor As Color = Color.FromArgb(255, 230, 230, 230)
    Private FrBr_DoHo_UpColor As Color = Color.FromArgb(255, 250, 250, 250)
    Private FrBr_DoHo_DnColor As Color = Color.FromArgb(255, 230, 230, 230)
    Private FrBr_ChNo_UpColor As Color = Color.FromArgb(255, 250, 250, 250)
    Private FrBr_ChNo_DnColor As Color = Color.FromArgb(255, 230, 230, 230)
    Private FrBr_ChHo_UpColor As Color = Color.FromArgb(255, 250, 250, 250)
    Private FrBr_ChHo_DnColor As Color = Color.FromArgb(255, 230, 230, 230)
    Private FrBr_DiNo_UpColor As Color = Color.FromArgb(255, 250, 250, 250)
    Private FrBr_DiNo_DnColor As Color = Color.FromArgb(255, 230, 230, 230)
    Private FrBr_DiHo_UpColor As Color = Color.FromArgb(255, 250, 250, 250)
    Private FrBr_DiHo_DnColor As Color = Color.FromArgb(255, 230, 230, 230)
#End Region

#Region "Inner chrome Frame"
    ''' <summary>
    ''' Enabled by default, unlike the lens flag, which starts False. Every suffix pairs opaque
    ''' black Up with dark gray 64,64,64 Dn.
    ''' </summary>
    Private ApplyChromeEffect As Boolean = True
    Private ChBr_NoNo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private ChBr_NoNo_DnColor As Color = Color.FromArgb(255, 64, 64, 64)
    Private ChBr_NoHo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private ChBr_NoHo_DnColor As Color = Color.FromArgb(255, 64, 64, 64)
    Private ChBr_DoNo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private ChBr_DoNo_DnColor As Color = Color.FromArgb(255, 64, 64, 64)
    Private ChBr_DoHo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private ChBr_DoHo_DnColor As Color = Color.FromArgb(255, 64, 64, 64)
    Private ChBr_ChNo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private ChBr_ChNo_DnColor As Color = Color.FromArgb(255, 64, 64, 64)
    Private ChBr_ChHo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private ChBr_ChHo_DnColor As Color = Color.FromArgb(255, 64, 64, 64)
    Private ChBr_DiNo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private ChBr_DiNo_DnColor As Color = Color.FromArgb(255, 64, 64, 64)
    Private ChBr_DiHo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private ChBr_DiHo_DnColor As Color = Color.FromArgb(255, 64, 64, 64)
#End Region

#Region "FrameBedding"
    ''' <summary>
    ''' Frame bedding is 2 pixels wide by default. Its colors run from black Up to white Dn, the
    ''' reverse of the face bedding defaults below, which run from white Up to black Dn.
    ''' </summary>
    Private FrameBedWidth As Integer = 2
    Private FrBed_NoNo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FrBed_NoNo_DnColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FrBed_NoHo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FrBed_NoHo_DnColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FrBed_DoNo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FrBed_DoNo_DnColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FrBed_DoHo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FrBed_DoHo_DnColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FrBed_ChNo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FrBed_ChNo_DnColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FrBed_ChHo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FrBed_ChHo_DnColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FrBed_DiNo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FrBed_DiNo_DnColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FrBed_DiHo_UpColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FrBed_DiHo_DnColor As Color = Color.FromArgb(255, 255, 255, 255)
#End Region

#Region "FaceBedding"
    Private FaceBedWidth As Integer = 2
    Private FaceBed_NoNo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FaceBed_NoNo_DnColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FaceBed_NoHo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FaceBed_NoHo_DnColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FaceBed_DoNo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FaceBed_DoNo_DnColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FaceBed_DoHo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FaceBed_DoHo_DnColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FaceBed_ChNo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FaceBed_ChNo_DnColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FaceBed_ChHo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FaceBed_ChHo_DnColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FaceBed_DiNo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FaceBed_DiNo_DnColor As Color = Color.FromArgb(255, 0, 0, 0)
    Private FaceBed_DiHo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FaceBed_DiHo_DnColor As Color = Color.FromArgb(255, 0, 0, 0)
#End Region

#Region "Face"
    ''' <summary>
    ''' Face colors are the only defaults that differ between suffixes. Each Ho suffix sets green to
    ''' 150 instead of 0: NoNo Up is 255,0,102, while NoHo Up is 255,150,102. Each Dn color lowers
    ''' red from 255 to 232 and blue from 102 to 92.
    ''' </summary>
    Private Face_NoNo_UpColor As Color = Color.FromArgb(255, 255, 0, 102)
    Private Face_NoNo_DnColor As Color = Color.FromArgb(255, 232, 0, 92)
    Private Face_NoHo_UpColor As Color = Color.FromArgb(255, 255, 150, 102)
    Private Face_NoHo_DnColor As Color = Color.FromArgb(255, 232, 150, 92)
    Private Face_DoNo_UpColor As Color = Color.FromArgb(255, 255, 0, 102)
    Private Face_DoNo_DnColor As Color = Color.FromArgb(255, 232, 0, 92)
    Private Face_DoHo_UpColor As Color = Color.FromArgb(255, 255, 150, 102)
    Private Face_DoHo_DnColor As Color = Color.FromArgb(255, 232, 150, 92)
    Private Face_ChNo_UpColor As Color = Color.FromArgb(255, 255, 0, 102)
    Private Face_ChNo_DnColor As Color = Color.FromArgb(255, 232, 0, 92)
    Private Face_ChHo_UpColor As Color = Color.FromArgb(255, 255, 150, 102)
    Private Face_ChHo_DnColor As Color = Color.FromArgb(255, 232, 150, 92)
    Private Face_DiNo_UpColor As Color = Color.FromArgb(255, 255, 0, 102)
    Private Face_DiNo_DnColor As Color = Color.FromArgb(255, 232, 0, 92)
    Private Face_DiHo_UpColor As Color = Color.FromArgb(255, 255, 150, 102)
    Private Face_DiHo_DnColor As Color = Color.FromArgb(255, 232, 150, 92)
#End Region

#Region "Icons"
    ''' <summary>
    ''' The icon area sits at x 40, y 40 and is 120 square. Its right edge, 40+120=160, is where the
    ''' default text area begins, and both share y 40 and height 120, so icon and text sit side by
    ''' side in one band.
    ''' </summary>
    Private IconBounds As New Rectangle(40, 40, 120, 120)

    ''' <summary>
    ''' Every icon slot, one per suffix, starts as IconEnum.None.
    ''' </summary>
    Private IconImage_nono As BitmapProvider.IconEnum = BitmapProvider.IconEnum.None
    Private IconImage_noho As BitmapProvider.IconEnum = BitmapProvider.IconEnum.None
    Private IconImage_dono As BitmapProvider.IconEnum = BitmapProvider.IconEnum.None
    Private IconImage_doho As BitmapProvider.IconEnum = BitmapProvider.IconEnum.None
    Private IconImage_chno As BitmapProvider.IconEnum = BitmapProvider.IconEnum.None
    Private IconImage_chho As BitmapProvider.IconEnum = BitmapProvider.IconEnum.None
    Private IconImage_dino As BitmapProvider.IconEnum = BitmapProvider.IconEnum.None
    Private IconImage_diho As BitmapProvider.IconEnum = BitmapProvider.IconEnum.None
#End Region

#Region "Text"
    ''' <summary>
    ''' Field initializers run when each instance is built, before the rest of the constructor body,
    ''' so FontProvider is called once per control before InitializeComponent.
    ''' </summary>
    Private MyFontFamily As FontFamily = FontProvider.GetFontFamily(FontProvider.FontsEnum.Bainsley)
    Private MyFontSize As Single = 40.0F
    Private MyFontStyle As System.Drawing.FontStyle = FontStyle.Bold
    Private FontBr_NoNo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FontBr_NoNo_DnColor As Color = Color.FromArgb(255, 242, 242, 242)
    Private FontBr_NoHo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FontBr_NoHo_DnColor As Color = Color.FromArgb(255, 242, 242, 242)
    Private FontBr_DoNo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FontBr_DoNo_DnColor As Color = Color.FromArgb(255, 242, 242, 242)
    Private FontBr_DoHo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FontBr_DoHo_DnColor As Color = Color.FromArgb(255, 242, 242, 242)
    Private FontBr_ChNo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FontBr_ChNo_DnColor As Color = Color.FromArgb(255, 242, 242, 242)
    Private FontBr_ChHo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FontBr_ChHo_DnColor As Color = Color.FromArgb(255, 242, 242, 242)
    Private FontBr_DiNo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FontBr_DiNo_DnColor As Color = Color.FromArgb(255, 242, 242, 242)
    Private FontBr_DiHo_UpColor As Color = Color.FromArgb(255, 255, 255, 255)
    Private FontBr_DiHo_DnColor As Color = Color.FromArgb(255, 242, 242, 242)
    ''' <summary>
    ''' One texture slot per suffix, all Nothing at start. They sit beside the per-suffix font
    ''' colors above, which default to white Up and 242,242,242 Dn.
    ''' </summary>
    Private FontTxture_nono As Bitmap = Nothing
    Private FontTxture_noho As Bitmap = Nothing
    Private FontTxture_dono As Bitmap = Nothing
    Private FontTxture_doho As Bitmap = Nothing
    Private FontTxture_chno As Bitmap = Nothing
    Private FontTxture_chho As Bitmap = Nothing
    Private FontTxture_dino As Bitmap = Nothing
    Private FontTxture_diho As Bitmap = Nothing
    Private MyText As String = ""
    ''' <summary>
    ''' Spans x 160 to 840 (160+680) and y 40 to 160, which is wider than the 200-pixel default
    ''' width of MyBounds below.
    ''' </summary>
    Private MyTextArea As New Rectangle(160, 40, 680, 120)
    Private MyTextValign As TextProvider.TextVerticalAlignEnum = TextProvider.TextVerticalAlignEnum.Middle
    Private MyTextHalign As TextProvider.TextHorizontalAlignEnum = TextProvider.TextHorizontalAlignEnum.Justify
    Private MyTextScale As TextProvider.TextScalingEnum = TextProvider.TextScalingEnum.NoScale
    Private MyParagraphSpace As Single = 1.0F '1 line spacing
#End Region 'Text

#Region "Lens"
    ''' <summary>
    ''' The lens starts off. Its Up layer is white with alpha falling from 120 to 64, and its Dn
    ''' layer is black with alpha rising from 64 to 120, so both stay semi-transparent over what
    ''' lies beneath.
    ''' </summary>
    Private ApplyLensEffect As Boolean = False
    Private LensUp_NoNo_UpColor As Color = Color.FromArgb(120, 255, 255, 255)
    Private LensUp_NoNo_DnColor As Color = Color.FromArgb(64, 255, 255, 255)
    Private LensUp_NoHo_UpColor As Color = Color.FromArgb(120, 255, 255, 255)
    Private LensUp_NoHo_DnColor As Color = Color.FromArgb(64, 255, 255, 255)
    Private LensUp_DoNo_UpColor As Color = Color.FromArgb(120, 255, 255, 255)
    Private LensUp_DoNo_DnColor As Color = Color.FromArgb(64, 255, 255, 255)
    Private LensUp_DoHo_UpColor As Color = Color.FromArgb(120, 255, 255, 255)
    Private LensUp_DoHo_DnColor As Color = Color.FromArgb(64, 255, 255, 255)
    Private LensUp_ChNo_UpColor As Color = Color.FromArgb(120, 255, 255, 255)
    Private LensUp_ChNo_DnColor As Color = Color.FromArgb(64, 255, 255, 255)
    Private LensUp_ChHo_UpColor As Color = Color.FromArgb(120, 255, 255, 255)
    Private LensUp_ChHo_DnColor As Color = Color.FromArgb(64, 255, 255, 255)
    Private LensUp_DiNo_UpColor As Color = Color.FromArgb(120, 255, 255, 255)
    Private LensUp_DiNo_DnColor As Color = Color.FromArgb(64, 255, 255, 255)
    Private LensUp_DiHo_UpColor As Color = Color.FromArgb(120, 255, 255, 255)
    Private LensUp_DiHo_DnColor As Color = Color.FromArgb(64, 255, 255, 255)
    Private LensDn_NoNo_UpColor As Color = Color.FromArgb(64, 0, 0, 0)
    Private LensDn_NoNo_DnColor As Color = Color.FromArgb(120, 0, 0, 0)
    Private LensDn_NoHo_UpColor As Color = Color.FromArgb(64, 0, 0, 0)
    Private LensDn_NoHo_DnColor As Color = Color.FromArgb(120, 0, 0, 0)
    Private LensDn_DoNo_UpColor As Color = Color.FromArgb(64, 0, 0, 0)
    Private LensDn_DoNo_DnColor As Color = Color.FromArgb(120, 0, 0, 0)
    Private LensDn_DoHo_UpColor As Color = Color.FromArgb(64, 0, 0, 0)
    Private LensDn_DoHo_DnColor As Color = Color.FromArgb(120, 0, 0, 0)
    Private LensDn_ChNo_UpColor As Color = Color.FromArgb(64, 0, 0, 0)
    Private LensDn_ChNo_DnColor As Color = Color.FromArgb(120, 0, 0, 0)
    Private LensDn_ChHo_UpColor As Color = Color.FromArgb(64, 0, 0, 0)
    Private LensDn_ChHo_DnColor As Color = Color.FromArgb(120, 0, 0, 0)
    Private LensDn_DiNo_UpColor As Color = Color.FromArgb(64, 0, 0, 0)
    Private LensDn_DiNo_DnColor As Color = Color.FromArgb(120, 0, 0, 0)
    Private LensDn_DiHo_UpColor As Color = Color.FromArgb(64, 0, 0, 0)
    Private LensDn_DiHo_DnColor As Color = Color.FromArgb(120, 0, 0, 0)
    ''' <summary>
    ''' Built with four zero arguments, the same for every instance.
    ''' </summary>
    Private MyRadius As New RadiusClass(0, 0, 0, 0)
    ''' <summary>
    ''' Rectangle is a structure, so a caller who reads MyBounds gets a copy, and changing that copy
    ''' leaves this field unchanged; only assigning a whole new Rectangle alters it.
    ''' </summary>
    Public MyBounds As New Rectangle(0, 0, 200, 200)
#End Region

    ''' <summary>
    ''' Both shifts are Singles starting at 1.0F. They are the only numeric offsets declared in this
    ''' file.
    ''' </summary>
    Private CheckedShift As Single = 1.0F
    Private DownedShift As Single = 1.0F

    ''' <summary>
    ''' Starts as Nothing until a region is assigned.
    ''' </summary>
    Private _HotRegion As Region
    ''' <summary>
    ''' One declaration creates nine bitmaps, all Nothing. Eight carry the same suffixes as the
    ''' color fields and b_label is extra. Being public, any of them can be replaced from outside.
    ''' </summary>
    Public B_nono As Bitmap, B_noho As Bitmap, B_dono As Bitmap, B_doho As Bitmap, B_chno As Bitmap, B_chho As Bitmap, B_dino As Bitmap, B_diho As Bitmap, b_label As Bitmap
    ''' <summary>
    ''' All four flags start False and are independent Booleans, so no rule in this file keeps them
    ''' mutually exclusive.
    ''' </summary>
    Private IsDown As Boolean = False
    Private IsHover As Boolean = False
    Private IsChecked As Boolean = False
    Private IsDisabled As Boolean = False
    Private MyControlType As ControlTypeEnum = ControlTypeEnum.Button
    Private LabelImage As String ' IconEnum
    Private LabelBitmap As Bitmap
    Private MultiLanguage As Boolean = False
    Private HasTabStop As Boolean = False
    Private MouseWasDown As Boolean = False

    ''' <summary>
    ''' By the time InitializeComponent runs, field initializers, including the FontProvider call,
    ''' have finished. It suspends layout, sets font-based autoscaling at 7 by 15, a transparent
    ''' back color and double buffering, then resumes layout without forcing a pass.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if releasing components throws. When
        ' disposing is False, the call came from finalization and the container is not touched.
        Try
            ' components is non-Nothing only if something assigns it. InitializeComponent here
            ' does not create it, so this branch is skipped unless that changes.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' FlexControl
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.Transparent
        BackgroundImageLayout = ImageLayout.None
        DoubleBuffered = True
        Name = "FlexControl"
        ResumeLayout(False)
    End Sub

End Class
