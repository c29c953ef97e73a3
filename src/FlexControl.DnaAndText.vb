' Builds a tab-separated text fingerprint of a FlexControl's appearance and content, and provides
' small accessors for its text ID, text parameters, embedding flag and a face-only preset. DNA
' writes values in a fixed order: background vectors, tagged text and combo boxes, text settings,
' then long blocks of frame, chrome, bed, face, icon, font, lens and geometry values, and finally
' the DNA of each child FlexControl. Most fields after the scale and embedding entries carry no
' label, so their position in the string is the only thing that identifies them. SetFaceOnly
' chains several setters and returns the same instance so it can be used inside an expression.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Linq.Expressions
Imports System.Net.Mail
Imports System.Net.NetworkInformation
Imports System.Net.Security
Imports System.Runtime.InteropServices.JavaScript
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class FlexControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each value is appended with a trailing tab, so a control with no vectors, boxes or
    ''' parameters still yields every fixed field in order. Inserting, removing or reordering a line
    ''' here moves every later unlabeled field, so any code that splits this string by position must
    ''' change with it.
    ''' </summary>
    Public Function DNA() As String
        Dim ReturnString As String = ""
        ' Each vector contributes its brush, its type and then one entry per point, so the number
        ' of tokens per vector varies with its point count.
        For Each Vect As VectorClass In BgVectors
            ReturnString &= Vect.Brush.ToString & vbTab
            ReturnString &= Vect.VectorType.ToString & vbTab
            For Each Point As Point In Vect.Points
                ' System.Drawing.Point formats as "{X=3,Y=4}" for a point at (3, 4).
                ReturnString &= Point.ToString & vbTab
            Next
        Next

        For Each TextBox In TextBoxCollection
            ' Only boxes whose Tag is set are written. A non-empty Tag must be a TagClass, or
            ' CType throws InvalidCastException.
            If TextBox.Tag IsNot Nothing Then
                ReturnString &= "Type:textbox" & vbTab
                ReturnString &= "Name:" & TextBox.Name & vbTab
                ReturnString &= "Enabled:" & TextBox.Enabled.ToString & vbTab
                ' The tag's own DNA text is appended as is, with no separator added here, so any
                ' field boundary after it depends on what that method returns.
                ReturnString &= CType(TextBox.Tag, TagClass).DNA
            End If
        Next

        For Each ComboBox In ComboBoxCollection
            If ComboBox.Tag IsNot Nothing Then
                ReturnString &= "Type:combobox" & vbTab
                ReturnString &= "Name:" & ComboBox.Name & vbTab
                ReturnString &= "Enabled:" & ComboBox.Enabled.ToString & vbTab
                ReturnString &= CType(ComboBox.Tag, TagClass).DNA
            End If
        Next

        ' TextID is written even when unset, and then reads as "TextID:-1".
        ReturnString &= "TextID:" & TextID.ToString & vbTab
        If TextParameters IsNot Nothing Then
            ' The index is part of each label, so two parameters "a" and "b" give
            ' "Textparameter0:a", a tab, then "Textparameter1:b". An empty array runs the loop
            ' from 0 to -1 and writes nothing, and Nothing writes nothing because of the guard
            ' above.
            For i = 0 To TextParameters.Length - 1
                ReturnString &= "Textparameter" & CStr(i) & ":" & TextParameters(i) & vbTab
            Next
        End If
        ' MyScale is joined with the VB & operator, which converts it to a string without an
        ' explicit ToString.
        ReturnString &= "Scale:" & MyScale & vbTab
        ReturnString &= "Embedded:" & IsEmbedded.ToString & vbTab
        ' From here on, values are written without a name prefix.
        ReturnString &= FrameWidth.ToString & vbTab
        ReturnString &= FrBr_NoNo_UpColor.ToString & vbTab
        ReturnString &= FrBr_NoNo_DnColor.ToString & vbTab
        ReturnString &= FrBr_NoHo_UpColor.ToString & vbTab
        ReturnString &= FrBr_NoHo_DnColor.ToString & vbTab
        ReturnString &= FrBr_DoNo_UpColor.ToString & vbTab
        ReturnString &= FrBr_DoNo_DnColor.ToString & vbTab
        ReturnString &= FrBr_DoHo_UpColor.ToString & vbTab
        ReturnString &= FrBr_DoHo_DnColor.ToString & vbTab
        ReturnString &= FrBr_ChNo_UpColor.ToString & vbTab
        ReturnString &= FrBr_ChNo_DnColor.ToString & vbTab
        ReturnString &= FrBr_ChHo_UpColor.ToString & vbTab
        ReturnString &= FrBr_ChHo_DnColor.ToString & vbTab
        ReturnString &= FrBr_DiNo_UpColor.ToString & vbTab
        ReturnString &= FrBr_DiNo_DnColor.ToString & vbTab
        ReturnString &= FrBr_DiHo_UpColor.ToString & vbTab
        ReturnString &= FrBr_DiHo_DnColor.ToString & vbTab

        ' The chrome flag comes before the chrome colors, so a reader can see it before those
        ' sixteen entries.
        ReturnString &= ApplyChromeEffect.ToString & vbTab

        ReturnString &= ChBr_NoNo_UpColor.ToString & vbTab
        ReturnString &= ChBr_NoNo_DnColor.ToString & vbTab
        ReturnString &= ChBr_NoHo_UpColor.ToString & vbTab
        ReturnString &= ChBr_NoHo_DnColor.ToString & vbTab
        ReturnString &= ChBr_DoNo_UpColor.ToString & vbTab
        ReturnString &= ChBr_DoNo_DnColor.ToString & vbTab
        ReturnString &= ChBr_DoHo_UpColor.ToString & vbTab
        ReturnString &= ChBr_DoHo_DnColor.ToString & vbTab
        ReturnString &= ChBr_ChNo_UpColor.ToString & vbTab
        ReturnString &= ChBr_ChNo_DnColor.ToString & vbTab
        ReturnString &= ChBr_ChHo_UpColor.ToString & vbTab
        ReturnString &= ChBr_ChHo_DnColor.ToString & vbTab
        ReturnString &= ChBr_DiNo_UpColor.ToString & vbTab
        ReturnString &= ChBr_DiNo_DnColor.ToString & vbTab
        ReturnString &= ChBr_DiHo_UpColor.ToString & vbTab
        ReturnString &= ChBr_DiHo_DnColor.ToString & vbTab

        ReturnString &= FrameBedWidth.ToString & vbTab

        ReturnString &= FrBed_NoNo_UpColor.ToString & vbTab
        ReturnString &= FrBed_NoNo_DnColor.ToString & vbTab
        ReturnString &= FrBed_NoHo_UpColor.ToString & vbTab
        ReturnString &= FrBed_NoHo_DnColor.ToString & vbTab
        ReturnString &= FrBed_DoNo_UpColor.ToString & vbTab
        ReturnString &= FrBed_DoNo_DnColor.ToString & vbTab
        ReturnString &= FrBed_DoHo_UpColor.ToString & vbTab
        ReturnString &= FrBed_DoHo_DnColor.ToString & vbTab
        ReturnString &= FrBed_ChNo_UpColor.ToString & vbTab
        ReturnString &= FrBed_ChNo_DnColor.ToString & vbTab
        ReturnString &= FrBed_ChHo_UpColor.ToString & vbTab
        ReturnString &= FrBed_ChHo_DnColor.ToString & vbTab
        ReturnString &= FrBed_DiNo_UpColor.ToString & vbTab
        ReturnString &= FrBed_DiNo_DnColor.ToString & vbTab
        ReturnString &= FrBed_DiHo_UpColor.ToString & vbTab
        ReturnString &= FrBed_DiHo_DnColor.ToString & vbTab

        ReturnString &= FaceBedWidth.ToString & vbTab

        ReturnString &= FaceBed_NoNo_UpColor.ToString & vbTab
        ReturnString &= FaceBed_NoNo_DnColor.ToString & vbTab
        ReturnString &= FaceBed_NoHo_UpColor.ToString & vbTab
        ReturnString &= FaceBed_NoHo_DnColor.ToString & vbTab
        ReturnString &= FaceBed_DoNo_UpColor.ToString & vbTab
        ReturnString &= FaceBed_DoNo_DnColor.ToString & vbTab
        ReturnString &= FaceBed_DoHo_UpColor.ToString & vbTab
        ReturnString &= FaceBed_DoHo_DnColor.ToString & vbTab
        ReturnString &= FaceBed_ChNo_UpColor.ToString & vbTab
        ReturnString &= FaceBed_ChNo_DnColor.ToString & vbTab
        ReturnString &= FaceBed_ChHo_UpColor.ToString & vbTab
        ReturnString &= FaceBed_ChHo_DnColor.ToString & vbTab
        ReturnString &= FaceBed_DiNo_UpColor.ToString & vbTab
        ReturnString &= FaceBed_DiNo_DnColor.ToString & vbTab
        ReturnString &= FaceBed_DiHo_UpColor.ToString & vbTab
        ReturnString &= FaceBed_DiHo_DnColor.ToString & vbTab

        ReturnString &= Face_NoNo_UpColor.ToString & vbTab
        ReturnString &= Face_NoNo_DnColor.ToString & vbTab
        ReturnString &= Face_NoHo_UpColor.ToString & vbTab
        ReturnString &= Face_NoHo_DnColor.ToString & vbTab
        ReturnString &= Face_DoNo_UpColor.ToString & vbTab
        ReturnString &= Face_DoNo_DnColor.ToString & vbTab
        ReturnString &= Face_DoHo_UpColor.ToString & vbTab
        ReturnString &= Face_DoHo_DnColor.ToString & vbTab
        ReturnString &= Face_ChNo_UpColor.ToString & vbTab
        ReturnString &= Face_ChNo_DnColor.ToString & vbTab
        ReturnString &= Face_ChHo_UpColor.ToString & vbTab
        ReturnString &= Face_ChHo_DnColor.ToString & vbTab
        ReturnString &= Face_DiNo_UpColor.ToString & vbTab
        ReturnString &= Face_DiNo_DnColor.ToString & vbTab
        ReturnString &= Face_DiHo_UpColor.ToString & vbTab
        ReturnString &= Face_DiHo_DnColor.ToString & vbTab

        ' The icon bounds come first, then one image entry for each of the eight state suffixes.
        ReturnString &= IconBounds.ToString & vbTab

        ReturnString &= IconImage_nono.ToString & vbTab
        ReturnString &= IconImage_noho.ToString & vbTab
        ReturnString &= IconImage_dono.ToString & vbTab
        ReturnString &= IconImage_doho.ToString & vbTab
        ReturnString &= IconImage_chno.ToString & vbTab
        ReturnString &= IconImage_chho.ToString & vbTab
        ReturnString &= IconImage_dino.ToString & vbTab
        ReturnString &= IconImage_diho.ToString & vbTab

        ReturnString &= MyFontFamily.ToString & vbTab
        ReturnString &= MyFontSize.ToString & vbTab
        ReturnString &= MyFontStyle.ToString & vbTab

        ReturnString &= FontBr_NoNo_UpColor.ToString & vbTab
        ReturnString &= FontBr_NoNo_DnColor.ToString & vbTab
        ReturnString &= FontBr_NoHo_UpColor.ToString & vbTab
        ReturnString &= FontBr_NoHo_DnColor.ToString & vbTab
        ReturnString &= FontBr_DoNo_UpColor.ToString & vbTab
        ReturnString &= FontBr_DoNo_DnColor.ToString & vbTab
        ReturnString &= FontBr_DoHo_UpColor.ToString & vbTab
        ReturnString &= FontBr_DoHo_DnColor.ToString & vbTab
        ReturnString &= FontBr_ChNo_UpColor.ToString & vbTab
        ReturnString &= FontBr_ChNo_DnColor.ToString & vbTab
        ReturnString &= FontBr_ChHo_UpColor.ToString & vbTab
        ReturnString &= FontBr_ChHo_DnColor.ToString & vbTab
        ReturnString &= FontBr_DiNo_UpColor.ToString & vbTab
        ReturnString &= FontBr_DiNo_DnColor.ToString & vbTab
        ReturnString &= FontBr_DiHo_UpColor.ToString & vbTab
        ReturnString &= FontBr_DiHo_DnColor.ToString & vbTab

        ' A texture that is Nothing writes nothing, not even its tab. Every later field then sits
        ' one position earlier, so these entries cannot be located by a fixed index.
        If FontTxture_nono IsNot Nothing Then ReturnString &= FontTxture_nono.ToString & vbTab
        If FontTxture_noho IsNot Nothing Then ReturnString &= FontTxture_noho.ToString & vbTab
        If FontTxture_dono IsNot Nothing Then ReturnString &= FontTxture_dono.ToString & vbTab
        If FontTxture_doho IsNot Nothing Then ReturnString &= FontTxture_doho.ToString & vbTab
        If FontTxture_chno IsNot Nothing Then ReturnString &= FontTxture_chno.ToString & vbTab
        If FontTxture_chho IsNot Nothing Then ReturnString &= FontTxture_chho.ToString & vbTab
        If FontTxture_dino IsNot Nothing Then ReturnString &= FontTxture_dino.ToString & vbTab
        If FontTxture_diho IsNot Nothing Then ReturnString &= FontTxture_diho.ToString & vbTab

        ' The text itself is written raw, with no label or escaping.
        ReturnString &= MyText & vbTab

        ReturnString &= MyTextArea.ToString & vbTab
        ReturnString &= MyTextValign.ToString & vbTab
        ReturnString &= MyTextHalign.ToString & vbTab

        ReturnString &= MyTextScale.ToString & vbTab
        ReturnString &= MyParagraphSpace.ToString & vbTab
        ReturnString &= ApplyLensEffect.ToString & vbTab

        ReturnString &= LensUp_NoNo_UpColor.ToString & vbTab
        ReturnString &= LensUp_NoNo_DnColor.ToString & vbTab
        ReturnString &= LensUp_NoHo_UpColor.ToString & vbTab
        ReturnString &= LensUp_NoHo_DnColor.ToString & vbTab
        ReturnString &= LensUp_DoNo_UpColor.ToString & vbTab
        ReturnString &= LensUp_DoNo_DnColor.ToString & vbTab
        ReturnString &= LensUp_DoHo_UpColor.ToString & vbTab
        ReturnString &= LensUp_DoHo_DnColor.ToString & vbTab
        ReturnString &= LensUp_ChNo_UpColor.ToString & vbTab
        ReturnString &= LensUp_ChNo_DnColor.ToString & vbTab
        ReturnString &= LensUp_ChHo_UpColor.ToString & vbTab
        ReturnString &= LensUp_ChHo_DnColor.ToString & vbTab
        ReturnString &= LensUp_DiNo_UpColor.ToString & vbTab
        ReturnString &= LensUp_DiNo_DnColor.ToString & vbTab
        ReturnString &= LensUp_DiHo_UpColor.ToString & vbTab
        ReturnString &= LensUp_DiHo_DnColor.ToString & vbTab

        ReturnString &= LensDn_NoNo_UpColor.ToString & vbTab
        ReturnString &= LensDn_NoNo_DnColor.ToString & vbTab
        ReturnString &= LensDn_NoHo_UpColor.ToString & vbTab
        ReturnString &= LensDn_NoHo_DnColor.ToString & vbTab
        ReturnString &= LensDn_DoNo_UpColor.ToString & vbTab
        ReturnString &= LensDn_DoNo_DnColor.ToString & vbTab
        ReturnString &= LensDn_DoHo_UpColor.ToString & vbTab
        ReturnString &= LensDn_DoHo_DnColor.ToString & vbTab
        ReturnString &= LensDn_ChNo_UpColor.ToString & vbTab
        ReturnString &= LensDn_ChNo_DnColor.ToString & vbTab
        ReturnString &= LensDn_ChHo_UpColor.ToString & vbTab
        ReturnString &= LensDn_ChHo_DnColor.ToString & vbTab
        ReturnString &= LensDn_DiNo_UpColor.ToString & vbTab
        ReturnString &= LensDn_DiNo_DnColor.ToString & vbTab
        ReturnString &= LensDn_DiHo_UpColor.ToString & vbTab
        ReturnString &= LensDn_DiHo_DnColor.ToString & vbTab

        ' The language comes from SettingsProvider rather than from this control, so every control
        ' in the tree writes the same value.
        ReturnString &= SettingsProvider.UiLanguage & vbTab

        ReturnString &= MyRadius.ToString & vbTab
        ReturnString &= MyBounds.ToString & vbTab
        ReturnString &= CheckedShift.ToString & vbTab
        ReturnString &= DownedShift.ToString & vbTab
        ReturnString &= MyControlType.ToString & vbTab
        ' As with the font textures, a missing label image or bitmap drops its whole entry, tab
        ' included.
        If LabelImage IsNot Nothing Then ReturnString &= LabelImage.ToString & vbTab
        If LabelBitmap IsNot Nothing Then ReturnString &= LabelBitmap.ToString & vbTab
        ReturnString &= MultiLanguage.ToString & vbTab

        ' Only direct children are checked here. Deeper FlexControls are reached because each
        ' child's DNA repeats this loop, which gives a depth-first order in Controls collection
        ' order.
        For Each Ctrl As Control In Controls
            ' The comparison uses the full type name as a string, so a subclass or a type in
            ' another namespace does not match and is left out.
            If Ctrl.GetType.ToString = "Bribetro.FlexControl" Then
                ReturnString &= CType(Ctrl, FlexControl).DNA
            End If
        Next

        Return ReturnString
    End Function

    ''' <summary>
    ''' The ID starts at -1 until it is assigned.
    ''' </summary>
    Private _TextID As Long = -1
    Public Property TextID As Long
        Get
            Return _TextID
        End Get
        Set(value As Long)
            _TextID = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the instance itself, so the control can be reached through a property.
    ''' </summary>
    Public ReadOnly Property This As FlexControl
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The getter and setter pass the array reference straight through, so changes the caller makes
    ''' to the array appear in the next DNA output.
    ''' </summary>
    Public Property TextParameters() As String()
        Get
            Return _TextParameters
        End Get
        Set(value() As String)
            _TextParameters = value
        End Set
    End Property

    ''' <summary>
    ''' The flag is only assigned here. The read-only Embedded property below exposes it, and DNA
    ''' writes it as "Embedded:True" or "Embedded:False".
    ''' </summary>
    Public Sub SetEmbed(value As Boolean)
        IsEmbedded = value
    End Sub
    Public ReadOnly Property Embedded As Boolean
        Get
            Return IsEmbedded
        End Get
    End Property
    ''' <summary>
    ''' Frame, frame bed and face bed widths are set to 0, the lens effect is turned off and all
    ''' four radius values are set to 0. Returning Me lets a call such as
    ''' "Controls.Add(ctrl.SetFaceOnly())" configure and use the control in a single expression.
    ''' </summary>
    Public Function SetFaceOnly() As FlexControl
        SetFrameWidth(0)
        SetFrameBedWidth(0)
        SetFaceBedWidth(0)
        SetLensEffect(False)
        SetRadius(New RadiusClass(0, 0, 0, 0))
        Return Me
    End Function

    ''' <summary>
    ''' Only the field is assigned here. No other step, such as a redraw, runs in this method.
    ''' </summary>
    Public Sub SetFrameWidth(Value As Integer)
        FrameWidth = Value
    End Sub

End Class
